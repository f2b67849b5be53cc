Imports System.Reflection

' One form at a time, one database, one config: the tests run one after the other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal windows that the program opens.
''' </summary>
Public Module Dialogs

    ''' <summary>
    ''' Runs the action and closes each modal window it shows, message boxes included. Gives what
    ''' each showed: a message box's text, or a window's title and the texts of its controls.
    ''' </summary>
    Public Function CloseDialogs(ByVal action As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                    shown.Add(Describe(form))
                    form.Close()
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return shown
    End Function

    Private Function Describe(ByVal form As Form) As String
        Dim text As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then Return CStr(text.GetValue(form))
        Return form.Text & "|" & String.Join("|", form.Controls.Cast(Of Control)().Select(Function(c) c.Text))
    End Function

End Module
