' Code-behind state for a product-period page: fields bound to the markup's controls and data
' sources, the values a load picked, and the storage that carries them between requests. The
' per-page fields and the grid's arrays travel in the page's view state through a paired
' SaveViewState and LoadViewState, which pack and unpack one object array by fixed positions. Data
' sets kept for printing go in the session instead, under two separate keys. The current-month
' string is the one value shared by every request on the server.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Data

Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' WithEvents lets handler methods on this class attach with Handles clauses. The page
    ''' framework fills each field from the markup control whose ID matches the field name, so
    ''' renaming one without the other leaves the field Nothing.
    ''' </summary>
    Protected WithEvents ddlBrand As DropDownList
    Protected WithEvents ddlProduct As DropDownList
    Protected WithEvents rvProduct As RangeValidator
    Protected WithEvents chkUseQF As CheckBox
    Protected WithEvents ddlPeriod As DropDownList
    Protected WithEvents rvPeriod As RangeValidator
    Protected WithEvents chkDecimals As CheckBox
    Protected WithEvents ddlCategory As DropDownList
    Protected WithEvents ddlVarietal As DropDownList
    Protected WithEvents btnLoad As Button
    Protected WithEvents btnCalculate As Button
    Protected WithEvents tblPP As Table
    Protected WithEvents cellPP As TableCell
    Protected WithEvents lblGrowth As Label
    ''' <summary>
    ''' The P labels are numbered 1 to 15, the same count as INTROWS, but each is declared by hand,
    ''' so changing INTROWS adds or removes none of them.
    ''' </summary>
    Protected WithEvents lblSKU As Label
    Protected WithEvents lblP1 As Label
    Protected WithEvents lblP2 As Label
    Protected WithEvents lblP3 As Label
    Protected WithEvents lblP4 As Label
    Protected WithEvents lblP5 As Label
    Protected WithEvents lblP6 As Label
    Protected WithEvents lblP7 As Label
    Protected WithEvents lblP8 As Label
    Protected WithEvents lblP9 As Label
    Protected WithEvents lblP10 As Label
    Protected WithEvents lblP11 As Label
    Protected WithEvents lblP12 As Label
    Protected WithEvents lblP13 As Label
    Protected WithEvents lblP14 As Label
    Protected WithEvents lblP15 As Label
    Protected WithEvents lblTP As Label
    Protected WithEvents lblPS2 As Label
    Protected WithEvents lblPS21 As Label
    Protected WithEvents lblPS22 As Label
    Protected WithEvents lblPS23 As Label
    Protected WithEvents lblPS24 As Label
    Protected WithEvents lblPS25 As Label
    Protected WithEvents lblPS26 As Label
    Protected WithEvents lblPS27 As Label
    Protected WithEvents lblPS28 As Label
    Protected WithEvents lblPS29 As Label
    Protected WithEvents lblPS210 As Label
    Protected WithEvents lblPS211 As Label
    Protected WithEvents lblPS212 As Label
    Protected WithEvents lblPS213 As Label
    Protected WithEvents lblPS214 As Label
    Protected WithEvents lblPS215 As Label
    Protected WithEvents lblTS2 As Label
    Protected WithEvents lblPS1 As Label
    Protected WithEvents lblPS11 As Label
    Protected WithEvents lblPS12 As Label
    Protected WithEvents lblPS13 As Label
    Protected WithEvents lblPS14 As Label
    Protected WithEvents lblPS15 As Label
    Protected WithEvents lblPS16 As Label
    Protected WithEvents lblPS17 As Label
    Protected WithEvents lblPS18 As Label
    Protected WithEvents lblPS19 As Label
    Protected WithEvents lblPS110 As Label
    Protected WithEvents lblPS111 As Label
    Protected WithEvents lblPS112 As Label
    Protected WithEvents lblPS113 As Label
    Protected WithEvents lblPS114 As Label
    Protected WithEvents lblPS115 As Label
    Protected WithEvents lblTS1 As Label
    Protected WithEvents lblAvg As Label
    Protected WithEvents lblPS01 As Label
    Protected WithEvents lblPS02 As Label
    Protected WithEvents lblPS03 As Label
    Protected WithEvents lblPS04 As Label
    Protected WithEvents lblPS05 As Label
    Protected WithEvents lblPS06 As Label
    Protected WithEvents lblPS07 As Label
    Protected WithEvents lblLastEditSM6 As Label
    Protected WithEvents lblLastEditSM7 As Label
    Protected WithEvents lblLastEditSM8 As Label
    Protected WithEvents lblLastEditSM9 As Label
    Protected WithEvents lblLastEditSM10 As Label
    Protected WithEvents lblLastEditSM11 As Label
    Protected WithEvents lblLastEditSM12 As Label
    Protected WithEvents lblLastEditSM13 As Label
    Protected WithEvents lblLastEditSM14 As Label
    Protected WithEvents lblLastEditSM15 As Label
    Protected WithEvents lblT15 As Label
    Protected WithEvents btnPrintPivot As Button

    Protected WithEvents btnPrint As Button
    Protected WithEvents btnEmail As Button
    Protected WithEvents btnSave As Button
    Protected WithEvents btnCalculate0 As Button
    Protected WithEvents lblPrinciple As Label
    Protected WithEvents lblReport As Label
    Protected WithEvents vsProductPeriod As ValidationSummary
    Protected WithEvents sdsBrand As SqlDataSource
    Protected WithEvents sdsPeriod As SqlDataSource
    Protected WithEvents sdsProduct As SqlDataSource
    Protected WithEvents sdsCategory As SqlDataSource
    Protected WithEvents sdsVarietal As SqlDataSource

    ''' <summary>
    ''' What this page loaded, its own: SaveViewState sends these (and the grid's arrays) with the
    ''' page's view state and LoadViewState takes them back on each postback, so two users' pages
    ''' do not meet.
    ''' </summary>
    Private strProdCode As String
    Private strPeriod As String
    Private strStartDate As String
    Private strEndDate As String
    ''' <summary>
    ''' The current month (yyyyMM), the same for every user: Shared, as monthDiff reads it.
    ''' </summary>
    Private Shared strDate As String
    Private strVarietal As String
    Private strCatagory As String
    Private intBrandID As Integer
    Private Const INTROWS As Integer = 15
    ''' <summary>
    ''' Each request gets its own page object, so this starts as Nothing every time and has to be
    ''' set within that request before use.
    ''' </summary>
    Private db As sqlDB
    ''' <summary>
    ''' The grid and the pivot as last loaded, for Print and Print pivot: the user's own, in the
    ''' session (in the view state they would weigh on every postback).
    ''' </summary>
    Private Property dsExport As DataSet
        Get
            ' Session returns Object, which is converted implicitly to DataSet. Until a load
            ' stores one, the key is absent and Nothing is returned, so readers must expect
            ' Nothing.
            Return Session("dsExport")
        End Get
        Set(ByVal value As DataSet)
            Session("dsExport") = value
        End Set
    End Property
    ''' <summary>
    ''' This uses a key of its own, so storing the pivot never replaces the grid's data set.
    ''' </summary>
    Private Property dsExportPivot As DataSet
        Get
            Return Session("dsExportPivot")
        End Get
        Set(ByVal value As DataSet)
            Session("dsExportPivot") = value
        End Set
    End Property

    ''' <summary>
    ''' The array positions are the contract with LoadViewState: 0 is the base page's state, 1 to 7
    ''' the loaded selections, and 8 to 10 the grid's values. A new field has to be appended at the
    ''' same index in both methods, or every later value lands in the wrong variable.
    ''' </summary>
    Protected Overrides Function SaveViewState() As Object
        Return New Object() {MyBase.SaveViewState(), strProdCode, strPeriod, strStartDate, strEndDate, strVarietal, strCatagory, intBrandID,
                             arrGrid, arrAdditional, dblVariance}
    End Function

    Protected Overrides Sub LoadViewState(ByVal savedState As Object)
        ' savedState is the array SaveViewState built on the previous request, so its length and
        ' order are the ones set there.
        Dim state As Object() = savedState
        ' The Page's own view-state bag is restored from slot 0 before any of the fields are read
        ' back.
        MyBase.LoadViewState(state(0))
        strProdCode = state(1) : strPeriod = state(2) : strStartDate = state(3) : strEndDate = state(4)
        ' intBrandID comes back as a boxed Integer and is unboxed by implicit conversion. On a
        ' first request no view state exists, so this method is not reached and the field stays 0.
        strVarietal = state(5) : strCatagory = state(6) : intBrandID = state(7)
        arrGrid = state(8) : arrAdditional = state(9) : dblVariance = state(10)
    End Sub
End Class
