Namespace POSReportClass
    Public Class ClsChecker
        ' Adds to ds the table "Show" for the grid (No., product name, quantity, average time as h:mm:ss) and the table "Report" (the rows of dtSource)
        Public Function Prepare_header_checker(ByRef resultText As String, ByVal ds As DataSet, ByVal dtSource As DataTable) As Boolean
            Try
                Dim dtShow As New DataTable("Show")
                dtShow.Columns.Add("No.")
                dtShow.Columns.Add("Product Name")
                dtShow.Columns.Add("Quantity")
                dtShow.Columns.Add("Average Time")
                For i As Integer = 0 To dtSource.Rows.Count - 1
                    Dim averageTime As TimeSpan = TimeSpan.FromSeconds(Math.Round(CDbl(dtSource.Rows(i)("AverageTime"))))
                    dtShow.Rows.Add(i + 1, dtSource.Rows(i)("ProductName"), dtSource.Rows(i)("Amount"), Math.Floor(averageTime.TotalHours) & averageTime.ToString("\:mm\:ss"))
                Next
                Dim dtReport As DataTable = dtSource.Copy()
                dtReport.TableName = "Report"
                ds.Tables.Add(dtShow)
                ds.Tables.Add(dtReport)
                Return True
            Catch ex As Exception
                resultText = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
