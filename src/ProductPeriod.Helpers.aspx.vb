' Counts months between yyyyMM period strings and renders one HTML table row of twelve monthly
' values from a DataRow. getBMARow uses the one-argument monthDiff, which measures against the
' shared strDate, to decide how many leading months to skip, so strDate must hold the current
' period before any row is built.
Imports System.Drawing
Partial Public Class ProductPeriod
    Inherits System.Web.UI.Page

#Region "Helper Functions"
    '======================= Helper Functions ========================
    ''' <summary>
    ''' Counts months from a yyyyMM pDate up to the shared strDate, which must be set first. For
    ''' example, 202311 to 202402 gives 2 + 12 - 11 = 3. A pDate in a later year returns -1.
    ''' </summary>
    Public Shared Function monthDiff(ByVal pDate) As Integer
        Dim strFromYear As String = pDate.Substring(0, 4)
        Dim strFromMonth As String = pDate.Substring(4, 2)
        Dim strToYear As String = strDate.Substring(0, 4)
        ' Year strings are compared as text, and with four-digit years that order matches numeric
        ' order.
        Select Case strToYear
            Case strFromYear
                Return CInt(strDate.Substring(4, 2)) - CInt(strFromMonth)
            Case Is > strFromYear
                ' strFromYear is reused to hold the year gap, for example 2024 - 2023 = 1.
                strFromYear = CInt(strDate.Substring(0, 4)) - CInt(strFromYear)
                Return CInt(strDate.Substring(4, 2)) + (strFromYear * 12) - CInt(strFromMonth)
            Case Is < strFromYear
                Return -1
        End Select
    End Function
    ''' <summary>
    ''' Same count as the overload above, but measured to compareDate instead of strDate, so it
    ''' needs no shared state. For example, 202305 to 202305 gives 0.
    ''' </summary>
    Public Shared Function monthDiff(ByVal pDate, ByVal compareDate) As Integer
        Dim strFromYear As String = pDate.Substring(0, 4)
        Dim strFromMonth As String = pDate.Substring(4, 2)
        Dim strToYear = compareDate.Substring(0, 4)
        Select Case strToYear
            Case strFromYear
                Return CInt(compareDate.Substring(4, 2)) - CInt(strFromMonth)
            Case Is > strFromYear
                strFromYear = CInt(compareDate.Substring(0, 4)) - CInt(strFromYear)
                Return CInt(compareDate.Substring(4, 2)) + (strFromYear * 12) - CInt(strFromMonth)
            Case Is < strFromYear
                Return -1
        End Select
    End Function
    ''' <summary>
    ''' Builds a label cell with the last user and stamp date, then reads columns 0 to 11 of drC by
    ''' position, starting at the month offset of mstPeriod.
    ''' </summary>
    Private Function getBMARow(ByVal drC As DataRow, ByVal s As String) As String
        Dim strROW As String = "<tr>" & _
            "<td class='" & s & "'>&nbsp; &nbsp;" & _
                drC("strLastUser") & " - " & sqlDB.sqlDate(drC("dtStamp"), "d MMM yy") & "</td>"
        Dim startIDX As Integer
        startIDX = monthDiff(drC("mstPeriod"))
        ' Value cells for months startIDX to 11. With startIDX 3 that is nine cells, columns 3 to
        ' 11, each rounded to three decimals.
        For i As Integer = startIDX To 11
            strROW += "<td class='" & s & "' style='text-align:right;'>" & Math.Round(drC(i), 3, MidpointRounding.AwayFromZero) & "</td>"
        Next
        ' Pads with startIDX blank cells, so startIDX from 0 to 12 always yields twelve month
        ' cells.
        For i As Integer = 11 - startIDX + 1 To 11
            strROW += "<td class='" & s & "'>&nbsp;</td>"
        Next
        strROW += "</tr>"
        Return strROW
    End Function
#End Region


End Class
