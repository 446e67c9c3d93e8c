' Stand-in for the library module's entry picker: "/" for the top of the library, then the portal's
' entries of one type by path.
Imports Welnovel.DNN.Modules.DMX.Data

Namespace Controls
    Public Class FileDropDownSelect
        Inherits DropDownList

        Private _selectedEntryId As Integer = -1

        Public Property ModuleConfiguration As DotNetNuke.Entities.Modules.ModuleInfo
        Public Property EntryTypes As String

        ' May be set before DataBind; it is selected once the list is filled.
        Public Property SelectedEntryId As Integer
            Get
                Return If(Items.Count = 0, _selectedEntryId, CInt(SelectedValue))
            End Get
            Set(value As Integer)
                _selectedEntryId = value
                If Items.FindByValue(CStr(value)) IsNot Nothing Then SelectedValue = CStr(value)
            End Set
        End Property

        Public Overrides Sub DataBind()
            Items.Clear()
            Items.Add(New ListItem("/", "-1"))
            Dim entries = DataProvider.Instance().GetEntriesByPortal(ModuleConfiguration.PortalID, -1, False, -1, False, True, True, False, False, False, "", "EntryType LIKE '" & EntryTypes & "%'", "Path")
            While entries.Read()
                Items.Add(New ListItem(CStr(entries("Path")), CStr(entries("EntryId"))))
            End While
            entries.Close()
            SelectedEntryId = _selectedEntryId
        End Sub
    End Class
End Namespace
