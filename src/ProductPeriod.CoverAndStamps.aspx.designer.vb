Option Strict On
Option Explicit On


Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

    '''<summary>
    '''lblClosing7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblClosing15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClosing15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMC15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMC15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUser15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUser15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDT15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDT15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM8 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM9 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM10 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM11 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM12 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM13 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastUserSM15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastUserSM15 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblT14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblT14 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastEditSM1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastEditSM1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastEditSM2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastEditSM2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastEditSM3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastEditSM3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastEditSM4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastEditSM4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLastEditSM5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLastEditSM5 As Global.System.Web.UI.WebControls.Label

End Class
