' Stand-in for System.Data.OleDb.OleDbDataAdapter, whose Fill from an ADO recordset Mono does not
' implement: only what ITEM.Form1 calls. It is compiled into the program's own assembly, where it
' takes precedence over System.Data's type of the same name.
Namespace System.Data.OleDb

    Public Class OleDbDataAdapter

        ' Adds a table named srcTable with the recordset's columns and its rows from the current
        ' one to the end, and leaves the recordset read through.
        Public Function Fill(ByVal dataSet As DataSet, ByVal ADODBRecordSet As Object, ByVal srcTable As String) As Integer
            Dim recordset As ADODB.Recordset = ADODBRecordSet
            Dim table As DataTable = dataSet.Tables.Add(srcTable)
            For i As Integer = 0 To recordset.Fields.Count - 1
                table.Columns.Add(recordset.Fields(i).Name, GetType(Object))
            Next
            Do Until recordset.EOF
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To recordset.Fields.Count - 1
                    row(i) = recordset.Fields(i).Value
                Next
                table.Rows.Add(row)
                recordset.MoveNext()
            Loop
            Return table.Rows.Count
        End Function

    End Class

End Namespace
