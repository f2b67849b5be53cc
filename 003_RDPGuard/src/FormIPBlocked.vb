' Shows the blocked IP addresses from the Blocked data class in a grid and lets the user unblock
' one by clicking its first column. Outside the test environment, the click first removes the
' matching IPSec filter. If that fails, the whole filter list is cleared and rebuilt from the grid
' rows, skipping the chosen address. The database entry is then deleted and the grid is reloaded
' through FillData. Text comparison makes string equality checks, such as the address match in the
' rebuild loop, case-insensitive.
Option Compare Text
Imports BlockLib
Imports BlockLib.DataAccess
Imports System.Windows.Forms
Public Class FormIPBlocked

    ''' <summary>
    '''     Initialisiert das Formular zur Anzeige von geblockten IP-Adressen
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Text = My.Resources.FormsCaption.formIPBlocked_Title
        Me.Aktion.HeaderText = My.Resources.FormsCaption.formIPBlocked_Column_Action
        Me.Aktion.Text = My.Resources.FormsCaption.formIPBlocked_ColumnText_Action
        Me.B_IP.HeaderText = My.Resources.FormsCaption.formIPBlocked_Column_IP
        Me.B_CREATEDDATE.HeaderText = My.Resources.FormsCaption.formIPBlocked_Column_BlockDate

    End Sub

    Private Sub FormIPBlocked_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' A load failure is only shown in a message box, and the grid is left without data.
            FillData()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub FillData()
        Dim objBlocked As New Blocked
        Dim BlockedIPs As DataTable = objBlocked.GetBlockedIPs()

        Me.dgvBlockedIPs.DataSource = BlockedIPs
        Me.dgvBlockedIPs.Refresh()
    End Sub

    Private Sub dgvBlockedIPs_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBlockedIPs.CellClick
        ' Column index 0 is the action column. RowIndex -1 is the header row, which has no IP to
        ' read.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            ' IP-Löschen nur ausführen, wenn es sich um eine Linkspalte handelt

            Dim strIPToDelete As String = Me.dgvBlockedIPs.Item("B_IP", e.RowIndex).Value

            If My.Settings.IsTestEnvironment = False Then
                Dim objIPSec As New IPSecWrapper

                If objIPSec.DeleteFilter(strIPToDelete) = False Then

                    Dim log = New LogProvider
                    log.Log("Das Löschen eines einzellnen Filters ist fehlgeschlagen. Die IP-Liste wird nun neu aufgebaut.")

                    ' The grid has not been refreshed yet, so it still lists every blocked IP,
                    ' including the one being removed. The loop skips that one address.
                    objIPSec.IPFilterlisteLöschen()
                    For row As Integer = 0 To Me.dgvBlockedIPs.RowCount - 1
                        Dim ipAddress As String = Me.dgvBlockedIPs.Item("B_IP", row).Value

                        If ipAddress = strIPToDelete Then
                            ' keine Aktion da der Filter gelöscht werden soll

                        Else
                            objIPSec.AddFilter(ipAddress, Me.dgvBlockedIPs.Item("B_CREATEDDATE", row).Value)

                        End If

                    Next
                End If
            End If

            Dim objBlocked As New Blocked
            If objBlocked.DeleteIPToBlock(strIPToDelete) = True Then
                ' The grid is reloaded only after a successful database delete; otherwise it keeps
                ' showing the address.
                Me.FillData()

            End If

        End If
    End Sub


End Class
