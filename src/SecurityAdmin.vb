Namespace Passwordstate
    Public Class SecurityAdmin
        ' True when the signed-in user holds the given security administrator role.
        Public Shared Function QueryIfSecurityAdminRole(ByVal role As String) As Boolean
            ' The OLE DB connection takes its provider from a Provider key, which is put in front
            ' of the configured connection string.
            Dim connectionString As String = "Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString

            Dim pscon As New OleDb.OleDbConnection(connectionString)
            pscon.Open()
            Dim pscmd As New OleDb.OleDbCommand("SELECT UserID FROM [SecurityAdminRoles] WHERE (UserID = ?) AND (Role = ?)", pscon)
            ' The ? marks are filled in the order the parameters are added: user ID first, then
            ' role. Swapping these two calls would swap the values.
            pscmd.Parameters.AddWithValue("?", HttpContext.Current.Session("UserID"))
            pscmd.Parameters.AddWithValue("?", role)
            Dim psdr As OleDb.OleDbDataReader = pscmd.ExecuteReader()
            QueryIfSecurityAdminRole = psdr.HasRows

            psdr.Dispose()
            pscmd.Dispose()
            pscon.Dispose()
        End Function
    End Class
End Namespace
