' Collects the distinct mail-merge field names used in a Word document. They are returned as one
' slash-delimited string, for example "/Nom/Prenom/", or as an empty string when none are found.
' Text compare mode makes the duplicate check ignore case.
Option Compare Text
Module DocumentExtensions
    <System.Runtime.CompilerServices.Extension()>
    Public Function FieldSelection(doc As Microsoft.Office.Interop.Word.Document) As String
        Dim lstFields As New List(Of String)
        ' The uppercase keyword comes first, then an optionally quoted name followed by
        ' whitespace. For example, the code " MERGEFIELD \"Nom\" " captures Nom.
        Dim strRegex As String = "[A-Z]+\s+\x22?(?<FieldName>\w+)\x22?\s+"
        Dim reg As New System.Text.RegularExpressions.Regex(strRegex)

        Dim fields = doc.MailMerge.Fields
        For Each field As Microsoft.Office.Interop.Word.MailMergeField In fields
            Dim strValue As String = field.Code.Text
            Dim match = reg.Match(strValue)
            If match.Success Then
                Dim fieldName = match.Groups("FieldName").Value
                ' Because of Option Compare Text, "Nom" and "NOM" count as the same field, so only
                ' the first spelling is kept.
                If Not String.IsNullOrEmpty(fieldName) And Not lstFields.Exists(Function(f) f = fieldName) Then
                    lstFields.Add(fieldName)
                End If
            End If
        Next

        If lstFields.Count > 0 Then
            Return String.Concat("/", String.Join("/", lstFields.ToArray), "/")
        Else
            Return String.Empty
        End If
    End Function

End Module
