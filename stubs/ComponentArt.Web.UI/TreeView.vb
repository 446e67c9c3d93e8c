' Stand-in for the ComponentArt tree: renders its nodes as nested lists, all expanded, with no
' client script.

Public Class TreeView
    Inherits WebControl

    Public ReadOnly Property Nodes As New List(Of TreeViewNode)

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        TreeViewNode.RenderList(writer, Nodes)
    End Sub
End Class

Public Class TreeViewNode
    Public Property Text As String
    Public Property ToolTip As String
    Public Property ImageUrl As String
    Public Property RowCssClass As String
    Public Property ID As String
    Public Property NavigateUrl As String
    Public Property CssClass As String
    Public ReadOnly Property Nodes As New List(Of TreeViewNode)

    Friend Shared Sub RenderList(writer As HtmlTextWriter, nodes As List(Of TreeViewNode))
        If nodes.Count = 0 Then Return
        Dim encode = Function(text As String) HttpUtility.HtmlAttributeEncode(text)
        writer.Write("<ul>")
        For Each n In nodes
            writer.Write("<li class=""{0}"" id=""{1}""><img src=""{2}"" alt="""" /><a href=""{3}"" class=""{4}"" title=""{5}"">{6}</a>",
                         encode(n.RowCssClass), encode(n.ID), encode(n.ImageUrl), encode(n.NavigateUrl), encode(n.CssClass), encode(n.ToolTip), HttpUtility.HtmlEncode(n.Text))
            RenderList(writer, n.Nodes)
            writer.Write("</li>")
        Next
        writer.Write("</ul>")
    End Sub
End Class
