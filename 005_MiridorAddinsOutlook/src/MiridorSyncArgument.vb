''' <summary>
''' Carries a progress pair, value out of maximum, plus a key string; the constructor sets only
''' maximum.
''' </summary>
Public Class MiridorSyncArgument
    Inherits EventArgs

    Public Property value As Integer
    Public Property maximum As Integer
    Public Property key As String
    Public Sub New(ByVal maximum As Integer)
        MyBase.New()
        Me.maximum = maximum
    End Sub
End Class
