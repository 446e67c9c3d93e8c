Imports System.Reflection
Imports ComponentArt.Web.UI
Imports DotNetNuke.Entities.Modules
Imports Welnovel.DNN.Modules.DMX.Controls
Imports Welnovel.DNN.Modules.DMX.Data
Imports Welnovel.DNN.Modules.DMX.FlexList
Imports Welnovel.DNN.Modules.DMX.FlexList.Common
Imports Xunit

Public Class FlexListTests
    ''' <summary>
    ''' Default settings produce this tree: titles sorted by Title, with each folder's content in
    ''' brackets. Archive and Empty are left out because ShowAllFolders is off.
    ''' </summary>
    Private Const FullTree = "Manuals(Drivers(Driver.zip,Support site),Notes.doc,Setup.pdf),Readme.txt,Website"
    ''' <summary>
    ''' Show increments this before each use, so the first module is 101. The stub's settings store
    ''' lasts as long as the process, so each call starts from a module whose settings have never
    ''' been saved.
    ''' </summary>
    Private Shared _lastModuleId As Integer = 100

    Shared Sub New()
        ' Under xUnit, HostingEnvironment.IsHosted is false, so Instance() skips its own ReadXml.
        ' The shared singleton is filled here, once, from the test output folder.
        DataProvider.Instance().Library.ReadXml(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "library.xml"))
    End Sub

    ' Saves the settings of a new module, then shows it as the page does from FlexList.ascx.
    Private Shared Function Show(Optional configure As Action(Of ModuleSettings) = Nothing) As List(Of TreeViewNode)
        _lastModuleId += 1
        Dim moduleId = _lastModuleId
        Dim settings = ModuleSettings.GetModuleSettings(moduleId)
        ' When configure is Nothing, the defaults are saved unchanged.
        configure?.Invoke(settings)
        ' The view reads its settings back from the store, so only saved values reach it.
        settings.SaveSettings()
        HttpContext.Current = New HttpContext(New HttpRequest("", "http://localhost:8080/", ""), New HttpResponse(Nothing))
        Dim view As New FlexList With {.ModuleConfiguration = New ModuleInfo With {.ModuleID = moduleId}}
        Dim tree As New TreeView
        SetControl(view, "tvDocuments", tree)
        view.DataBind()
        Return tree.Nodes
    End Function

    Private Shared Sub SetControl(owner As Control, name As String, child As Control)
        ' Only a non-public instance property is found. If the name is wrong, GetProperty gives
        ' Nothing and this line throws.
        owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(owner, child)
    End Sub

    ' The titles, with each folder's content in brackets.
    Private Shared Function Shape(nodes As List(Of TreeViewNode)) As String
        ' A folder that shows no children appears bare, for example "Empty" in
        ' "Archive(Old),Empty,...".
        Return String.Join(",", From n In nodes Select n.Text & If(n.Nodes.Count = 0, "", "(" & Shape(n.Nodes) & ")"))
    End Function

    Private Shared Function Describe(s As ModuleSettings) As String
        ' The fields are in the order of the expected strings below, for example
        ' "-1|Title||FlexList.ascx|True|False" for the defaults.
        Return String.Join("|", s.RootId, s.SortExpression, s.Categories, s.ControlToLoad, s.Inclusive, s.ShowAllFolders)
    End Function

    <Fact>
    Public Sub TreeShowsThePortalsLibrary()
        Dim nodes = Show()
        Assert.Equal(FullTree, Shape(nodes))
        ' Setup.pdf, the third item under Manuals.
        Dim setup = nodes(0).Nodes(2)
        Assert.Equal({"Collection", "File", "TreeNode dmxicon-16-pdf", "Installation guide"}, {nodes(0).CssClass, setup.CssClass, setup.RowCssClass, setup.ToolTip})
        ' The "+" accepts one or more slashes after the host.
        Assert.Matches("^http://localhost:8080/+DesktopModules/Welnovel/DMX/Download.aspx\?PortalId=0&EntryId=2&Method=attachment$", setup.NavigateUrl)
        Assert.Equal("http://localhost:8080/Portals/0/icons/zip.gif", nodes(0).Nodes(0).Nodes(0).ImageUrl)
        Assert.Equal("http://www.example.com/", nodes(2).NavigateUrl)
    End Sub

    <Fact>
    Public Sub FoldersFollowShowAllFoldersRootAndSort()
        Assert.Equal("Archive(Old),Empty," & FullTree, Shape(Show(Sub(s) s.ShowAllFolders = True)))
        ' Entry 1 is Manuals, so only its contents are shown.
        Assert.Equal("Drivers(Driver.zip,Support site),Notes.doc,Setup.pdf", Shape(Show(Sub(s) s.RootId = 1)))
        ' The reverse sort applies at every level, not only at the top.
        Assert.Equal("Website,Readme.txt,Manuals(Setup.pdf,Notes.doc,Drivers(Support site,Driver.zip))", Shape(Show(Sub(s) s.SortExpression = "Title DESC")))
    End Sub

    <Fact>
    Public Sub CategoriesKeepMatchingFilesAndLinks()
        ' WhereClause keeps every folder, but folders left with no matching files, such as Archive
        ' and Empty, still don't show.
        Assert.Equal("Manuals(Drivers(Driver.zip),Setup.pdf)", Shape(Show(Sub(s) s.Categories = "1")))
        ' Inclusive defaults to True, so an entry needs only one of the categories. Readme.txt has
        ' neither.
        Assert.Equal("Manuals(Drivers(Driver.zip,Support site),Notes.doc,Setup.pdf),Website", Shape(Show(Sub(s) s.Categories = "1,2")))
        Dim allOf = Show(Sub(s)
                             s.Categories = "1,2"
                             s.Inclusive = False
                         End Sub)
        ' With Inclusive False an entry needs both categories, and only Driver.zip qualifies.
        Assert.Equal("Manuals(Drivers(Driver.zip))", Shape(allOf))
    End Sub

    <Fact>
    Public Sub UpdateSettingsStoresTheScreensValues()
        ' Module -5 was never saved, so every property keeps its default.
        Assert.Equal("-1|Title||FlexList.ascx|True|False", Describe(ModuleSettings.GetModuleSettings(-5)))
        Dim screen As New Settings With {.ModuleConfiguration = New ModuleInfo With {.ModuleID = 2}}
        Dim categories As New CategoriesSelect
        ' CategoriesSelect takes PortalId from its NamingContainer, so it has to be inside the
        ' screen before SelectedCategories is set.
        screen.Controls.Add(categories)
        categories.SelectedCategories = "2"
        Dim templates As New DropDownList
        templates.Items.Add("Other.ascx")
        ' The list is still empty, so SelectedEntryId returns the stored 3.
        SetControl(screen, "FileSelect", New FileDropDownSelect With {.SelectedEntryId = 3})
        SetControl(screen, "ctlCategories", categories)
        SetControl(screen, "ddControlToLoad", templates)
        SetControl(screen, "txtSort", New TextBox With {.Text = "Title DESC"})
        ' An unchecked box is stored as Inclusive False.
        SetControl(screen, "chkInclusive", New CheckBox)
        SetControl(screen, "chkShowAllFolders", New CheckBox With {.Checked = True})
        screen.UpdateSettings()
        Assert.Equal("3|Title DESC|2|Other.ascx|False|True", Describe(ModuleSettings.GetModuleSettings(2)))
    End Sub
End Class
