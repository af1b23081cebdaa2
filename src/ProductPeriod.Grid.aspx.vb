Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Sixteen names, indexes 0 to 15. The count must stay equal to the first dimension of arrGrid.
    ''' </summary>
    Shared strColumn As String() = {"lblP", "lblOpening", "lblQF", "txtBMA", "lblActual",
                                    "txtOrders", "txtReceipts", "lblExports", "lblDamages",
                                    "lblRepack", "lblClosing", "lblMC", "lblLastUser", "lblDT",
                                    "lblLastUserSM", "lblLastEditSM"}
    ''' <summary>
    ''' This page's own grid as loaded (kept across postbacks with the view state, as the fields of
    ''' ProductPeriod.aspx.vb). VB gives upper bounds here: arrGrid is 16 rows (0 to 15),
    ''' one per entry in strColumn, by 15 columns (0 to 14), the same count as the labels lblP1 to
    ''' lblP15.
    ''' </summary>
    Private arrGrid(15, 14) As Object
    ''' <summary>
    ''' 12 rows (0 to 11) by 15 columns (0 to 14).
    ''' </summary>
    Private arrDec(11, 14) As Object
    ''' <summary>
    ''' 2 rows (0 to 1) by 15 columns (0 to 14).
    ''' </summary>
    Private arrAdditional(1, 14) As Object
    ''' <summary>
    ''' Whether this request loads the grid at PreRenderComplete.
    ''' </summary>
    Private blnLoad As Object = False
    ''' <summary>
    ''' The brand's target months of cover, from the last load.
    ''' </summary>
    Private dblVariance As Double = 2.5

    ''' <summary>
    ''' Each page instance creates its own sqlDB in the constructor, so it exists before any page
    ''' event handler runs.
    ''' </summary>
    Public Sub New()
        db = New sqlDB()
    End Sub

End Class
