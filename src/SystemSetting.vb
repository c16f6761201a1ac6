Namespace Passwordstate
    Public Class SystemSetting
        ' Stores the signed-in user as the one who put the system into maintenance mode.
        Public Shared Sub SetMaintenanceModeUserID()
            Dim connectionString As String = "Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString

            Dim pscon As New OleDb.OleDbConnection(connectionString)
            pscon.Open()
            ' With no WHERE clause, the update writes the ID into every row of SystemSettings. If
            ' the table is empty, nothing is stored and no error arises.
            Dim pscmd As New OleDb.OleDbCommand("UPDATE [SystemSettings] SET MaintenanceModeUserID = ?", pscon)
            pscmd.Parameters.AddWithValue("?", HttpContext.Current.Session("UserID"))
            pscmd.ExecuteNonQuery()

            pscmd.Dispose()
            pscon.Dispose()
        End Sub
    End Class
End Namespace
