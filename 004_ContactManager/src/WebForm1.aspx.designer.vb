Option Strict Off
Option Explicit On

Imports System.Web.UI.WebControls

Partial Public Class WebForm1

    '''<summary>
    '''DataList1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DataList1 As DataList
End Class
