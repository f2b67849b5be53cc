' Checks a typed IPv4 address and blocks it. The address is added as an IPsec filter first, unless
' the IsTestEnvironment setting is on, and is then written to the blocked-address store. If that
' store insert fails, the filter is removed again. Each failed check shows a resource message and
' returns, leaving the dialog open with the input intact. Option Compare Text makes the =
' comparisons against local addresses ignore case.
Option Compare Text
Public Class DialogIPInput

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Text = My.Resources.FormsCaption.dialogIPInput_Title
        btnOK.Text = My.Resources.Generall.button_OK
        btnCancel.Text = My.Resources.Generall.button_Cancel
        lblIntro.Text = My.Resources.FormsCaption.dialogIPInput_Title_Intro
        lblIPHead.Text = My.Resources.FormsCaption.dialogIPInput_Title_IPAdress
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click


        Dim myIP As String = txtIPAdress.Text.Replace(" ", "")
        If String.IsNullOrEmpty(myIP) Then
            MsgBox(My.Resources.Generall.error_InvalidIPAdress)
            Return
        End If
        If myIP.Length < 7 Then
            MsgBox(My.Resources.Generall.error_InvalidIPAdress)
            Return
        End If

        'parse chars
        Dim tmpString() As String = myIP.Split("."c)

        ' Splitting "1.2.3" gives 3 parts and "1.2.3.4.5" gives 5, so both are rejected here;
        ' "1..2.3" passes this check but is caught by the empty-part test below.
        If tmpString.Length <> 4 Then
            MsgBox(My.Resources.Generall.error_InvalidIPAdress)
            Return
        End If

        For j As Integer = 0 To tmpString.Length - 1
            Dim tmpPart As String = tmpString(j)

            If tmpPart.Length = 0 Then
                MsgBox(My.Resources.Generall.error_InvalidIPAdress)
                Return
            End If

            Dim tmpNumber As Integer = 0
            ' TryParse accepts a leading sign, so "-1" parses and is then rejected by the range
            ' checks, which keep each part within 0 to 255.
            If Not Integer.TryParse(tmpPart, tmpNumber) Then
                MsgBox(My.Resources.Generall.error_InvalidIPAdress)
                Return
            End If
            If tmpNumber > 255 Then
                MsgBox(My.Resources.Generall.error_InvalidIPAdress)
                Return
            End If
            If tmpNumber < 0 Then
                MsgBox(My.Resources.Generall.error_InvalidIPAdress)
                Return
            End If
        Next

        'get Adresses
        Dim sysUtility As New BlockLib.SystemUtility
        Dim myAdresses() As String = sysUtility.GetIPAdresses

        ' This is a text comparison against each address the machine reports, so the user cannot
        ' block the host's own interfaces.
        For Each strAdress As String In myAdresses
            If myIP = strAdress Then
                MsgBox(My.Resources.Generall.error_DontBlockOwnIP)
                Return
            End If
        Next

        ' The loopback address is refused explicitly, in addition to the reported local addresses.
        If myIP = "127.0.0.1" Then
            MsgBox(My.Resources.Generall.error_DontBlockOwnIP)
            Return
        End If

        Dim blocked As New BlockLib.DataAccess.Blocked
        ' The duplicate check runs before IPsec is touched, so an address already in the store
        ' never gets a second filter.
        If blocked.HasIPAdress(myIP) Then
            MsgBox(My.Resources.Generall.error_IPExistsAlready)
            Return
        End If

        ' In the test environment only the database record is written and no filter is created.
        If My.Settings.IsTestEnvironment = False Then
            Dim ipSec As New BlockLib.IPSecWrapper
            If ipSec.AddFilter(myIP) = False Then
                MsgBox(My.Resources.Generall.error_CouldNotInsertIPInIPSec, MsgBoxStyle.Exclamation)
                Return
            End If
        End If


        ' Runs after the IPsec filter is added. If this insert fails, the filter is removed again, so
        ' no address is blocked without a database record.
        If blocked.InsertIPToBlock(myIP) = False Then
            If My.Settings.IsTestEnvironment = False Then Call New BlockLib.IPSecWrapper().DeleteFilter(myIP)
            MsgBox(My.Resources.Generall.error_CouldNotInsertIPInDB, MsgBoxStyle.Exclamation)
            Return
        End If

        ' The field is cleared and the dialog closed only on full success; every failure path
        ' returns before reaching this point.
        txtIPAdress.Text = String.Empty
        Me.Close()

    End Sub

End Class
