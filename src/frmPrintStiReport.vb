' Shows one of five Stimulsoft reports for the current estimate data and then hides this form.
' ShowStiReport takes its data from dsKart or from a committed copy of frmM.mdsSm and turns off
' several viewer toolbar actions. It picks the report first by the name argument, then by the
' first table's name: Lsm, Osm, Str, or anything else for the object card. Every branch except the
' card fills the "Uroven" header from row 0 of the first table, so that table needs a row with R
' and G values.
Imports Stimulsoft.Report
Imports Stimulsoft.Report.Viewer

Public Class frmPrintStiReport
    Sub ShowStiReport(ByVal ds1 As DataSet, ByVal name As String)
        Dim PB1 As Stimulsoft.Report.Components.StiText
        Dim ds2 As DataSet
        ' With "dsKart" the code below works on dsKart itself. Otherwise it works on the copy, so
        ' frmM.mdsSm is left untouched, and AcceptChanges commits pending edits on the copy before
        ' it is reshaped.
        If NaimObject = "dsKart" Then
            ds2 = dsKart
        Else
            ds2 = frmM.mdsSm.Copy
            ds2.AcceptChanges()
        End If

        ' These flags are set on the shared Stimulsoft config service rather than on one viewer
        ' instance.
        Dim viewerConfig As StiViewerConfigService = TryCast(StiConfig.Services.GetService(GetType(StiViewerConfigService)), StiViewerConfigService)

        viewerConfig.PageNewEnabled = False
        viewerConfig.SendEMailEnabled = False
        viewerConfig.PageDesignEnabled = False
        viewerConfig.PageDeleteEnabled = False

        viewerConfig.OpenEnabled = False
        viewerConfig.SaveEnabled = True


        ' The protocol report binds ds1, not ds2; ds2 only supplies the object name and the
        ' price-level month and year.
        If name = "protokol" Then
            Dim Rp As StiReport = StiRepProt
            Rp.RegData(ds1)
            StiConfig.LoadLocalization("ru.xml")
            PB1 = Rp.GetComponents("Objekt")
            PB1.Text = Format(ds2.Tables(0).Rows(0)("naim"), "")
            PB1 = Rp.GetComponents("Uroven")
            ' R goes through CByte, so it must be a whole number from 0 to 255 or this line
            ' throws.
            PB1.Text = "Составлен в ценах 2000 г. и в ценах на " & Month_naim(CByte(ds2.Tables(0).Rows(0)("R").ToString)) & " " & ds2.Tables(0).Rows(0)("G").ToString & " г."
            Rp.ReportName = "Протокол сравнения"
            Rp.Show(True)

            Me.Visible = False
        Else
            ' Builds table "rr", pairing each R with a label "p. n" taken from the rows of "sm"
            ' where m = 6; for example, p=2 and n="Walls" give "2. Walls". Those rows are then
            ' removed from "sm", so the report sees them only through "rr".
            If ds2.Tables(0).TableName = "Lsm" Then
                Dim dtr As DataTable = New DataTable()
                dtr.TableName = "rr"
                Dim colr As DataColumn = New DataColumn()
                colr.ColumnName = "R"
                colr.DataType = Type.GetType("System.Byte")
                dtr.Columns.Add(colr)
                colr = New DataColumn 'создаем новый столбец
                colr.ColumnName = "Rn"
                colr.DataType = Type.GetType("System.String")
                dtr.Columns.Add(colr) 'добавляем его в набор
                Dim datav1 As DataView = New DataView(ds2.Tables("sm"))
                datav1.RowFilter = "m=" & 6

                Dim roww As DataRow
                Dim i As Integer
                For i = 0 To datav1.Count - 1
                    roww = dtr.NewRow
                    roww("R") = datav1.Item(i).Item("R")
                    roww("Rn") = (datav1.Item(i).Item("p")) & ". " & datav1.Item(i).Item("n")
                    roww.EndEdit()
                    dtr.Rows.Add(roww)

                Next
                ds2.Tables.Add(dtr)
                ' A deleted row drops out of the filtered view, so index 0 always points at the
                ' next remaining match and the loop ends when none are left.
                While datav1.Count > 0
                    datav1.Delete(0)
                End While

                ' Commits the deletions so the bound report does not get rows still marked as
                ' Deleted.
                ds2.AcceptChanges()
                Dim Rp As StiReport = StiReport1
                Rp.RegData(ds2)
                StiConfig.LoadLocalization("ru.xml")

                PB1 = Rp.GetComponents("Uroven")
                PB1.Text = "Составлен в ценах 2000 г. и в ценах на " & Month_naim(CByte(ds2.Tables(0).Rows(0)("R").ToString)) & " " & ds2.Tables(0).Rows(0)("G").ToString & " г."
                PB1 = Rp.GetComponents("NameOb")
                PB1.Text = "Наименование объекта: " & NaimObject
                PB1 = Rp.GetComponents("VidSm")
                PB1.Text = "Вид сметы: " & frmM.Vid.Text
                Rp.ReportName = "Локальная смета"
                Rp.Show()
                Me.Visible = False

            ElseIf ds2.Tables(0).TableName = "Osm" Then
                Dim Rp As StiReport = StiRepOsm

                Rp.RegData(ds2)
                StiConfig.LoadLocalization("ru.xml")

                PB1 = Rp.GetComponents("Uroven")
                PB1.Text = "Составлен в ценах 2000 г. и в ценах на " & Month_naim(CByte(ds2.Tables(0).Rows(0)("R").ToString)) & " " & ds2.Tables(0).Rows(0)("G").ToString & " г."
                Rp.ReportName = "Объектная смета"

                Rp.Show()
                Me.Visible = False

            ElseIf ds2.Tables(0).TableName = "Str" Then

                Dim Rp As StiReport = StiRepSsr
                Rp.RegData(ds2)
                StiConfig.LoadLocalization("ru.xml")
                PB1 = Rp.GetComponents("Uroven")
                PB1.Text = "Составлен в ценах 2000 г. и в ценах на " & Month_naim(CByte(ds2.Tables(0).Rows(0)("R").ToString)) & " " & ds2.Tables(0).Rows(0)("G").ToString & " г."
                Rp.ReportName = "Сводный сметный расчет"
                Rp.Show()
                Me.Visible = False
            Else
                Dim Rp As StiReport = StiRepKart
                Rp.RegData(ds2)
                StiConfig.LoadLocalization("ru.xml")
                PB1 = Rp.GetComponents("nameOb")
                Rp.ReportName = "Карточка объекта"
                Rp.Show()
                Me.Visible = False
            End If
        End If

    End Sub

End Class
