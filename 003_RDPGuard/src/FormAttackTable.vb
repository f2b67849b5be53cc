' Shows every recorded attack in a grid: the constructor sets localized captions, and form load
' binds the full attack table from the data layer, showing any error in a message box.
Option Compare Text

Public Class FormAttackTable
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Text = My.Resources.FormsCaption.formAttacks_Title

        Anmeldename.HeaderText = My.Resources.FormsCaption.formAttacks_Column_Loginname
        Datum.HeaderText = My.Resources.FormsCaption.formAttacks_Column_Date
        IP.HeaderText = My.Resources.FormsCaption.formAttacks_Column_IP
        Workstation.HeaderText = My.Resources.FormsCaption.formAttacks_Column_Workstation
    End Sub

    Private Sub FormAttackTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call LoadFromDatabase()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Public so it can be called again to reload, and each call replaces the grid's data source
    ''' with a freshly fetched table.
    ''' </summary>
    Public Sub LoadFromDatabase()
        Dim mAttacks As New BlockLib.DataAccess.Attacks
        Dim mTable As DataTable = mAttacks.GetAttacksAll()

        DataGridView1.DataSource = mTable
        DataGridView1.Refresh()
    End Sub
End Class
