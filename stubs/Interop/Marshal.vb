' Stand-in for the COM members of System.Runtime.InteropServices.Marshal that the parts call as
' "Runtime.InteropServices.Marshal": compiled into a part, this class is found before the
' framework's. The Office applications here are the stand-ins of stubs/Office, not COM objects,
' so there is no COM reference to release, and the running Word is the Word stand-in that runs.
Namespace Runtime.InteropServices

    Friend NotInheritable Class Marshal

        Private Sub New()
        End Sub

        ''' <summary>Releases an Office object: nothing but the garbage collector holds a stand-in.</summary>
        Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
            If o Is Nothing Then Throw New ArgumentException("Value cannot be null.", "o")
            Return 0
        End Function

        ''' <summary>The running program of a ProgId: the Word stand-in first started and not quit.</summary>
        Public Shared Function GetActiveObject(ByVal progID As String) As Object
            If String.Equals(progID, "Word.Application", StringComparison.OrdinalIgnoreCase) AndAlso Global.Microsoft.Office.Interop.Word.Application.Running.Count > 0 Then
                Return Global.Microsoft.Office.Interop.Word.Application.Running(0)
            End If
            Throw New Global.System.Runtime.InteropServices.COMException("Operation unavailable (Exception from HRESULT: 0x800401E3 (MK_E_UNAVAILABLE))", &H800401E3)
        End Function

    End Class

End Namespace
