Option Strict On
Option Explicit On


Partial Public Class FlexList

    '''<summary>
    '''tvDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tvDocuments As Global.ComponentArt.Web.UI.TreeView
End Class
