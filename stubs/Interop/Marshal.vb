' Stand-in for the COM members of System.Runtime.InteropServices.Marshal that the parts call as
' "Runtime.InteropServices.Marshal": compiled into a part, this class is found before the
' framework's. The Office applications here are the stand-ins of stubs/Office, not COM objects,
' so there is no COM reference to release.
Namespace Runtime.InteropServices

    Friend NotInheritable Class Marshal

        Private Sub New()
        End Sub

        ''' <summary>Releases an Office object: nothing but the garbage collector holds a stand-in.</summary>
        Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
            If o Is Nothing Then Throw New ArgumentException("Value cannot be null.", "o")
            Return 0
        End Function

    End Class

End Namespace
