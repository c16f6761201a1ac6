Namespace Passwordstate
    Public Class Common
        ' Sends a visitor with no session to sign in, else records the user as active: the time is
        ' sortable text.
        Public Shared Sub QuerySessionStatus(ByVal path As String)
            Dim context As HttpContext = HttpContext.Current
            ' A missing session value compares equal to "" in Visual Basic, so a visitor with no
            ' UserID at all is redirected just as one with an empty ID is.
            Dim userID As String = context.Session("UserID")
            If userID = "" Then
                ' Passing True ends the response, so none of the tracking below runs for that
                ' visitor; a path of /upgrades/maintenancemode.aspx goes out as
                ' ReturnUrl=%2fupgrades%2fmaintenancemode.aspx.
                context.Response.Redirect(FormsAuthentication.LoginUrl & "?ReturnUrl=" & HttpUtility.UrlEncode(path), True)
            End If

            ' Every request shares these lists, and List(Of String) is not safe for concurrent
            ' adds, so the lock spans the whole update.
            context.Application.Lock()
            If context.Application("ActiveUsers") Is Nothing Then
                context.Application("ActiveUsers") = New List(Of String)
                context.Application("LastActiveSessionTime") = New List(Of String)
            End If
            Dim activeUsers As List(Of String) = context.Application("ActiveUsers")
            If Not activeUsers.Contains(userID) Then
                activeUsers.Add(userID)
            End If
            ' ActiveUsers holds each ID once, but this list gains a new "ID¿time" entry on every
            ' call.
            context.Application("LastActiveSessionTime").Add(userID & "¿" & DateTime.Now.ToString("u"))
            context.Application.UnLock()
        End Sub

        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">body { font-family: Arial, sans-serif; font-size: 13px; } " &
                "table { border-collapse: collapse; } th, td { border: 1px solid #ccc; padding: 4px 8px; }</style>"
        End Function
    End Class
End Namespace
