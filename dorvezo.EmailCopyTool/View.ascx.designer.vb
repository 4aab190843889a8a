Option Strict On
Option Explicit On

Partial Public Class View

    '''<summary>
    '''lblMessage_01 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMessage_01 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtProfilename control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtProfilename As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''btCopy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btCopy As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lblMessage_02 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMessage_02 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pan As Global.System.Web.UI.WebControls.Panel
End Class
