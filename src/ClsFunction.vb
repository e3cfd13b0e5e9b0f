Namespace POSReportClass
    Public Class ClsFunction
        ' Fills the list from the table, after an "All" item whose value is allValue when addAll
        Public Sub AddDataTableIntoCbo(ByVal dt As DataTable, ByVal cbo As ListControl, ByVal textField As String, ByVal valueField As String, ByVal allValue As Integer, ByVal addAll As Boolean)
            If addAll Then
                cbo.Items.Add(New ListItem("All", allValue))
            End If
            For Each row As DataRow In dt.Rows
                cbo.Items.Add(New ListItem(row(textField), row(valueField)))
            Next
        End Sub
    End Class
End Namespace
