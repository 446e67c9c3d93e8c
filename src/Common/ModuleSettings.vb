Imports DotNetNuke.Entities.Modules

Namespace Common

    ''' <summary>
    ''' The add-on's settings of one module, stored as DNN module settings under their own names.
    ''' </summary>
    Public Class ModuleSettings
        Private _moduleId As Integer

        Public Property RootId As Integer = -1
        Public Property SortExpression As String = "Title"
        ' Category ids separated by commas.
        Public Property Categories As String = ""
        Public Property ControlToLoad As String = "FlexList.ascx"
        Public Property Inclusive As Boolean = True
        Public Property ShowAllFolders As Boolean = False

        Public Shared Function GetModuleSettings(moduleId As Integer) As ModuleSettings
            Dim settings As New ModuleSettings With {._moduleId = moduleId}
            Dim stored = New ModuleController().GetModuleSettings(moduleId)
            For Each p In GetType(ModuleSettings).GetProperties()
                If p.CanWrite AndAlso stored.Contains(p.Name) Then p.SetValue(settings, Convert.ChangeType(stored(p.Name), p.PropertyType))
            Next
            Return settings
        End Function

        Public Sub SaveSettings()
            For Each p In GetType(ModuleSettings).GetProperties()
                If p.CanWrite Then Call New ModuleController().UpdateModuleSetting(_moduleId, p.Name, CStr(p.GetValue(Me)))
            Next
        End Sub

        ''' <summary>
        ''' A row filter that keeps every folder, and the files and links that have any of the chosen
        ''' categories (Inclusive) or all of them; "" when no category is chosen.
        ''' </summary>
        Public ReadOnly Property WhereClause As String
            Get
                If Categories = "" Then Return ""
                Dim terms = From id In Categories.Split(","c) Select String.Format("','+Categories+',' LIKE '%,{0},%'", CInt(id))
                Return String.Format("EntryType LIKE 'Collection%' OR ({0})", String.Join(If(Inclusive, " OR ", " AND "), terms))
            End Get
        End Property
    End Class
End Namespace
