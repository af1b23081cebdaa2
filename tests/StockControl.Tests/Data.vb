''' <summary>Test data, written through sqlDB as the program writes it.</summary>
Public Module Data
    Public Function Sql(statement As String, ParamArray values() As Object) As DataTable
        Dim ds As DataSet = sqlDB.doQueryDS(statement, values)
        Return If(ds.Tables.Count > 0, ds.Tables(0), Nothing)
    End Function

    ''' <summary>A fresh name, so runs against the same database do not meet.</summary>
    Public Function Unique(prefix As String) As String
        Return prefix & " " & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ''' <summary>The user with this domain login, in this group (1 admin, 2 brand, 3 shipping, 4 orders); returns UserID.</summary>
    Public Function User(login As String, name As String, group As Integer) As Integer
        Sql("DELETE FROM mstUser WHERE strDomainLogin = @p0", login)
        Sql("INSERT INTO mstUser (strUserName, strDomainLogin, refUserGroupID, strLastUser, dtStamp) VALUES (@p0, @p1, @p2, 'tests', '202601010000')", name, login, group)
        Return CInt(Sql("SELECT UserID FROM mstUser WHERE strDomainLogin = @p0", login).Rows(0)(0))
    End Function
End Module
