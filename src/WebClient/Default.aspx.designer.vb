Partial Public Class _Default

    Protected WithEvents lblMessage As Global.System.Web.UI.WebControls.Label
    Protected WithEvents phGroups As Global.System.Web.UI.WebControls.PlaceHolder

End Class
