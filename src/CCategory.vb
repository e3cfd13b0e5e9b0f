Namespace BackOfficeClass.Configuration
    Public Class CCategory
        ' The product levels that the staff role may report on: -999 gives all of them, any other id only that level
        Public Function GetProductLevelAccess(ByVal productLevelID As Integer, ByVal staffRoleID As Integer, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection) As DataTable
            Return New POSControl.CDBUtil().List("SELECT l.ProductLevelID, l.ProductLevelName FROM ProductLevel l " &
                "INNER JOIN StaffRoleProductLevel a ON a.ProductLevelID = l.ProductLevelID " &
                "WHERE a.StaffRoleID = @p0 AND (@p1 = -999 OR l.ProductLevelID = @p1) ORDER BY l.ProductLevelID", objCnn, staffRoleID, productLevelID)
        End Function
    End Class
End Namespace
