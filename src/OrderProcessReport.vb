Namespace POSOrderProcessReport
    Public Class OrderProcessReport
        ' One row a product of the level, ordered from startDate to endDate: its name, the quantity ordered and the average seconds from order to finish.
        ' dayOfWeeks: "" for every day, or a list such as "1,3,7" in DAYOFWEEK's numbering; productGroupID -1 and productDeptID 0 stand for all.
        Public Shared Function DisplayOrderProcessAverageTimeReport(ByVal objDB As POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal sessionID As String,
                ByVal productLevelID As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal dayOfWeeks As String, ByVal isBetweenTime As Boolean,
                ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal productGroupID As Integer, ByVal productDeptID As Integer, ByVal isLate As Boolean,
                ByVal displayTop As Integer, ByRef dtResult As DataTable, ByRef resultText As String) As Boolean
            Dim sqlStatement As String = "SELECT p.ProductName, SUM(o.Amount) AS Amount, AVG(TIMESTAMPDIFF(SECOND, o.OrderTime, o.FinishTime)) AS AverageTime " &
                "FROM OrderDetail o INNER JOIN Products p ON p.ProductID = o.ProductID INNER JOIN ProductDept d ON d.ProductDeptID = p.ProductDeptID " &
                "WHERE o.ProductLevelID = @p0 AND o.OrderTime >= @p1 AND o.OrderTime < @p2 AND (@p3 = -1 OR d.ProductGroupID = @p3) " &
                "AND (@p4 = 0 OR p.ProductDeptID = @p4) AND (@p5 = '' OR FIND_IN_SET(DAYOFWEEK(o.OrderTime), @p5) > 0) " &
                "AND (@p6 = 0 OR TIME(o.OrderTime) BETWEEN @p7 AND @p8) " &
                "GROUP BY p.ProductID, p.ProductName ORDER BY AverageTime" & If(isLate, " DESC", "") & If(displayTop > 0, " LIMIT @p9", "")
            Try
                dtResult = objDB.List(sqlStatement, objCnn, productLevelID, startDate.Date, endDate.Date.AddDays(1), productGroupID, productDeptID, dayOfWeeks,
                    isBetweenTime, startTime.TimeOfDay, endTime.TimeOfDay, displayTop)
                Return True
            Catch ex As Exception
                resultText = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
