Imports System.Globalization
Imports DotNetNuke.Entities.Portals
Imports DotNetNuke.Entities.Users

Namespace Common

    ''' <summary>
    ''' Base of the add-on's views: this module's settings, and the portal, user and culture it is
    ''' shown for.
    ''' </summary>
    Public Class PortalModuleBase
        Inherits DotNetNuke.Entities.Modules.PortalModuleBase

        ''' <summary>
        ''' Filled from the stored settings on the first read of Settings and reused after that, so
        ''' one view works with a single ModuleSettings object for its whole life.
        ''' </summary>
        Private _settings As ModuleSettings

        ''' <summary>
        ''' Shadows hides DNN's own Settings (a Hashtable) only when the control is reached through
        ''' this class; code that holds it as the DNN base type still gets the base member.
        ''' </summary>
        Public Shadows ReadOnly Property Settings As ModuleSettings
            Get
                ' ModuleId comes from ModuleConfiguration, so ModuleConfiguration must be set
                ' before Settings is first read, as Dispatch does for the template it loads.
                If _settings Is Nothing Then _settings = ModuleSettings.GetModuleSettings(ModuleId)
                Return _settings
            End Get
        End Property

        Public ReadOnly Property Portal As PortalSettings
            Get
                Return PortalSettings
            End Get
        End Property

        Public ReadOnly Property User As UserInfo
            Get
                Return UserInfo
            End Get
        End Property

        Public ReadOnly Property Locale As String
            Get
                ' The name of the current thread's culture, for example "en-US", and "" under the
                ' invariant culture.
                Return CultureInfo.CurrentCulture.Name
            End Get
        End Property
    End Class
End Namespace
