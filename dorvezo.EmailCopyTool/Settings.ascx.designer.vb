Option Strict On
Option Explicit On


Partial Public Class Settings

    '''<summary>
    '''cbAlways control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbAlways As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''txtProfileName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtProfileName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblProfileName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblProfileName As Global.System.Web.UI.WebControls.Label

End Class
