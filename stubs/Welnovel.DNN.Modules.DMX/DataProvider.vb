' Stand-in for the library module's data layer: the library is a DataSet (~/App_Data/library.xml).
Imports System.Web.Hosting

Namespace Data
    Public Class DataProvider
        Private Shared _instance As DataProvider

        Public ReadOnly Library As New DataSet("Library")

        Public Sub New()
            AddTable("Entries", {"EntryId", "PortalId", "CollectionId"}, {"EntryType", "Title", "Remarks", "Icon16", "Entry", "Path", "Categories"})
            AddTable("Categories", {"CategoryId", "PortalId"}, {"Category"})
        End Sub

        Public Shared Function Instance() As DataProvider
            If _instance Is Nothing Then
                _instance = New DataProvider
                If HostingEnvironment.IsHosted Then _instance.Library.ReadXml(HostingEnvironment.MapPath("~/App_Data/library.xml"))
            End If
            Return _instance
        End Function

        ' The flags select what the library module lists; this stand-in lists every entry.
        Public Function GetEntriesByPortal(portalId As Integer, userId As Integer, flag1 As Boolean, flag2 As Integer, flag3 As Boolean, flag4 As Boolean,
                                           flag5 As Boolean, flag6 As Boolean, flag7 As Boolean, flag8 As Boolean, locale As String, whereClause As String, orderBy As String) As IDataReader
            Return Query("Entries", "PortalId=" & portalId & If(whereClause = "", "", " AND (" & whereClause & ")"), orderBy)
        End Function

        Public Function GetCategoriesByPortal(portalId As Integer) As IDataReader
            Return Query("Categories", "PortalId=" & portalId, "Category")
        End Function

        Private Function Query(table As String, filter As String, sort As String) As IDataReader
            Return New DataView(Library.Tables(table), filter, sort, DataViewRowState.CurrentRows).ToTable().CreateDataReader()
        End Function

        Private Sub AddTable(name As String, integers As String(), strings As String())
            Dim table = Library.Tables.Add(name)
            For Each column In integers.Concat(strings)
                table.Columns.Add(column, If(integers.Contains(column), GetType(Integer), GetType(String))).ColumnMapping = MappingType.Attribute
            Next
        End Sub
    End Class
End Namespace
