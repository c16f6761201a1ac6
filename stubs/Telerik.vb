' Stand-in for the commercial Telerik.Web.UI control library, which no registry serves: only what the
' maintenance page and its markup use. RadGrid renders its DataSource as a plain HTML table.
Namespace Telerik.Web.UI
    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    ''' <summary>
    ''' Handles no AJAX, so postbacks stay full-page, unlike Telerik's RadAjaxManager, which turns
    ''' them into partial updates.
    ''' </summary>
    Public Class RadAjaxManager
        Inherits Control
    End Class

    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    Public Class RadFilter
        Inherits Control
    End Class

    Public Class GridNeedDataSourceEventArgs
        Inherits EventArgs
    End Class

    Public Class GridBoundColumn
        Public Property DataField As String
        Public Property HeaderText As String
        Public Property UniqueName As String
        Public Property DataFormatString As String = "{0}"
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridBoundColumn)

        Public Function FindByUniqueName(ByVal uniqueName As String) As GridBoundColumn
            Return Find(Function(column) column.UniqueName = uniqueName)
        End Function
    End Class

    Public Class GridTableView
        Public ReadOnly Property Columns As New GridColumnCollection
    End Class

    <ParseChildren(True)>
    Public Class RadGrid
        Inherits Control

        Private bound As Boolean

        Public Event NeedDataSource(ByVal sender As Object, ByVal e As GridNeedDataSourceEventArgs)

        Public ReadOnly Property MasterTableView As New GridTableView

        Public Property DataSource As Object

        Public ReadOnly Property Columns As GridColumnCollection
            Get
                Return MasterTableView.Columns
            End Get
        End Property

        Public Sub Rebind()
            bound = True
            RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            If Not bound Then Rebind()
            MyBase.OnPreRender(e)
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<table id=""" & ClientID & """><tr>")
            For Each column As GridBoundColumn In Columns
                writer.Write("<th>" & HttpUtility.HtmlEncode(column.HeaderText) & "</th>")
            Next
            writer.Write("</tr>")
            ' Only a DataTable can be shown here; Telerik's RadGrid also binds lists, DataViews
            ' and DataSets.
            For Each row As DataRow In CType(DataSource, DataTable).Rows
                writer.Write("<tr>")
                For Each column As GridBoundColumn In Columns
                    writer.Write("<td>" & HttpUtility.HtmlEncode(String.Format(column.DataFormatString, row(column.DataField))) & "</td>")
                Next
                writer.Write("</tr>")
            Next
            writer.Write("</table>")
        End Sub
    End Class
End Namespace
