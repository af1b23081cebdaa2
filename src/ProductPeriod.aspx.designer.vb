Option Strict On
Option Explicit On


Partial Public Class ProductPeriod
    Inherits Global.System.Web.UI.Page
    
    '''<summary>
    '''lblPS08 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS08 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPS09 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS09 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPS010 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS010 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPS011 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS011 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPS012 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS012 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPS013 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS013 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPS014 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS014 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblPS015 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPS015 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblTS0 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTS0 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening3 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening4 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening5 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening6 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening7 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening8 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening9 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening10 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening11 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening12 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening13 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening14 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblOpening15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpening15 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblT1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF3 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF4 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF5 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF6 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF7 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF8 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF9 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF10 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF11 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF12 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF13 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF14 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblQF15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblQF15 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblT2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txtBMA1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA1 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA2 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA3 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA4 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA5 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA6 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA7 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA8 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA9 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA10 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA11 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA12 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA13 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA14 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtBMA15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBMA15 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''lblT3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT3 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual3 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual4 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual5 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual6 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual7 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual8 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual9 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual10 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual11 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual12 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual13 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual14 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblActual15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActual15 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblT4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT4 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txtOrders1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders1 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOrders2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders2 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOrders3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders3 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOrders4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders4 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOrders5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders5 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOrders6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders6 As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOrders7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOrders7 As Global.System.Web.UI.WebControls.TextBox
    
End Class
