Namespace POSMySQL
    Public Class ClsInfo
        ''' <summary>
        ''' An unknown level gives an empty table, not an error.
        ''' </summary>
        Public Function SearchProductGroup(ByVal objDB As POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal productLevelID As Integer) As DataTable
            Return objDB.List("SELECT ProductGroupID, ProductGroupName FROM ProductGroup WHERE ProductLevelID = @p0 ORDER BY ProductGroupID", objCnn, productLevelID)
        End Function

        ' The departments of the group, or every department when the group is -1 ("All")
        Public Function SearchProductDept(ByVal objDB As POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal staffID As Integer, ByVal productGroupID As Integer) As DataTable
            ' Both uses of @p0 bind productGroupID, so passing -1 lists every department in id
            ' order.
            Return objDB.List("SELECT ProductDeptID, ProductDeptName FROM ProductDept WHERE @p0 = -1 OR ProductGroupID = @p0 ORDER BY ProductDeptID", objCnn, productGroupID)
        End Function

        Public Function Search_Ip_And_Base(ByVal objDB As POSControl.CDBUtil, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal productLevelID As Integer) As DataTable
            ' A row comes back only when the level has both an address and a database name, so an
            ' empty table means either is blank; its two columns line up with the arguments of
            ' CDBUtil.EstablishConnection(ipAddress, databaseName).
            Return objDB.List("SELECT IpAddress, DatabaseName FROM ProductLevel WHERE ProductLevelID = @p0 AND IpAddress <> '' AND DatabaseName <> ''", objCnn, productLevelID)
        End Function
    End Class
End Namespace
