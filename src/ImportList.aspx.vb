Imports System.Web.Configuration

Public Class ImportList
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            MyLoadPage()
        End If
    End Sub
    ''' <summary>
    ''' Builds the whole import-log table as one HTML string and shows it in lblTable. Any exception
    ''' thrown while building it replaces the table with a "No import logs found!" message.
    ''' </summary>
    Private Sub MyLoadPage()
        Dim db As New sqlDB
        Session("strPage") = "ImportList"

        Dim str As String
        Dim strTable As String
        Try
            str = "<table width='80%' align='center'><tr>"
            Dim ds As DataSet = sqlDB.doQueryDS(db.sql_get_ImportLog())

            ' The last two columns are not shown, so each header gets an equal share of the rest:
            ' with 7 columns, 100 \ 5 = 20%. With only two columns the integer division by zero
            ' throws, and the catch shows the no-logs message.
            Dim InitWidth As Integer = 100 \ (ds.Tables(0).Columns.Count - 2)
            ' Each header drops the first three characters of its column name, so a name shorter
            ' than three characters throws.
            For i As Integer = 0 To ds.Tables(0).Columns.Count - 3
                str &= "<td width='" & InitWidth & "%' class='redBold' align='center'>" & _
                 ds.Tables(0).Columns(i).ColumnName.Substring(3) & "</td>"
            Next

            str &= "</TR>"
            For Each dr As DataRow In ds.Tables(0).Rows
                strTable &= "<tr><td align='center'>" & dr.Item("mstPeriod") & "</td>"
                For y As Integer = 1 To ds.Tables(0).Columns.Count - 3
                    ' Each shown column after the first is read as a Boolean to pick the yes or no
                    ' image. A value that cannot convert, such as DBNull, throws into the catch.
                    If dr.Item(y) Then
                        strTable &= "<td align='center'><img src='yes.gif' /></td>"
                    Else
                        strTable &= "<td align='center'><img src='no.gif' /></td>"
                    End If
                Next
                strTable &= "</tr>"
            Next
            strTable &= "</table>"
            ds.Clear()
        Catch ex As Exception
            lblTable.Text = "No import logs found!"
            Exit Sub
        End Try
        ' The header and body are joined only when the whole build succeeded.
        lblTable.Text = str & strTable
    End Sub

    Protected Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Response.Redirect("Import.aspx")
    End Sub

    Protected Sub btnQF_Click(sender As Object, e As EventArgs) Handles btnQF.Click
        Dim rep As New RepQF("200807", "200906")
        rep.Run()
    End Sub
End Class
