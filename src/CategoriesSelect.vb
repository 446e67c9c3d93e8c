Imports Welnovel.DNN.Modules.DMX.Data

''' <summary>
''' Check boxes for the categories of the portal of the module this list sits in. They are filled
''' the first time they are needed and kept in view state across postbacks.
''' </summary>
Public Class CategoriesSelect
    Inherits CheckBoxList

    ' The checked category ids, separated by commas.
    Public Property SelectedCategories As String
        Get
            FillCategories()
            Return String.Join(",", From item As ListItem In Items Where item.Selected Select item.Value)
        End Get
        Set(value As String)
            FillCategories()
            Dim ids = value.Split(","c)
            For Each item As ListItem In Items
                item.Selected = ids.Contains(item.Value)
            Next
        End Set
    End Property

    Private Sub FillCategories()
        If Items.Count > 0 Then Return
        DataSource = DataProvider.Instance().GetCategoriesByPortal(CType(NamingContainer, DotNetNuke.Entities.Modules.PortalModuleBase).PortalId)
        DataTextField = "Category"
        DataValueField = "CategoryId"
        DataBind()
    End Sub
End Class
