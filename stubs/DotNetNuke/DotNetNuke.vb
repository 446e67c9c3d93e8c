' Stand-in for the DotNetNuke host: only the members the add-on calls. Module settings are kept in
' memory for the life of the process, in place of DNN's database.
Imports System.Collections.Concurrent

Namespace Entities.Modules
    Public Class ModuleInfo
        Public Property ModuleID As Integer
        Public Property PortalID As Integer
    End Class

    Public Class PortalModuleBase
        Inherits UserControl

        Public Property ModuleConfiguration As ModuleInfo

        Public ReadOnly Property ModuleId As Integer
            Get
                Return ModuleConfiguration.ModuleID
            End Get
        End Property

        Public ReadOnly Property PortalId As Integer
            Get
                Return ModuleConfiguration.PortalID
            End Get
        End Property

        Public ReadOnly Property PortalSettings As Portals.PortalSettings
            Get
                ' Unlike DNN, which returns the settings of the portal being requested, this stub
                ' builds a new PortalSettings on each call and fills in only PortalId.
                Return New Portals.PortalSettings With {.PortalId = PortalId}
            End Get
        End Property

        ' Every visitor is the anonymous one.
        Public ReadOnly Property UserInfo As New Users.UserInfo With {.UserID = -1}
    End Class

    Public Class ModuleSettingsBase
        Inherits PortalModuleBase

        Public Overridable Sub LoadSettings()
        End Sub

        Public Overridable Sub UpdateSettings()
        End Sub
    End Class

    Public Class ModuleController
        Private Shared ReadOnly Store As New ConcurrentDictionary(Of Integer, Hashtable)

        Public Function GetModuleSettings(moduleId As Integer) As Hashtable
            Return Store.GetOrAdd(moduleId, Function(id) New Hashtable)
        End Function

        Public Sub UpdateModuleSetting(moduleId As Integer, settingName As String, settingValue As String)
            GetModuleSettings(moduleId)(settingName) = settingValue
        End Sub
    End Class
End Namespace

Namespace Entities.Portals
    Public Class PortalSettings
        Public Property PortalId As Integer
    End Class
End Namespace

Namespace Entities.Users
    Public Class UserInfo
        Public Property UserID As Integer
    End Class
End Namespace

Namespace Common
    Public Module Globals
        ' "" for a site at the root, else its virtual path.
        Public ReadOnly Property ApplicationPath As String
            Get
                Return If(HttpRuntime.AppDomainAppVirtualPath, "").TrimEnd("/"c)
            End Get
        End Property

        Public Function ResolveUrl(url As String) As String
            Return If(url.StartsWith("~"), ApplicationPath & url.Substring(1), url)
        End Function

        Public Function AddHTTP(url As String) As String
            Return If(url.Contains("://"), url, "http://" & url)
        End Function

        Public Function ConvertDataReaderToDataTable(reader As IDataReader) As DataTable
            Dim table As New DataTable
            table.Load(reader)
            reader.Close()
            Return table
        End Function
    End Module
End Namespace

Namespace Services.Exceptions
    Public Module Exceptions
        ' Shows the failure inside the module, as DNN does for a module that fails.
        Public Sub ProcessModuleLoadException(ctrl As Control, exc As Exception)
            ' DNN also writes the exception to its event log; this stub only shows the message.
            ctrl.Controls.Add(New LiteralControl(HttpUtility.HtmlEncode(exc.Message)))
        End Sub
    End Module
End Namespace

Namespace UI.UserControls
    Public Class LabelControl
        Inherits UserControl

        Public Property Text As String
        Public Property ControlName As String

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            writer.Write("<label for=""{0}"">{1}</label>", NamingContainer.FindControl(ControlName).ClientID, HttpUtility.HtmlEncode(Text))
        End Sub
    End Class
End Namespace
