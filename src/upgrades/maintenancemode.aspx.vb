' Puts the application into maintenance mode and shows who is still active meanwhile. On first
' load the page checks the session and applies styling. Anyone outside the backups-and-upgrades
' security admin role is redirected away. The grid joins the application-wide active-user and
' last-active lists to user account rows in one parameterized UNION query, and a timer re-runs
' that query. The maintenance button records the current user in application state, which also
' decides which buttons later visits show.
Imports System.Configuration

Partial Class upgrades_maintenancemode
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack = False Then
            Passwordstate.Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()

            If Passwordstate.SecurityAdmin.QueryIfSecurityAdminRole("PS Backups and Upgrades") = False Then
                Response.Redirect("/error/nonsecurityadmin.aspx", True)
            End If

            ' An unset application entry compares equal to an empty string in Visual Basic, so
            ' only the maintenance button shows until someone has switched maintenance mode on.
            If Application("MaintenanceModeUserID") <> "" Then
                MaintenanceButton1.Visible = False
                ReturnButton.Visible = True
            Else
                ReturnButton.Visible = False
            End If
        End If
    End Sub

    Protected Sub RadGrid1_NeedDataSource(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        Dim source As String = ""
        Dim i As Integer = 0
        Dim lastActive As String = ""
        Dim parameterValues As New List(Of Object)

        Dim dt As New DataTable

        dt.Columns.Add("UserID")
        dt.Columns.Add("UsersName")
        dt.Columns.Add("EmailAddress")
        dt.Columns.Add("LastActive")

        Dim ActiveUsers As List(Of String) = Application("ActiveUsers")

        For Each userID As String In ActiveUsers
            Dim lastActiveList As List(Of String) = Application("LastActiveSessionTime")
            ' Each entry splits on "¿" into a user ID and a time. If a user has several entries,
            ' the last match wins, and users with no match get no query row.
            For Each entry As String In lastActiveList
                Dim values() As String

                values = entry.Split("¿"c)
                If values(0) = userID Then
                    lastActive = values(1)
                End If
            Next

            If lastActive <> "" Then
                ' OleDb binds "?" placeholders by position, so parameters are appended in exactly
                ' the order the placeholders appear. LastActiveSort uses the universal sortable
                ' "u" format, so the text sorts chronologically.
                source = source & "SELECT UserID, COALESCE(FirstName, '') + ' ' + COALESCE(Surname, '') As UsersName, EmailAddress, ? As LastActive , ? As LastActiveSort "
                parameterValues.Add(lastActive)
                parameterValues.Add(String.Format("{0:u}", CDate(lastActive)))
                source &= "FROM [UserAccounts] "
                source &= "WHERE (UserID = ?) "
                parameterValues.Add(userID)
                source &= "UNION "
                i += 1
            End If
            ' Resetting here stops the next user from inheriting this user's time.
            lastActive = ""
        Next

        ' The counter is nonzero only if some user matched. Otherwise no query runs and the grid
        ' binds to the empty table.
        If i Then
            Dim connectionString As String = "Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString

            Dim pscon As New OleDb.OleDbConnection(connectionString)
            pscon.Open()
            ' This removes the trailing "UNION " (six characters). For example, "SELECT A … UNION
            ' SELECT B … UNION " becomes "SELECT A … UNION SELECT B … " before ORDER BY is added.
            source = source.Substring(0, source.Length - 6)
            source &= "ORDER BY LastActiveSort DESC"

            Dim pscmd As New OleDb.OleDbCommand(source, pscon)
            For Each value As Object In parameterValues
                pscmd.Parameters.AddWithValue("?", value)
            Next
            Dim psdr As OleDb.OleDbDataReader = pscmd.ExecuteReader()

            If (psdr.HasRows) Then
                While psdr.Read()
                    dt.Rows.Add(psdr("UserID"), psdr("UsersName"), psdr("EmailAddress"), psdr("LastActive"))
                End While
            End If

            psdr.Dispose()
            pscmd.Dispose()
            pscon.Dispose()
        End If

        RadGrid1.DataSource = dt

        Dim lastActiveColumn As Telerik.Web.UI.GridBoundColumn = DirectCast(RadGrid1.Columns.FindByUniqueName("LastActive"), Telerik.Web.UI.GridBoundColumn)

        ' The user's own culture is used when set; otherwise the session culture is used. Either
        ' way the column shows that culture's short date followed by its long time.
        If Session("UserCultureInfo").ToString() <> "" Then
            Dim userCulture As String = Session("UserCultureInfo").ToString()
            Dim info As System.Globalization.DateTimeFormatInfo = (New System.Globalization.CultureInfo(userCulture, False)).DateTimeFormat

            lastActiveColumn.DataFormatString = "{0:" & info.ShortDatePattern & " " & info.LongTimePattern & "}"
        Else
            Dim info As System.Globalization.DateTimeFormatInfo = (New System.Globalization.CultureInfo(Session("CultureInfo").ToString(), False)).DateTimeFormat

            lastActiveColumn.DataFormatString = "{0:" & info.ShortDatePattern & " " & info.LongTimePattern & "}"
        End If
    End Sub

    Protected Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' Rebind raises NeedDataSource again, so the list reflects current application state.
        RadGrid1.Rebind()
    End Sub

    Protected Sub MaintenanceButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MaintenanceButton1.Click
        Passwordstate.SystemSetting.SetMaintenanceModeUserID()
        ReturnButton.Visible = True

        ' 1440 minutes keeps the maintaining user's session alive for a full day.
        Session("InactivityTimeout") = 1440
        Session.Timeout = Session("InactivityTimeout")

        ' Application state is shared by every session, so this hides the maintenance button for
        ' any later visitor to this page.
        Application("MaintenanceModeUserID") = Session("UserID")
        Application("MaintenanceModeTerminate") = MaintenanceModeTerminate.Text

        MaintenanceButton1.Visible = False

        System.Web.UI.ScriptManager.RegisterStartupScript(Me, Me.GetType(), "AnyTitle", "enableMainenanceMode();", True)
    End Sub

    Protected Sub ReturnButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReturnButton.Click
        ' Any NavFrom value other than the main admin page, including none, returns to the
        ' upgrades page.
        If Request.QueryString("NavFrom") = "MainAdminPage" Then
            Response.Redirect("/admin/default.aspx")
        Else
            Response.Redirect("/upgrades/default.aspx")
        End If
    End Sub
End Class
