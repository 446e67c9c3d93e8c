' Builds a tree of library entries for the current portal, user and locale, plus the configured
' where clause. DataBind loads all of these entries into one DataTable and, unless all folders are
' to be shown, deletes collections that have no non-collection entry beneath them. It then calls
' AddContentsToTreeNode on the configured root collection, which recurses into each collection by
' its EntryId. Collections become branch nodes, files link to a download page and hyperlinks link
' to their stored address. The tree is built only on the first request.
Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Entities
Imports Welnovel.DNN.Modules.DMX.Data
Imports System.Data
Imports Welnovel.DNN.Modules.DMX.FlexList.Common


Public Class FlexList
    Inherits PortalModuleBase


#Region " Event Handlers"

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Page.ClientScript.RegisterClientScriptInclude("dmxflexlist", ResolveUrl("~/DesktopModules/Welnovel/DMX/Addons/FlexList/js/flexlist.js?_=02.05.00"))
    End Sub


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not Page.IsPostBack Then
                ' Built only on the first request; on postback the tree is not rebuilt here.
                Me.DataBind()
            End If

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region


    Public Overrides Sub DataBind()

        ' Cleared first so a repeated DataBind call does not append a second copy of the tree.
        tvDocuments.Nodes.Clear()

        ' One query loads every entry, and the recursion below works only on this table without
        ' further queries.
        Dim allEntries As DataTable = DotNetNuke.Common.Globals.ConvertDataReaderToDataTable(DataProvider.Instance().GetEntriesByPortal(Portal.PortalID, User.UserID, False, -1, False, True, True, False, False, False, Locale, Me.Settings.WhereClause, ""))
        If Not Me.Settings.ShowAllFolders Then
            Dim removeList As New List(Of DataRow)
            ' A collection is dropped when no non-collection entry has a Path starting with its
            ' Path. For example, a collection with Path /A/ stays if a file at /A/B/x exists,
            ' while an empty /C/ is removed.
            For Each row In From x In allEntries
                            Where x.Field(Of String)("EntryType").StartsWith("Collection")
                            Select x
                Dim path = row.Field(Of String)("Path")
                If (From x In allEntries
                    Where Not x.Field(Of String)("EntryType").StartsWith("Collection") And x.Field(Of String)("Path").StartsWith(path)).Count = 0 Then
                    If Not removeList.Contains(row) Then
                        removeList.Add(row)
                    End If
                End If
            Next

            ' Rows are deleted only after the scan, so the query never runs over a table being
            ' changed. Deleted rows drop out of the DataView below, which shows current rows only,
            ' so their contents are never reached.
            For Each row As DataRow In removeList
                row.Delete()
            Next

        End If


        ' Passing Nothing as the parent puts the root collection's direct children at the top
        ' level of the tree.
        AddContentsToTreeNode(Nothing, allEntries, Me.Settings.RootId)
    End Sub



    Private Sub AddContentsToTreeNode(ByRef parentNode As ComponentArt.Web.UI.TreeViewNode, ByRef allEntries As DataTable, collectionId As Integer)
        Try
            ' Selects the direct children of one collection. The Title sort is replaced by the
            ' configured sort expression on the next line.
            Dim rows As New DataView(allEntries, "CollectionId=" & collectionId.ToString, "Title", DataViewRowState.CurrentRows)
            rows.Sort = Me.Settings.SortExpression

            ' Turns the site root into an absolute base URL for icons and links when a request
            ' exists. On port 80 the port is left out; on port 8080 the host is followed by :8080
            ' and then the application path.
            Dim appPath = DotNetNuke.Common.Globals.ResolveUrl("~/")
            If Not DotNetNuke.Common.Globals.ApplicationPath = "" AndAlso appPath.StartsWith(DotNetNuke.Common.Globals.ApplicationPath) Then
                If System.Web.HttpContext.Current Is Nothing Then
                    ' Without a request there is no host, so links stay relative to the site.
                Else
                    appPath = DotNetNuke.Common.Globals.AddHTTP(System.Web.HttpContext.Current.Request.Url.Host & CStr(IIf(System.Web.HttpContext.Current.Request.Url.Port = 80, "", ":" & System.Web.HttpContext.Current.Request.Url.Port.ToString)) & appPath)
                End If
            Else
                If appPath.StartsWith("/") Then
                    If System.Web.HttpContext.Current Is Nothing Then
                        ' Without a request there is no host, so links stay relative to the site.
                    Else
                        appPath = DotNetNuke.Common.Globals.AddHTTP(System.Web.HttpContext.Current.Request.Url.Host & CStr(IIf(System.Web.HttpContext.Current.Request.Url.Port = 80, "", ":" & System.Web.HttpContext.Current.Request.Url.Port.ToString)) & appPath)
                    End If
                End If
            End If

            For Each dr As DataRowView In rows
                Dim n As New ComponentArt.Web.UI.TreeViewNode()
                Dim entryType As String = CStr(dr("EntryType"))
                n.Text = dr("Title").ToString
                n.ToolTip = dr("Remarks").ToString
                Dim iconPath = dr("Icon16").ToString
                ' An icon value containing a slash is a path under the application root. Otherwise
                ' it is a name shown through a CSS class over a spacer image; PDF, for example,
                ' gives the class TreeNode dmxicon-16-pdf.
                If iconPath.IndexOf("/") > -1 Then
                    n.ImageUrl = appPath & iconPath
                Else

                    n.ImageUrl = "spacer.gif"
                    n.RowCssClass = "TreeNode dmxicon-16-" & iconPath.ToLower

                End If
                ' Prefixing the EntryId keeps node IDs distinct per entry; entry 42 becomes ent42.
                n.ID = "ent" & CStr(dr("EntryId"))

                ' Files point to the download page with the attachment method, and hyperlinks use
                ' the address stored in Entry. Any other type is styled as a collection.
                If entryType.StartsWith("File") Then
                    n.NavigateUrl = appPath & String.Format("DesktopModules/Welnovel/DMX/Download.aspx?PortalId={0}&EntryId={1}&Method=attachment", Me.PortalId, CStr(dr("EntryId")))
                    n.CssClass = "File"

                ElseIf entryType.StartsWith("Hyperlink") Then
                    n.NavigateUrl = CStr(dr("Entry"))
                    n.CssClass = "File"
                Else
                    n.CssClass = "Collection"
                End If
                If parentNode Is Nothing Then
                    tvDocuments.Nodes.Add(n)
                Else
                    parentNode.Nodes.Add(n)
                End If

                ' Recursing with this entry's id as the next CollectionId nests its children under
                ' this node.
                If entryType.StartsWith("Collection") Then
                    AddContentsToTreeNode(n, allEntries, CInt(dr("EntryId")))
                End If

            Next

        Catch ex As Exception
            'We fail silently, to not alert visitors about errors
        End Try

    End Sub
End Class
