' Designer file of the sign-in stand-in (Login.aspx).
Option Strict On
Option Explicit On


Partial Public Class _login

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtUser control.
    '''</summary>
    Protected WithEvents txtUser As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator01 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator01 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''cmdLogin control.
    '''</summary>
    Protected WithEvents cmdLogin As Global.System.Web.UI.WebControls.Button
End Class
