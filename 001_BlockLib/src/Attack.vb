''' <summary>
''' Plain record of one event with its source workstation, IP, targeted account and date.
''' </summary>
Public Class Attack
    Public _EventIndex As Integer
    Public _WorkstationName As String
    Public _IP As String
    Public _AimAccountName As String
    Public _Date As Date
    Public _ID As Integer
End Class
