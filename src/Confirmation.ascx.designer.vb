Partial Public Class Confirmation

    Protected WithEvents label1 As Global.System.Web.UI.WebControls.Label

    Protected WithEvents LinkButton1 As Global.System.Web.UI.WebControls.LinkButton
End Class
