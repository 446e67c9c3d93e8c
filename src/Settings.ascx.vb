' Edits the list module's stored settings. LoadSettings fills the controls from the settings
' object on the first request only. UpdateSettings copies the controls back onto a freshly loaded
' settings object and saves it. The root picker offers only collections, and the display control
' choices are the add-on folder's .ascx files minus two that are removed by name.
Imports System.IO
Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.UI.Modules

'The Settings class manages Module Settings.  It is derived from DotNetNuke.Entities.Modules.ModuleSettingsBase
'However, for simplicity, we manually load and save the settings ourselves
Public Class Settings
    Inherits Entities.Modules.ModuleSettingsBase

    ''' <summary>
    ''' The picker gets the module configuration in Init, before LoadSettings binds it.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        FileSelect.ModuleConfiguration = Me.ModuleConfiguration
    End Sub

    Public Overrides Sub LoadSettings()
        Try
            ' Loaded only on the first request, so values the user has edited survive the postback
            ' that saves them.
            If Not (Page.IsPostBack) Then
                Dim objModuleSettings As Common.ModuleSettings
                objModuleSettings = Common.ModuleSettings.GetModuleSettings(Me.ModuleId)
                ' A RootId of -1 means no root was chosen, so the picker keeps its default
                ' selection.
                If objModuleSettings.RootId > -1 Then
                    FileSelect.SelectedEntryId = objModuleSettings.RootId
                End If
                FileSelect.EntryTypes = "Collection"
                FileSelect.DataBind()

                Dim info As New DirectoryInfo(Server.MapPath(ResolveUrl("~/DesktopModules/Welnovel/DMX/Addons/FlexList/")))

                ' The choices are the .ascx files found on disk, listed by file name.
                ddControlToLoad.DataSource = info.GetFiles("*.ascx")
                ddControlToLoad.DataBind()
                Try
                    ' Items are removed by their text; removing a name that is not listed does
                    ' nothing.
                    ddControlToLoad.Items.Remove("Dispatch.ascx")
                    ddControlToLoad.Items.Remove("Settings.ascx")
                Catch ex As Exception

                End Try
                With objModuleSettings

                    txtSort.Text = .SortExpression
                    Try
                        ' FindByValue returns Nothing when the saved control is no longer listed.
                        ' The resulting exception is swallowed, and the first file stays selected.
                        ddControlToLoad.Items.FindByValue(.ControlToLoad).Selected = True

                    Catch ex As Exception

                    End Try
                    ctlCategories.SelectedCategories = .Categories
                    chkInclusive.Checked = .Inclusive
                    chkShowAllFolders.Checked = .ShowAllFolders
                End With
            End If
        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub


    Public Overrides Sub UpdateSettings()
        Try
            Dim objModuleSettings As Common.ModuleSettings
            ' The settings are reloaded and only these fields are overwritten before SaveSettings
            ' stores them.
            objModuleSettings = Common.ModuleSettings.GetModuleSettings(Me.ModuleId)
            With objModuleSettings
                .RootId = FileSelect.SelectedEntryId


                .SortExpression = txtSort.Text
                .Categories = ctlCategories.SelectedCategories
                .ControlToLoad = ddControlToLoad.SelectedValue
                .Inclusive = chkInclusive.Checked
                .ShowAllFolders = chkShowAllFolders.Checked
                .SaveSettings()
            End With
        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
End Class
