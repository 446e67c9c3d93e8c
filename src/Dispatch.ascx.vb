Imports DotNetNuke.Services.Exceptions
Imports Welnovel.DNN.Modules.DMX.FlexList.Common

''' <summary>
''' The module's view: shows the template saved as ControlToLoad, from this add-on's folder.
''' </summary>
Public Class Dispatch
    Inherits PortalModuleBase

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Try
            Dim template = CType(LoadControl(Me.Settings.ControlToLoad), DotNetNuke.Entities.Modules.PortalModuleBase)
            template.ModuleConfiguration = Me.ModuleConfiguration
            Controls.Add(template)
        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
End Class
