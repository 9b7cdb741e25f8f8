Imports System.IO

''' <summary>
''' Writes the avo.ini that IniFile.Path finds for one test, and puts back what was there before.
''' </summary>
Public Class AvoIni
    Implements IDisposable

    Public Shared ReadOnly FilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Top System", "Miridor", "avo.ini")
    Private ReadOnly _saved As String

    Public Sub New(ParamArray lines As String())
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        If File.Exists(FilePath) Then _saved = File.ReadAllText(FilePath)
        File.WriteAllLines(FilePath, lines)
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return File.ReadAllText(FilePath)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If _saved Is Nothing Then File.Delete(FilePath) Else File.WriteAllText(FilePath, _saved)
    End Sub
End Class
