Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

    '''<summary>
    '''txtOrders8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders8 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOrders9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders9 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOrders10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders10 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOrders11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders11 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOrders12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders12 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOrders13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders13 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOrders14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders14 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOrders15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders15 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblT5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtReceipts1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts3 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts4 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts5 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts6 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts7 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts8 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts9 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts10 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts11 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts12 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts13 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts14 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReceipts15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReceipts15 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblT6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblExports15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExports15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDamages15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDamages15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRepack15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRepack15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing6 As Global.System.Web.UI.WebControls.Label
End Class
