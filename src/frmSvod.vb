' Recomputes and shows a chapter-by-chapter summary estimate in the grid dgDop, which is bound to
' a view of frmM.mdsSm table "dn" sorted by chapter Gl and row number kn. In that table, kn 0
' marks a heading, 1 to 20 charge rows, 21 a chapter subtotal and 22 a running total. StrItog does
' the recalculation: it starts from the base sums in frmM's status labels, prices percentage
' charges, fills subtotal and total rows, and writes the final figure times the coefficient to
' TIt. Load, AvgInd (fired by the date pickers), amount-cell edits, deletions and charges picked
' through Go_Spr all call it. The fields is1 to ip2 carry totals through StrItog and Go_Spr, reg
' carries the menu's chapter into Go_Spr, and udal tells StrItog not to restore the current cell.
Imports System.Globalization
Public Class frmSvod
    ''' <summary>
    ''' Chapter (Gl) of the grid's current row, set by MSpr_Click and MAdd_Click just before Go_Spr,
    ''' which uses it as the chapter of the new rows and in its row filters.
    ''' </summary>
    Public reg As Byte
    Dim dt As DataTable
    Dim dv As DataView
    ''' <summary>
    ''' The is, io and ip pairs are running totals of the s, o and p columns (construction,
    ''' equipment, other) in their 1 and 2 variants; StrItog reloads them from frmM's labels each
    ''' time, and Go_Spr overwrites them when pricing chapter 10 and 13 charges.
    ''' </summary>
    Dim is1 As Long
    Dim is2 As Long
    Dim io1 As Long
    Dim io2 As Long
    Dim ip1 As Long
    Dim ip2 As Long
    ''' <summary>
    ''' While True, StrItog leaves the grid's current cell alone; Load and MDel_Click set it because
    ''' the saved row index may not fit the grid then.
    ''' </summary>
    Dim udal As Boolean
    ''' <summary>
    ''' Used to parse the "mes" month texts and to format picker values with the "Y" year-month
    ''' pattern.
    ''' </summary>
    Dim ci As New CultureInfo("ru-RU")
    Private Sub StrItog()
        ' Every recalculation starts again from the base sums, so running StrItog twice gives the
        ' same result.
        is1 = CLng(frmM.StSMR1.Text)
        is2 = CLng(frmM.StSMR2.Text)
        io1 = CLng(frmM.StOB1.Text)
        io2 = CLng(frmM.StOB2.Text)
        ip1 = CLng(frmM.StPR1.Text)
        ip2 = CLng(frmM.StPR2.Text)

        ' The item rows' sums since the last total row (of the раздел), per column like is1 to ip2.
        Dim rs1 As Long
        Dim ro1, rs2, ro2 As Long
        Dim rp1, rp2 As Long
        Dim rowref, colref, i As Integer
        ' Mono's grid rebuilds its rows when its own view is filtered, under the cell an Enter or Tab is moving to (ArgumentOutOfRange); .NET moves by index: filter a view of the same rows
        Dim dv As New DataView(Me.dv.Table, "", Me.dv.Sort, DataViewRowState.CurrentRows)

        ' Saved before filtering so the same cell can be selected again at the end.
        rowref = dgDop.CurrentRow.Index
        colref = dgDop.CurrentCellAddress.X

        ' With the Gl,kn sort, chapters below 13 except 10 are walked in order, and in each
        ' chapter the kn 21 row follows its charges and the kn 22 row follows that. Chapter 12 is
        ' in this pass, so its total is first written without chapter 10 and rewritten after the
        ' second pass.
        dv.RowFilter = "Gl<>10 and Gl<13"
        For i = 0 To dv.Count - 1
            If dv.Item(i)("kn") = 21 Then
                'Проверка Предыдущие(лишние данные до смены номера раздела)
                dv.Item(i).BeginEdit()
                ' The r sums are not reset here, so a later kn 22 row folds the same sums into the
                ' totals.
                dv.Item(i)("s1") = rs1
                dv.Item(i)("s2") = rs2
                dv.Item(i)("o1") = ro1
                dv.Item(i)("o2") = ro2
                dv.Item(i)("p1") = rp1
                dv.Item(i)("p2") = rp2
                dv.Item(i).EndEdit()
            ElseIf dv.Item(i)("kn") = 22 Then
                'Проверка Предыдущие + основные пункты
                'Основное: Сменился номер раздела, новая строка "итого"
                is1 = rs1 + is1
                is2 = rs2 + is2
                io1 = ro1 + io1
                io2 = ro2 + io2
                ip1 = rp1 + ip1
                ip2 = rp2 + ip2
                'Обновили основные начисления
                'обновили показатели итог по предыдущим
                rs1 = 0
                rs2 = 0
                ro1 = 0
                ro2 = 0
                rp1 = 0
                rp2 = 0
                'Обновили итоговая строка(нового номера раздела)
                dv.Item(i).BeginEdit()
                dv.Item(i)("s1") = is1
                dv.Item(i)("s2") = is2
                dv.Item(i)("o1") = io1
                dv.Item(i)("o2") = io2
                dv.Item(i)("p1") = ip1
                dv.Item(i)("p2") = ip2
                dv.Item(i).EndEdit()
            ElseIf dv.Item(i)("kn") > 0 Then
                'Проверка Предыдущие(Поиск в накопл. итоге через "окно")
                'Дополнительно СМР,прочие в основном разделе(не нач.затраты!)
                If dv.Item(i)("pr") <> 0 Then
                    If dv.Item(i)("Gl") = 8 Then
                        dv.Item(i).BeginEdit()
                        ' Chapter 8 charges take pr percent of the construction total as it stood
                        ' before this chapter's rows; pr 2 on is1 800 000 gives 16 000.
                        dv.Item(i)("s1") = dv.Item(i)("pr") * is1 / 100
                        dv.Item(i)("s2") = dv.Item(i)("pr") * is2 / 100
                        dv.Item(i).EndEdit()
                    ElseIf dv.Item(i)("Gl") = 9 Then
                        dv.Item(i).BeginEdit()
                        ' Chapter 9 charges also take pr percent of construction, but book it
                        ' under other costs.
                        dv.Item(i)("p1") = dv.Item(i)("pr") * is1 / 100
                        dv.Item(i)("p2") = dv.Item(i)("pr") * is2 / 100
                        dv.Item(i).EndEdit()
                    End If
                End If
                'Обновили Предыдущие: накопление
                rs1 = rs1 + IIf(IsDBNull(dv.Item(i)("s1")), 0, dv.Item(i)("s1"))
                rs2 = rs2 + IIf(IsDBNull(dv.Item(i)("s2")), 0, dv.Item(i)("s2"))
                ro1 = ro1 + IIf(IsDBNull(dv.Item(i)("o1")), 0, dv.Item(i)("o1"))
                ro2 = ro2 + IIf(IsDBNull(dv.Item(i)("o2")), 0, dv.Item(i)("o2"))
                rp1 = rp1 + IIf(IsDBNull(dv.Item(i)("p1")), 0, dv.Item(i)("p1"))
                rp2 = rp2 + IIf(IsDBNull(dv.Item(i)("p2")), 0, dv.Item(i)("p2"))
            End If
        Next i
        '---------------------------------------------------------------------------------------------------
        'В суммы основных начислений добавление суммы Предыдущих
        dv.RowFilter = "Gl=10"
        For i = 0 To dv.Count - 1
            ' In this pass the kn 21 row is both the subtotal and the point where the chapter's
            ' charges join the totals.
            If dv.Item(i)("kn") = 21 Then
                dv.Item(i).BeginEdit()
                dv.Item(i)("s1") = rs1
                dv.Item(i)("s2") = rs2
                dv.Item(i)("o1") = ro1
                dv.Item(i)("o2") = ro2
                dv.Item(i)("p1") = rp1
                dv.Item(i)("p2") = rp2
                dv.Item(i).EndEdit()

                is1 = rs1 + is1
                is2 = rs2 + is2
                io1 = ro1 + io1
                io2 = ro2 + io2
                ip1 = rp1 + ip1
                ip2 = rp2 + ip2
                'Обновили основные начисления
                'обновили показатели итог по предыдущим
                rs1 = 0
                rs2 = 0
                ro1 = 0
                ro2 = 0
                rp1 = 0
                rp2 = 0
            ElseIf dv.Item(i)("kn") > 0 Then
                ' Each chapter 10 charge is pr percent of construction, equipment and other costs
                ' together; for example, pr 2 on 1 500 000 gives 30 000. rp1 and rp2 add up the rows
                ' for the subtotal, as in the other chapters.
                dv.Item(i).BeginEdit()
                dv.Item(i)("p1") = dv.Item(i)("pr") * (is1 + io1 + ip1) / 100
                dv.Item(i)("p2") = dv.Item(i)("pr") * (is2 + io2 + ip2) / 100
                dv.Item(i).EndEdit()
                rp1 = rp1 + dv.Item(i)("p1")
                rp2 = rp2 + dv.Item(i)("p2")
            End If
        Next i
        'Итоговая сумма (Глава 12 Рекламирование проекта: Итоговые начисления)
        dv.RowFilter = "Gl=12 and kn=22"
        dv.Item(0).BeginEdit()
        dv.Item(0)("s1") = is1
        dv.Item(0)("s2") = is2
        dv.Item(0)("o1") = io1
        dv.Item(0)("o2") = io2
        dv.Item(0)("p1") = ip1
        dv.Item(0)("p2") = ip2

        dv.Item(0).EndEdit()
        'Проверка остальных строк
        dv.RowFilter = "Gl>12"
        For i = 0 To dv.Count - 1
            If dv.Item(i)("kn") = 21 Then
                'Проверка Предыдущие(лишние данные до смены номера раздела)
                dv.Item(i).BeginEdit()
                dv.Item(i)("s1") = rs1
                dv.Item(i)("s2") = rs2
                dv.Item(i)("o1") = ro1
                dv.Item(i)("o2") = ro2
                dv.Item(i)("p1") = rp1
                dv.Item(i)("p2") = rp2
                dv.Item(i).EndEdit()
            ElseIf dv.Item(i)("kn") = 22 Then
                'Проверка Предыдущие + основные пункты
                'Основное: Сменился номер раздела, новая строка "итого"
                is1 = rs1 + is1
                is2 = rs2 + is2
                io1 = ro1 + io1
                io2 = ro2 + io2
                ip1 = rp1 + ip1
                ip2 = rp2 + ip2
                'Обновили основные начисления
                'обновили показатели итог по предыдущим
                rs1 = 0
                rs2 = 0
                ro1 = 0
                ro2 = 0
                rp1 = 0
                rp2 = 0
                'Обновили итоговая строка(нового номера раздела)
                dv.Item(i).BeginEdit()
                dv.Item(i)("s1") = is1
                dv.Item(i)("s2") = is2
                dv.Item(i)("o1") = io1
                dv.Item(i)("o2") = io2
                dv.Item(i)("p1") = ip1
                dv.Item(i)("p2") = ip2
                dv.Item(i).EndEdit()
            ElseIf dv.Item(i)("kn") > 0 Then
                ' A chapter 14 charge replaces rp1 and rp2 instead of adding to them, so only the
                ' last such row reaches the next subtotal; pr 3 on totals of 2 000 000 gives 60
                ' 000.
                If dv.Item(i)("Gl") = 14 Then
                    rp1 = dv.Item(i)("pr") * (is1 + io1 + ip1) / 100
                    rp2 = dv.Item(i)("pr") * (is2 + io2 + ip2) / 100
                    dv.Item(i).BeginEdit()
                    dv.Item(i)("p1") = rp1
                    dv.Item(i)("p2") = rp2
                    dv.Item(i).EndEdit()
                Else
                    'Проверка Предыдущие(Поиск в накопл. итоге через "окно")
                    'Дополнительно СМР,прочие(не нач.затраты!)
                    If dv.Item(i)("pr") <> 0 Then
                        ' Chapter 13 applies pr to each column separately: pr 5 on io1 400 000
                        ' gives o1 20 000.
                        If dv.Item(i)("Gl") = 13 Then
                            dv.Item(i).BeginEdit()
                            dv.Item(i)("s1") = dv.Item(i)("pr") * is1 / 100
                            dv.Item(i)("s2") = dv.Item(i)("pr") * is2 / 100
                            dv.Item(i)("o1") = dv.Item(i)("pr") * io1 / 100
                            dv.Item(i)("o2") = dv.Item(i)("pr") * io2 / 100
                            dv.Item(i)("p1") = dv.Item(i)("pr") * ip1 / 100
                            dv.Item(i)("p2") = dv.Item(i)("pr") * ip2 / 100
                            dv.Item(i).EndEdit()
                        End If
                    End If
                    'Обновили Предыдущие: накопление
                    rs1 = rs1 + IIf(IsDBNull(dv.Item(i)("s1")), 0, dv.Item(i)("s1"))
                    rs2 = rs2 + IIf(IsDBNull(dv.Item(i)("s2")), 0, dv.Item(i)("s2"))
                    ro1 = ro1 + IIf(IsDBNull(dv.Item(i)("o1")), 0, dv.Item(i)("o1"))
                    ro2 = ro2 + IIf(IsDBNull(dv.Item(i)("o2")), 0, dv.Item(i)("o2"))
                    rp1 = rp1 + IIf(IsDBNull(dv.Item(i)("p1")), 0, dv.Item(i)("p1"))
                    rp2 = rp2 + IIf(IsDBNull(dv.Item(i)("p2")), 0, dv.Item(i)("p2"))
                End If
            End If
        Next i

        ' Only the local view is affected; the grid's own view was never filtered.
        dv.RowFilter = ""
        dgDop.Invalidate()
        If Not udal Then dgDop.CurrentCell = dgDop.Item(colref, rowref)

        ' The final figure is the sum of the three "2" totals times the coefficient in TKf,
        ' rounded to whole units; for example, 1 000 000 at 1.25 shows 1 250 000.
        TIt.Text = FormatNumber(CLng((is2 + io2 + ip2) * CSng(TKf.Text)), 0, , , TriState.True)
    End Sub

    Private Sub frmSvod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim r As DataRow
        Dim mdt1 As Date
        ' Both ends start at et_date, so the allowed range always contains it; the loop then
        ' widens it to the earliest and latest coefficient months.
        Dim mdt2 As Date = et_date
        mdt1 = et_date
        dv = New DataView(frmM.mdsSm.Tables("dn"))
        dv.Sort = "Gl,kn"

        For Each r In frmM.mdsSpr.Tables("SprKoef").Rows
            mdt1 = IIf(mdt1 < Date.Parse(CStr(r("mes")), ci), mdt1, Date.Parse(CStr(r("mes")), ci))
            mdt2 = IIf(mdt2 > Date.Parse(CStr(r("mes")), ci), mdt2, Date.Parse(CStr(r("mes")), ci))
        Next
        DT1R.MinDate = mdt1
        DT2R.MinDate = mdt1
        DT1R.MaxDate = mdt2
        DT2R.MaxDate = mdt2

        n.Width = dgDop.Width - 700

        ' Setting these values raises ValueChanged, but DataSource is still Nothing, so both
        ' handlers exit before AvgInd; binding comes after.
        DT1R.Value = frmM.mdsSm.Tables("Str").Rows(0)("SS")
        DT2R.Value = frmM.mdsSm.Tables("Str").Rows(0)("FS")
        TKf.Text = frmM.mdsSm.Tables("Str").Rows(0)("i")

        dgDop.DataSource = dv
        ' The grid has only just been bound, so StrItog runs without moving the current cell.
        udal = True
        StrItog()
        udal = False
    End Sub

    Private Sub DT1R_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT1R.ValueChanged
        If dgDop.DataSource Is Nothing Then Exit Sub
        ' The end is moved up to the start, passed as year-month text; the same happens the other
        ' way in DT2R_ValueChanged.
        If DT1R.Value > DT2R.Value Then
            DT2R.Value = DT1R.Value.ToString("Y", ci)
        End If
        AvgInd()
    End Sub

    Private Sub DT2R_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT2R.ValueChanged
        If dgDop.DataSource Is Nothing Then Exit Sub
        If DT2R.Value < DT1R.Value Then
            DT1R.Value = DT2R.Value.ToString("Y", ci)
        End If
        AvgInd()
    End Sub
    ''' <summary>
    ''' Sets the coefficient to the average of the monthly coefficients for the start and end
    ''' months, stores both months and the result in the "Str" row, then recalculates.
    ''' </summary>
    Private Sub AvgInd()
        Dim r As DataRow
        Dim dv As DataView
        Dim k1, k2 As Single
        k1 = 1 : k2 = 1
        For Each r In frmM.mdsSpr.Tables("SprKoef").Rows
            ' A month with no row keeps a coefficient of 1; if several rows match, the last one
            ' wins.
            If Date.Parse(CStr(r("mes")), ci).Year = DT1R.Value.Year And _
                Date.Parse(CStr(r("mes")), ci).Month = DT1R.Value.Month Then k1 = r("koef")
            If Date.Parse(CStr(r("mes")), ci).Year = DT2R.Value.Year And _
                Date.Parse(CStr(r("mes")), ci).Month = DT2R.Value.Month Then k2 = r("koef")
        Next
        dv = New DataView(frmM.mdsSm.Tables("Str"))
        dv(0).BeginEdit()
        dv(0)("SS") = DT1R.Value.ToString("Y", ci)
        dv(0)("FS") = DT2R.Value.ToString("Y", ci)
        ' For example, 1.2 and 1.25 give 1.225; the rounding keeps three decimals.
        dv(0)("i") = Math.Round((k1 + k2) / 2, 3)
        dv(0).EndEdit()
        TKf.Text = dv(0)("i")
        StrItog()
    End Sub
    ''' <summary>
    ''' Blocks edits that StrItog would overwrite or that the row kind does not allow.
    ''' </summary>
    Private Sub dgDop_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgDop.CellBeginEdit
        Dim kn As Byte
        'Проверка: СМР,Оборуд.не редактируется при пренебрежении в главах 8,9
        If e.ColumnIndex > 4 Then
            kn = dgDop.Rows(e.RowIndex).Cells("kn").Value
            If kn = 0 Or kn > 20 Then
                e.Cancel = True
            ElseIf dgDop.Rows(e.RowIndex).Cells("pr").Value > 0 Then
                e.Cancel = True
            ElseIf dgDop.Rows(e.RowIndex).Cells("pr").Value = 0 And e.ColumnIndex = 5 Then
                e.Cancel = True
            ElseIf dgDop.Rows(e.RowIndex).Cells("Gl").Value = 8 Then
                If e.ColumnIndex > 7 Then
                    e.Cancel = True
                End If
            End If
        ElseIf e.ColumnIndex < 5 Then
            kn = dgDop.Rows(e.RowIndex).Cells("kn").Value
            'Проверка: в строках начислений, резерв + главы 8,9-  редактируются только % затрат
            If kn = 0 Or kn > 20 Then
                e.Cancel = True
            ElseIf dgDop.Rows(e.RowIndex).Cells("k").Value > 0 Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dgDop_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
    Handles dgDop.CellFormatting
        ' The late-bound sender is dgDop; nothing is styled while the current row is missing or is
        ' the new-row placeholder.
        If sender.currentrow Is Nothing Then Exit Sub
        If e.RowIndex < 0 Or sender.currentrow.isnewrow Then Exit Sub
        Dim kn
        Dim sFont As System.Drawing.Font
        ' Headings are bold only in the first five columns; subtotals are beige and totals are
        ' bold in every column.
        If e.ColumnIndex < 5 Then
            kn = dgDop.Rows(e.RowIndex).Cells("kn").Value
            If IsDBNull(kn) Then Exit Sub
            If kn = 0 Then
                sFont = e.CellStyle.Font
                e.CellStyle.Font = New Font(sFont.Name, sFont.Size, System.Drawing.FontStyle.Bold)
            ElseIf kn = 21 Then
                e.CellStyle.BackColor = Color.Beige
            ElseIf kn = 22 Then
                sFont = e.CellStyle.Font
                e.CellStyle.Font = New Font(sFont.Name, sFont.Size, System.Drawing.FontStyle.Bold)
            Else
                e.CellStyle.BackColor = Color.White
            End If
        Else
            kn = dgDop.Rows(e.RowIndex).Cells("kn").Value
            If IsDBNull(kn) Then Exit Sub
            If kn = 21 Then
                e.CellStyle.BackColor = Color.Beige
            ElseIf kn = 22 Then
                sFont = e.CellStyle.Font
                e.CellStyle.Font = New Font(sFont.Name, sFont.Size, System.Drawing.FontStyle.Bold)
            Else
                If kn <> 0 Then
                    e.CellStyle.BackColor = Color.White
                End If
            End If
        End If
    End Sub



    Private Sub dgDop_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDop.Resize
        '(Минус куча мелких столбцов: вторая часть/всего без старой цены/ширина столбца N
        n.Width = dgDop.Width - 700
    End Sub
    Private Sub MSpr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSpr.Click
        ' Chapters 12 and 14 take no charges from the coefficient list.
        reg = dgDop.Item("Gl", dgDop.CurrentRow.Index).Value
        If reg <> 14 And reg <> 12 Then
            Go_Spr(2)
        End If
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Close()
    End Sub
    Private Sub MPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MPrint.Click
        Me.Cursor = Cursors.WaitCursor
        PrintSm(frmM.mdsSm, "")
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAdd.Click, BtnAdd.Click
        ' Blank rows can't be added to chapters 10, 12 or 14.
        reg = dgDop.Item("Gl", dgDop.CurrentRow.Index).Value
        If reg <> 14 And reg <> 12 And reg <> 10 Then
            Go_Spr(1)
        End If
    End Sub

    Private Sub MDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDel.Click, BtnDel.Click
        Dim rDel As DataGridViewRow
        rDel = dgDop.CurrentRow
        ' Only charge rows (kn 1 to 20) outside chapters 12 and 14 can be deleted, and the default
        ' answer is No.
        If rDel.Cells("kn").Value > 0 And rDel.Cells("kn").Value < 21 And rDel.Cells("Gl").Value <> 12 And rDel.Cells("Gl").Value <> 14 Then
            If MessageBox.Show("Удалить текущую строку начислений?", "Удаление", MessageBoxButtons.YesNo, _
                                                  MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' Mono's Rows.Remove leaves the bound row in the data; .NET deletes it
                CType(rDel.DataBoundItem, DataRowView).Delete()
                ' The deleted row's old index may now be past the end, so the current cell is not
                ' restored.
                udal = True
                StrItog()
                udal = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' With 1, inserts one blank row after the current row of chapter reg; with 2, appends rows
    ''' chosen in frmAddKf and prices them.
    ''' </summary>
    Private Sub Go_Spr(ByVal treg As Byte)
        Dim r As DataRowView
        Dim curi As Integer

        If treg = 1 Then
            Dim i As Integer
            Dim maxkn As Integer 'номер kn после действия
            Dim dv2 As DataView
            dv2 = dgDop.DataSource

            If dgDop.CurrentRow.Index <> -1 Then
                curi = dgDop.CurrentRow.Index
                maxkn = dgDop.Item("kn", dgDop.CurrentRow.Index).Value 'номер kn до операции
            Else
                curi = -1
            End If
            'определяем новый номер kn после действия
            If maxkn > 20 Then 'Новая строка Сметного расчета(без номера kn) 
                ' From a subtotal or total row, the new row goes after the chapter's highest
                ' charge number; the count starts at 1, so the first new number is at least 2.
                maxkn = 1
                dv2.RowFilter = "kn<21 and Gl=" & reg
                For i = 0 To dv2.Count - 1
                    If maxkn < dv2.Item(i)("kn") Then maxkn = dv2.Item(i)("kn")
                Next
                dv2.RowFilter = ""
            Else
                If maxkn = 0 Then maxkn = 1
                dv2.RowFilter = "kn<21 and Gl=" & reg
                '-------------Новый алгоритм-----------------
                'отсутствующие номера
                Dim nnn() As Short
                Dim q As Short = 0 'предыдущий отсутствующий номер
                Dim ii As Integer = 0 'точка начала проверки
                ' nnn(i) is the running count of unused numbers below row i's kn.
                ReDim nnn(dv2.Count)
                For i = 0 To dv2.Count - 1
                    ' Trace for charges 1, 2, 4, 5 with the current row at 1: nnn is 0, 0, 1, and
                    ' the scan stops at kn 4 with ii at 1.
                    nnn(i) = dv2.Item(i)("kn") - ii - 1 + q
                    ii = dv2.Item(i)("kn")
                    q = nnn(i)
                    If q >= 1 Then
                        ' Rows at and after the first gap keep their numbers, because the gap
                        ' absorbs the shift.
                        ii = i - 1
                        GoTo prov
                    End If
                Next
                ii = dv2.Count - 1
prov:
                ' Working from the highest index down, each kn only grows, so the rows still to
                ' visit keep their places in the kn-sorted view. In the trace, kn 2 becomes 3, and
                ' 1, 3, 4, 5 leave 2 free.
                For i = ii To 0 Step -1
                    If dv2.Item(i)("kn") > maxkn Then
                        dv2.Item(i).BeginEdit()
                        dv2.Item(i)("kn") = dv2.Item(i)("kn") + 1 - nnn(i)
                        dv2.Item(i).EndEdit()
                    End If
                Next
                dv2.RowFilter = ""
            End If
            ' The new row takes the number right after the current row.
            maxkn = maxkn + 1
            'Новая строка (программно)
            r = dv2.AddNew
            r.BeginEdit()
            r("Gl") = reg
            r("kn") = maxkn
            r("k") = 0
            ' A placeholder number and name for the user to overwrite.
            r("nom") = "№ ..."
            r("n") = "Сметный расчет"
            r("pr") = 0
            r.EndEdit()
            ' Mono's DataView reports a committed new row as added twice and its grid shows a blank row: rebind
            CType(dgDop.BindingContext(dv2), CurrencyManager).Refresh()
            ' Selects column 4 of the row after the one that was current.
            dgDop.CurrentCell = dgDop.Item(4, curi + 1)
        Else
            Dim i As Integer
            Dim maxkn As Short 'номер kn после действия
            Dim r1 As DataRowView
            Dim dv2 As DataView
            Dim dv3 As DataView
            Dim frm As New frmAddKf
            Dim tval As Object
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                dv3 = frm.ResultValue
                ' Only result rows whose v column is '0' are added.
                dv3.RowFilter = "v='0'"
                If dv3.Count = 0 Then Exit Sub
                ' This filters the grid's own view while the highest charge number is found.
                dv.RowFilter = "kn<21 and Gl=" & reg
                For i = 0 To dv.Count - 1
                    If maxkn < dv.Item(i)("kn") Then maxkn = dv.Item(i)("kn")
                Next
                dv.RowFilter = ""
                ' Each picked row gets the next number in turn.
                maxkn = maxkn + 1
                For i = 0 To dv3.Count - 1
                    r1 = dv.AddNew
                    r1("Gl") = reg
                    r1("kn") = maxkn
                    maxkn = maxkn + 1
                    r1("k") = dv3.Item(i)("Kod")
                    r1("n") = dv3.Item(i)("Naim")
                    r1("pr") = dv3.Item(i)("Pr")
                    If dv3.Item(i)("Pr") <> 0 Then
                        If reg = 8 Then
                            ' For example, Pr 1.5 on a construction base of 2 000 000 gives 30
                            ' 000.
                            r1("s1") = CLng(dv3.Item(i)("Pr") / 100 * CLng(frmM.StSMR1.Text))
                            r1("s2") = CLng(dv3.Item(i)("Pr") / 100 * CLng(frmM.StSMR2.Text))
                        ElseIf reg = 9 Then
                            'про СМР уже: старые СМР
                            r1("p1") = CLng(dv3.Item(i)("Pr") / 100 * CLng(frmM.StSMR1.Text))
                            r1("p2") = CLng(dv3.Item(i)("Pr") / 100 * CLng(frmM.StSMR2.Text))
                        ElseIf reg = 10 Then
                            ' Chapter 10 charges take Pr percent of chapter 9's total plus chapter
                            ' 12's subtotal, all three columns together.
                            dv2 = New DataView(dgDop.datasource.table) 'отдельная таблица для пересчета
                            dv2.RowFilter = "gl=9 and kn=22"
                            is1 = dv2.Item(0)("s1")
                            is2 = dv2.Item(0)("s2")
                            io1 = dv2.Item(0)("o1")
                            io2 = dv2.Item(0)("o2")
                            ip1 = dv2.Item(0)("p1")
                            ip2 = dv2.Item(0)("p2")
                            dv2.RowFilter = "gl=12 and kn=21"
                            tval = dv2.Item(0)("s1")
                            is1 = is1 + IIf(tval.ToString <> "", CLng(tval), 0)
                            tval = dv2.Item(0)("s2")
                            is2 = is2 + IIf(tval.ToString <> "", CLng(tval), 0)
                            tval = dv2.Item(0)("o1")
                            io1 = io1 + IIf(tval.ToString <> "", CLng(tval), 0)
                            tval = dv2.Item(0)("o2")
                            io2 = io2 + IIf(tval.ToString <> "", CLng(tval), 0)
                            tval = dv2.Item(0)("p1")
                            ip1 = ip1 + IIf(tval.ToString <> "", CLng(tval), 0)
                            tval = dv2.Item(0)("p2")
                            ip2 = ip2 + IIf(tval.ToString <> "", CLng(tval), 0)
                            dv2.RowFilter = ""

                            r1("p1") = CLng(dv3.Item(i)("Pr") / 100 * (is1 + ip1 + io1))
                            r1("p2") = CLng(dv3.Item(i)("Pr") / 100 * (is2 + ip2 + io2))
                        ElseIf reg = 13 Then
                            ' Chapter 13 charges take Pr percent of each column of chapter 12's
                            ' total.
                            dv2 = New DataView(dgDop.datasource.table) 'отдельная таблица для пересчета
                            dv2.RowFilter = "gl=12 and kn=22"
                            is1 = dv2.Item(0)("s1")
                            is2 = dv2.Item(0)("s2")
                            io1 = dv2.Item(0)("o1")
                            io2 = dv2.Item(0)("o2")
                            ip1 = dv2.Item(0)("p1")
                            ip2 = dv2.Item(0)("p2")
                            dv2.RowFilter = ""

                            r1("s1") = CLng(dv3.Item(i)("Pr") / 100 * is1)
                            r1("s2") = CLng(dv3.Item(i)("Pr") / 100 * is2)
                            r1("o1") = CLng(dv3.Item(i)("Pr") / 100 * io1)
                            r1("o2") = CLng(dv3.Item(i)("Pr") / 100 * io2)
                            r1("p1") = CLng(dv3.Item(i)("Pr") / 100 * ip1)
                            r1("p2") = CLng(dv3.Item(i)("Pr") / 100 * ip2)
                        End If
                    End If
                    ' Commits the row that AddNew left open for editing.
                    r1.EndEdit()
                Next
                ' StrItog then reprices every charge and subtotal, including the rows just added.
                StrItog()
            End If
            frm.Close()
        End If
    End Sub

    Private Sub dgDop_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDop.CellEndEdit
        ' Only amount columns trigger a recalculation.
        If e.ColumnIndex > 4 Then
            StrItog()
        End If
    End Sub

    ' Mono's Esc (CancelEdit) takes away the edit box that has the focus and focuses nothing, nor does a click then; .NET's grid keeps the focus
    Private Sub dgDop_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles dgDop.ControlRemoved
        If ActiveControl Is e.Control Then dgDop.Focus()
    End Sub

    Private Sub dgDop_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgDop.DataError
        ' The message lists digits and the comma decimal separator as the accepted characters.
        If e.Exception IsNot Nothing Then
            MessageBox.Show("Значение неверно." & vbCrLf & "Допускается использование символов '0123456789,'", "Ошибка!", _
             MessageBoxButtons.OK, _
             MessageBoxIcon.Error)
        End If
    End Sub

End Class
