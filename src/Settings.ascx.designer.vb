Option Strict On
Option Explicit On


Partial Public Class Settings

    '''<summary>
    '''plRootColl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plRootColl As Global.System.Web.UI.UserControl

    '''<summary>
    '''plCategories control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plCategories As Global.System.Web.UI.UserControl

    '''<summary>
    '''plInclusive control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plInclusive As Global.System.Web.UI.UserControl

    '''<summary>
    '''chkInclusive control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkInclusive As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''plShowAllFolders control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plShowAllFolders As Global.System.Web.UI.UserControl

    '''<summary>
    '''chkShowAllFolders control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkShowAllFolders As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''plSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plSort As Global.System.Web.UI.UserControl

    '''<summary>
    '''plControlToLoad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plControlToLoad As Global.System.Web.UI.UserControl

    '''<summary>
    '''txtSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSort As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ddControlToLoad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddControlToLoad As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''FileSelect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FileSelect As Global.Welnovel.DNN.Modules.DMX.Controls.FileDropDownSelect

    '''<summary>
    '''ctlCategories control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ctlCategories As Global.Welnovel.DNN.Modules.DMX.FlexList.CategoriesSelect
End Class
