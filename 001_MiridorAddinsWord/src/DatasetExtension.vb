''' <summary>
''' Writes the first table of a DataSet to a file as comma-separated text. The first line holds the
''' column names, then there is one line per row. Every name and value is wrapped in double quotes,
''' and inner quotes are doubled. A null value becomes an empty quoted field, and the file is
''' encoded as UTF-8 with a byte-order mark. If the DataSet has no tables, no file is written.
''' </summary>
Friend Module DatasetExtension
    <System.Runtime.CompilerServices.Extension()> _
    Sub WriteTxt(ByVal ds As Data.DataSet, fileName As String)
        If ds.Tables.Count > 0 Then
            Dim sw As New IO.StringWriter()
            Dim headerList As New List(Of String)
            For Each dc As Data.DataColumn In ds.Tables(0).Columns
                headerList.Add(dc.ColumnName)
            Next


            ' A quote inside a name or a value is doubled, as the reader expects.
            Dim header = String.Join(",", headerList.ToArray.Select(Function(f) String.Format("""{0}""", f.Replace("""", """"""))))
            sw.WriteLine(header)

            Dim row As String
            For Each dr As Data.DataRow In ds.Tables(0).Rows
                row = String.Join(",", dr.ItemArray.Select(Function(f) String.Format("""{0}""", f.ToString.Replace("""", """"""))))
                sw.WriteLine(row)


            Next
            Dim result = sw.ToString
            System.IO.File.WriteAllText(fileName, result, New System.Text.UTF8Encoding(True))
        End If
    End Sub
End Module
