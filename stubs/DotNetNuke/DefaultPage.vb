' Stand-in for DNN's host page: shows module 1 of portal 0, or with ?ctl=Settings its settings.
Imports DotNetNuke.Entities.Modules

Namespace Framework
    Public Class DefaultPage
        Inherits Page

        Private Const AddonFolder = "~/DesktopModules/Welnovel/DMX/Addons/FlexList/"
        Private _settings As ModuleSettingsBase

        ' Controls are added in Init, so postbacks keep their values.
        Protected Overrides Sub OnInit(e As EventArgs)
            MyBase.OnInit(e)
            ' Only the module and portal ids are set here, whereas DNN fills ModuleInfo from its
            ' stored module record, including title and permissions.
            Dim configuration As New ModuleInfo With {.ModuleID = 1, .PortalID = 0}
            If Request.QueryString("ctl") = "Settings" Then
                _settings = CType(LoadControl(AddonFolder & "Settings.ascx"), ModuleSettingsBase)
                _settings.ModuleConfiguration = configuration
                Form.Controls.Add(_settings)
                Dim update As New Button With {.Text = "Update"}
                AddHandler update.Click, Sub()
                                             _settings.UpdateSettings()
                                             Response.Redirect(Request.Path)
                                         End Sub
                Form.Controls.Add(update)
            Else
                Dim view = CType(LoadControl(AddonFolder & "Dispatch.ascx"), PortalModuleBase)
                view.ModuleConfiguration = configuration
                Form.Controls.Add(view)
                Form.Controls.Add(New HyperLink With {.Text = "Settings", .NavigateUrl = "?ctl=Settings"})
            End If
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If _settings IsNot Nothing Then _settings.LoadSettings()
        End Sub
    End Class
End Namespace
