Option Strict On
Option Explicit On


Partial Public Class Dietary_DtFoodOrder

    '''<summary>
    '''hdnDietGroup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdnDietGroup As Global.System.Web.UI.HtmlControls.HtmlInputHidden
End Class
