Option Strict On
Option Explicit On

Partial Public Class Import

    Protected WithEvents ddlPeriod As Global.System.Web.UI.WebControls.DropDownList

    Protected WithEvents fuFile As Global.System.Web.UI.WebControls.FileUpload

    Protected WithEvents btnImport As Global.System.Web.UI.WebControls.Button

    Protected WithEvents lblMessage As Global.System.Web.UI.WebControls.Label

    Protected WithEvents sdsPeriod As Global.System.Web.UI.WebControls.SqlDataSource
End Class
