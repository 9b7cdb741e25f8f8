''' <summary>
''' Empty class with no members, state or behaviour of its own.
''' </summary>
Public Class FieldsPane
End Class
