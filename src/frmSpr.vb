' A dialog that edits one of six reference lists in a single grid, chosen by modPublicVar.tip, and
' writes that list back to its XML file when the form closes. Load builds a grid table style for
' each list. LoadData then reads the shared schema and the one file, and binds a DataView of the
' matching table; the grid picks the style whose MappingName equals that table's name. Row 0 of
' table 4 holds a counter: Position_Changed uses it to number new rows and soxr stores it back.
' Closing ends pending edits and calls soxr only when the table has changes.
Imports System.Data
Imports System.Globalization

Public Class frmSpr
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The grid is placed and styled in code during Load rather than by the designer.
    ''' </summary>
    Friend WithEvents dg As WindowsApplication2.CustDataGrid = New WindowsApplication2.CustDataGrid
    ''' <summary>
    ''' Holds every table defined by dsSpr.xsd, but only the table for the current tip gets rows
    ''' from a file.
    ''' </summary>
    Dim dsSpr As DataSet = New DataSet()
    ''' <summary>
    ''' View over the table for the current tip; it stays Nothing if LoadData fails before choosing
    ''' a table, and Closing checks for that.
    ''' </summary>
    Dim mdv As DataView
    ''' <summary>
    ''' Snapshot of pending changes taken in Closing; a non-Nothing value means there is something
    ''' to save.
    ''' </summary>
    Dim xDt As DataTable
    ''' <summary>
    ''' Last code handed out, read from column "i" of row 0 in table 4, raised once per new row, and
    ''' written back in soxr.
    ''' </summary>
    Dim uniq As Integer
    ''' <summary>
    ''' Binding manager for the grid's view, used to react to row moves and to end the current row
    ''' edit on close.
    ''' </summary>
    Dim cm As CurrencyManager
    ''' <summary>
    ''' Month names are both written and parsed with this one culture, so text produced for a new
    ''' month parses back on later reads.
    ''' </summary>
    Dim ci As New CultureInfo("ru-RU")

    Private Sub frmSpr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The grid is anchored to all four edges, so resizing the form resizes the grid and raises
        ' the SizeChanged handler that refits the name column.
        dg.Location = New Point(8, 8)
        dg.Size = New Size(460, 310)
        dg.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dg.CaptionVisible = False
        Me.Controls.Add(dg)

        Dim gridTableStyle As New DataGridTableStyle
        Dim gridCol As DataGridTextBoxColumn

        gridTableStyle.BackColor = Color.Beige
        ' Must equal the bound table's name: the grid applies the style whose MappingName matches
        ' the list name of its DataView.
        gridTableStyle.MappingName = "SprVrem"
        gridCol = New DataGridTextBoxColumn
        '---------------------------------------------------------------------------------
        gridCol.MappingName = "Kod"
        ' Zero width hides Kod but keeps it as column 0, which Position_Changed fills with the
        ' next code.
        gridCol.Width = 0
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "Наименование"
        gridCol.MappingName = "Naim"
        gridCol.NullText = "<пусто>"
        gridCol.Width = 350
        gridCol.TextBox.ScrollBars = ScrollBars.Vertical
        ' Multiline with word wrap lets long names show within the 28-pixel preferred row height.
        gridCol.TextBox.Multiline = True
        gridCol.TextBox.WordWrap = True
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "%"
        gridCol.MappingName = "Pr"
        gridCol.NullText = "0,00"
        gridCol.Width = 50
        ' Every numeric column, including the coefficient column below, shares kol_Validating.
        AddHandler gridCol.TextBox.Validating, AddressOf kol_Validating
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridTableStyle.PreferredRowHeight = 28
        dg.TableStyles.Add(gridTableStyle)
        '---------------------------------------------------------------------------------
        gridTableStyle = New DataGridTableStyle
        gridTableStyle.BackColor = Color.LightGoldenrodYellow
        gridTableStyle.MappingName = "SprDop"
        gridCol = New DataGridTextBoxColumn
        '---------------------------------------------------------------------------------
        gridCol.MappingName = "Kod"
        gridCol.Width = 0
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "Наименование"
        gridCol.MappingName = "Naim"
        gridCol.NullText = "<пусто>"
        gridCol.Width = 350
        gridCol.TextBox.Multiline = True
        gridCol.TextBox.WordWrap = True
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "%"
        gridCol.MappingName = "Pr"
        gridCol.NullText = "0,00"
        gridCol.Width = 50
        AddHandler gridCol.TextBox.Validating, AddressOf kol_Validating
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridTableStyle.PreferredRowHeight = 28
        dg.TableStyles.Add(gridTableStyle)
        '----------------------------------------------------------------
        gridTableStyle = New DataGridTableStyle
        gridTableStyle.BackColor = Color.Ivory
        gridTableStyle.MappingName = "SprRezerv"
        gridCol = New DataGridTextBoxColumn
        '---------------------------------------------------------------------------------
        gridCol.MappingName = "Kod"
        gridCol.Width = 0
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "Наименование"
        gridCol.MappingName = "Naim"
        gridCol.NullText = "<пусто>"
        gridCol.Width = 350
        gridCol.TextBox.Multiline = True
        gridCol.TextBox.WordWrap = True
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "%"
        gridCol.MappingName = "Pr"
        gridCol.NullText = "0,00"
        gridCol.Width = 50
        AddHandler gridCol.TextBox.Validating, AddressOf kol_Validating
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridTableStyle.PreferredRowHeight = 28
        dg.TableStyles.Add(gridTableStyle)
        '---------------------------------------------------------------------------------
        gridTableStyle = New DataGridTableStyle
        gridTableStyle.BackColor = Color.Beige
        gridTableStyle.MappingName = "SprKf"
        gridCol = New DataGridTextBoxColumn
        '---------------------------------------------------------------------------------
        gridCol.MappingName = "NomerKf"
        gridCol.Width = 0
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "Наименование"
        gridCol.MappingName = "NaimKf"
        gridCol.NullText = "<пусто>"
        gridCol.Width = 350
        gridCol.TextBox.ScrollBars = ScrollBars.Vertical
        gridCol.TextBox.Multiline = True
        gridCol.TextBox.WordWrap = True
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "%"
        gridCol.MappingName = "KfPr"
        gridCol.NullText = "0,00"
        gridCol.Width = 50
        AddHandler gridCol.TextBox.Validating, AddressOf kol_Validating
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridTableStyle.PreferredRowHeight = 28
        dg.TableStyles.Add(gridTableStyle)
        '----------------------------------------------------------------
        gridTableStyle = New DataGridTableStyle
        gridTableStyle.BackColor = Color.FloralWhite
        gridTableStyle.MappingName = "SprKoef"
        gridCol = New DataGridTextBoxColumn
        '---------------------------------------------------------------------------------
        gridCol.HeaderText = "Месяц"
        gridCol.MappingName = "mes"
        gridCol.NullText = "————>"
        ' Months are never typed; Position_Changed fills them in for new rows.
        gridCol.ReadOnly = True
        gridCol.Width = 160
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.Alignment = HorizontalAlignment.Center
        gridCol.HeaderText = "Коэффициент"
        gridCol.MappingName = "koef"
        gridCol.NullText = "1.0"
        gridCol.Width = 90
        AddHandler gridCol.TextBox.Validating, AddressOf kol_Validating
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        dg.TableStyles.Add(gridTableStyle)
        '---------------------------------------------------------------------------------
        gridTableStyle = New DataGridTableStyle
        gridTableStyle.BackColor = Color.LightGoldenrodYellow
        gridTableStyle.MappingName = "SprDir"
        gridCol = New DataGridTextBoxColumn
        '---------------------------------------------------------------------------------
        gridCol.MappingName = "Kod"
        gridCol.Width = 0
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "Наименование"
        gridCol.MappingName = "Naim"
        gridCol.NullText = "<пусто>"
        gridCol.Width = 350
        gridCol.TextBox.Multiline = True
        gridCol.TextBox.WordWrap = True
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridCol = New DataGridTextBoxColumn
        gridCol.HeaderText = "%"
        gridCol.MappingName = "Pr"
        gridCol.NullText = "0,00"
        gridCol.Width = 50
        AddHandler gridCol.TextBox.Validating, AddressOf kol_Validating
        gridTableStyle.GridColumnStyles.Add(gridCol)
        '---------------------------------------------------------------------------------
        gridTableStyle.PreferredRowHeight = 28
        dg.TableStyles.Add(gridTableStyle)

        ' NaimWidth runs after binding because the size changes made earlier in Load happen while
        ' DataSource is still Nothing and are skipped by the handler.
        LoadData()
        NaimWidth()
    End Sub

    Private Sub LoadData()
        Try
            ' The schema fixes the order of the tables, and both the counter lookup and the table
            ' choice below rely on that order.
            dsSpr.Clear()
            dsSpr.ReadXmlSchema(modPublicVar.sPath & "\dsSpr.xsd")

            '---------------------------------------------------------------------------------------
            If modPublicVar.tip = 1 Then
                ' Only the chosen list's file is read, so the other tables remain empty.
                modPublicVar.ReadXmlFile(dsSpr, modPublicVar.sPath & "\SprVrem.x")
                Me.Text = " Временные здания и сооружения"
            ElseIf modPublicVar.tip = 2 Then
                modPublicVar.ReadXmlFile(dsSpr, modPublicVar.sPath & "\SprDop.x")
                Me.Text = " Прочие работы и затраты"
            ElseIf modPublicVar.tip = 3 Then
                modPublicVar.ReadXmlFile(dsSpr, modPublicVar.sPath & "\SprRezerv.x")
                Me.Text = " Дополнительные начисления"
            ElseIf modPublicVar.tip = 4 Then
                modPublicVar.ReadXmlFile(dsSpr, modPublicVar.sPath & "\SprKf.x")
                Me.Text = " Проценты к стоимости объекта"
            ElseIf modPublicVar.tip = 5 Then
                modPublicVar.ReadXmlFile(dsSpr, modPublicVar.sPath & "\SprKoef.x")
                Me.Text = " Прогнозные коэффициенты инфляции"
                ' The list for tip 5 has only the month (160) and coefficient (90) columns, so the
                ' form is narrowed.
                Me.Width = 330
            ElseIf modPublicVar.tip = 6 Then
                modPublicVar.ReadXmlFile(dsSpr, modPublicVar.sPath & "\SprDir.x")
                Me.Text = " Содержание дирекции (технадзор)"
            End If
            '---------------------------------------------------------------------------------------
            If modPublicVar.tip = 1 Then
                ' Tips 1 to 4 map to tables 0 to 3, and tips 5 and 6 to tables 5 and 6; table 4 is
                ' skipped because it holds the counter.
                mdv = New DataView(dsSpr.Tables(0))
            ElseIf modPublicVar.tip = 2 Then
                mdv = New DataView(dsSpr.Tables(1))
            ElseIf modPublicVar.tip = 3 Then
                mdv = New DataView(dsSpr.Tables(2))
            ElseIf modPublicVar.tip = 4 Then
                mdv = New DataView(dsSpr.Tables(3))
            ElseIf modPublicVar.tip = 5 Then
                mdv = New DataView(dsSpr.Tables(5))
            ElseIf modPublicVar.tip = 6 Then
                mdv = New DataView(dsSpr.Tables(6))
            End If
            '---------------------------------------------------------------------------------------
            uniq = dsSpr.Tables(4).Rows(0)("i")
            dg.DataSource = mdv
            '----------------------------------------------------------------
            cm = CType(Me.BindingContext(dg.DataSource), CurrencyManager)
            AddHandler cm.PositionChanged, AddressOf Position_Changed
            '-----------------------------------------------------------
        Catch ex As Exception
            ' Any failure (missing schema, missing file, missing counter row) ends here with a
            ' message, and the form opens without saving anything later if mdv is still Nothing.
            MessageBox.Show("Произошла ошибка." & vbLf & "Данные отсутствуют.", "Подключение к данным", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub frmSpr_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim i As Integer

        ' Nothing was loaded, so there is nothing to end or save.
        If mdv Is Nothing Then Exit Sub

        If mdv.Count > 0 Then
            ' Ends the cell edit so a value still in the text box reaches the row before
            ' GetChanges. Skipped on an empty view, where CurrentRowIndex is -1.
            ' Mono dereferences the column (.NET ignores it and ends the cell being edited): pass the current one.
            dg.EndEdit(dg.TableStyles(mdv.Table.TableName).GridColumnStyles(dg.CurrentCell.ColumnNumber), dg.CurrentRowIndex, False)
            i = dg.CurrentRowIndex
            dg.CurrentRowIndex = i
            ' .NET ends the row's edit on setting the same row; Mono's grid does not. A new row nothing was typed into stays out,
            ' as a click elsewhere drops it (Mono's grid dropped it on leaving, then adds it again on setting the same row).
            If Not CType(cm.Current, DataRowView).IsNew Then cm.EndCurrentEdit()
        End If

        ' GetChanges returns Nothing when no row was added, changed or deleted, so an untouched
        ' list is not rewritten.
        xDt = mdv.Table.GetChanges

        If Not xDt Is Nothing Then
            Try

                ' soxr already reports its own errors; this empty Catch only lets the form finish
                ' closing.
                Me.soxr()

            Catch

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of the current row, but acts only when the new current row is the
    ''' pending new row.
    ''' </summary>
    Private Sub Position_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mCM As CurrencyManager = CType(sender, CurrencyManager)
        Dim row As DataRowView = CType(mCM.Current, DataRowView)
        '------------------------------------------------------------------------
        If modPublicVar.tip <> 5 Then
            If row.IsNew Then
                ' With a stored counter of 41, the first new row gets 42 and the counter stays 42.
                ' Codes only grow, and a new row left empty still uses up a number.
                uniq += 1
                dg.Item(dg.CurrentRowIndex, 0) = uniq
            End If
        Else
            If row.IsNew Then
                ' dat starts at the Date default of year 1, so any parsed month is later; with no
                ' rows at all the new row gets February of year 1.
                Dim dat As Date

                ' The pending new row is not yet part of Rows, so only existing months are
                ' compared.
                For Each Myr As DataRow In dsSpr.Tables("SprKoef").Rows

                    ' IIf evaluates both arguments, so each mes is parsed twice per row; the later
                    ' of the two dates is kept, and a row whose mes cannot be parsed throws here.
                    dat = IIf(dat > Date.Parse(Myr.Item("mes"), ci), dat, Date.Parse(Myr.Item("mes"), ci))
                Next

                ' One month past the latest: a latest month of December gives January of the next
                ' year.
                dat = dat.AddMonths(1)
                dg.Item(dg.CurrentRowIndex, 0) = dat.ToString("y", ci)
            End If
        End If
    End Sub
    Private Sub kol_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim tb As TextBox = CType(sender, TextBox)
        ' Mono also validates the editors of cells never typed in when a form closes; .NET only the one left.
        If Not tb.Modified Then Exit Sub

        ' "12.5" becomes "12,5", matching the comma decimal form used by the "0,00" null text.
        tb.Text = tb.Text.Replace(".", ",")

        If Not IsNumeric(tb.Text) Then
            MessageBox.Show("Значение неверно." & vbCrLf & "Допускается использование символов '0123456789,'", "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cancelling keeps focus in the cell editor until the value is corrected.
            e.Cancel = True
        End If
    End Sub

    Private Sub soxr()
        Try
            ' The counter is written before AcceptChanges, so it is saved in the same file write
            ' as the rows.
            dsSpr.Tables(4).Rows(0)("i") = uniq

            ' AcceptChanges marks every row unchanged and drops deleted rows before the dataset is
            ' written.
            dsSpr.AcceptChanges()

            ' SprDop.x is also the file used when tip is outside 1 to 6.
            Dim str As String = modPublicVar.sPath & "\SprDop.x"
            If modPublicVar.tip = 1 Then
                str = modPublicVar.sPath & "\SprVrem.x"
            ElseIf modPublicVar.tip = 2 Then
                str = modPublicVar.sPath & "\SprDop.x"
            ElseIf modPublicVar.tip = 3 Then
                str = modPublicVar.sPath & "\SprRezerv.x"
            ElseIf modPublicVar.tip = 4 Then
                str = modPublicVar.sPath & "\SprKf.x"
            ElseIf modPublicVar.tip = 5 Then
                str = modPublicVar.sPath & "\SprKoef.x"
            ElseIf modPublicVar.tip = 6 Then
                str = modPublicVar.sPath & "\SprDir.x"
            End If

            modPublicVar.WriteXmlFile(dsSpr, str)

        Catch ex As Exception
            ' Save failures are reported here and not rethrown, so Closing proceeds.
            MessageBox.Show("Произошла ошибка." & vbLf & "Данные утеряны.", "Сохранение", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub NaimWidth()

        ' For tips 1, 2, 3 and 6, style index tip-1 follows the order styles were added: tip 6
        ' gives index 5, SprDir, since SprKoef sits at 4. The name column takes the grid width
        ' minus 105, so a 460-wide grid gives 355. Tip 5 is not resized.
        If modPublicVar.tip < 4 Or modPublicVar.tip = 6 Then
            '////////////////////////////////////////////////////////////////////////
            dg.TableStyles.Item(tip - 1).GridColumnStyles("Naim").Width = dg.Width - 105
        ElseIf modPublicVar.tip = 4 Then
            ' Looked up by name because this style's name column is NaimKf.
            dg.TableStyles("SprKf").GridColumnStyles("NaimKf").Width = dg.Width - 105
        End If
        '/////////////////////////////////////////////////////////////////////////

    End Sub

    Private Sub dg_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg.SizeChanged
        ' Skips size changes that happen before LoadData binds, such as the Size set and the
        ' control add in Load.
        If Not dg.DataSource Is Nothing Then
            NaimWidth()
        End If
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Closing the form raises frmSpr_Closing, which does the saving.
        Me.Close()
    End Sub
End Class
