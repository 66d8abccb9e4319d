' Prepares the main form at load: two fixed lookup tables (kinds 0–3 and chapters 1–7), a date
' picker pinned to et_date, and a tree with one root per folder under smPath, with the bin folder
' Корзина always last. Load runs makeDGStyle and readRF first, then hooks binding clears, then
' reads each folder's info.x into one reused DataSet and hands its first table to FillFolder,
' which builds nodes through AddItem and AddItems. Each node's Tag is an optional x for the bin, a
' kind letter (P, L, O or S) and the row's Nomer. The remaining handlers drive the recount toggle,
' Escape in text boxes and numeric entry in grid column 5.
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Переменные "
#End Region

#Region "Служебные процедуры"

    'Создание таблиц для присвоения значения параметрам
    Private Sub makeDGStyle()

        hitRow = -1
        'заполнение табл. видов
        Dim cName As New DataColumn
        With cName
            .ColumnName = "Vid"
            .DataType = System.Type.GetType("System.Byte")
        End With
        mdtvid.Columns.Add(cName)

        cName = New DataColumn
        cName.ColumnName = "NVid"
        cName.DataType = System.Type.GetType("System.String")
        mdtvid.TableName = "VidLsm"
        mdtvid.Columns.Add(cName)
        'табл глав
        Dim cNomgl As New DataColumn
        cNomgl.ColumnName = "p"
        cNomgl.DataType = System.Type.GetType("System.Byte")
        mdtgl.Columns.Add(cNomgl)

        cNomgl = New DataColumn
        cNomgl.ColumnName = "n"
        cNomgl.DataType = System.Type.GetType("System.String")
        mdtgl.TableName = "NomGl"
        mdtgl.Columns.Add(cNomgl)

        Dim aRow As DataRow
        ' Kind codes 0–3 go in the Byte column Vid; the chapter rows below number p 1–7, matching
        ' the number that starts each chapter name.
        aRow = mdtvid.NewRow
        aRow("Vid") = 0
        aRow("NVid") = "СМР"
        mdtvid.Rows.Add(aRow)
        aRow = mdtvid.NewRow
        aRow("Vid") = 1
        aRow("NVid") = "Оборудование"
        mdtvid.Rows.Add(aRow)
        aRow = mdtvid.NewRow
        aRow("Vid") = 2
        aRow("NVid") = "Прочие затраты"
        mdtvid.Rows.Add(aRow)
        aRow = mdtvid.NewRow
        aRow("Vid") = 3
        aRow("NVid") = "Объектная"
        mdtvid.Rows.Add(aRow)
        'таблицы глав
        aRow = mdtgl.NewRow
        aRow("p") = 1
        aRow("n") = "1. Подготовка территории строительства"
        mdtgl.Rows.Add(aRow)
        aRow = mdtgl.NewRow
        aRow("p") = 2
        aRow("n") = "2. Основные объекты строительства"
        mdtgl.Rows.Add(aRow)
        aRow = mdtgl.NewRow
        aRow("p") = 3
        aRow("n") = "3. Объекты подсобного и обслуживающего назначения"
        mdtgl.Rows.Add(aRow)
        aRow = mdtgl.NewRow
        aRow("p") = 4
        aRow("n") = "4. Объекты энергетического хозяйства"
        mdtgl.Rows.Add(aRow)
        aRow = mdtgl.NewRow
        aRow("p") = 5
        aRow("n") = "5. Объекты транспортного хозяйства и связи"
        mdtgl.Rows.Add(aRow)
        aRow = mdtgl.NewRow
        aRow("p") = 6
        aRow("n") = "6. Наружные сети и сооружения водоснабжения, канализации, теплоснабжения и газоснабжения"
        mdtgl.Rows.Add(aRow)
        aRow = mdtgl.NewRow
        aRow("p") = 7
        aRow("n") = "7. Благоустройство и озеленение территории"
        mdtgl.Rows.Add(aRow)

        ' Every action button and both estimate panels start hidden.
        BtnAccept.Visible = False
        BtnFree.Visible = False
        BtnSave.Visible = False
        BtnClose.Visible = False
        BtnFiltr.Visible = False
        BtnPrint.Visible = False
        PanSm.Visible = False
        PanLsm.Visible = False

    End Sub

    Private Sub BtnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDo.Click
        ' The recount action only shows a warning; nothing is recalculated.
        MessageBox.Show("Недоступно в этой версии!", "Пересчет.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Start of the main window: a "P" root per store folder, "Корзина" last, each filled from its info.x.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' frmM is assigned first, before any helper below runs.
        frmM = Me
        makeDGStyle()
        readRF()
        ' Mono's DataBindings.Clear only empties the collection: a removed binding still writes its box into an earlier document's
        ' table on Validating and takes that table's values back into the box; .NET detaches it. Turned off as they are cleared.
        For Each c As Control In New Control() {TNaimLsm, TNomerLsm, Vid, TNamer, TNaimStr, TNomerStr, TShifr, TNaimSm, TNomerSm}
            AddHandler c.DataBindings.CollectionChanging, AddressOf Bindings_Clearing
        Next
        ' The schema is read once and the DataSet is reused for every folder. Clear empties only
        ' the rows, so ds.Tables(0) still exists when a folder has no info.x.
        Dim ds As New DataSet
        ds.ReadXmlSchema(sPath & "\dsFol.xsd")
        Dim folders As New List(Of String)
        ' The bin is left out here and appended after the sort, so it is last whatever its name
        ' sorts to: folders B, Корзина, A give A, B, Корзина.
        For Each folder As String In System.IO.Directory.GetDirectories(smPath)
            If System.IO.Path.GetFileName(folder) <> "Корзина" Then folders.Add(System.IO.Path.GetFileName(folder))
        Next
        folders.Sort()
        folders.Add("Корзина")
        For Each folder As String In folders
            ' Image 0, selected image 4; the Tag "P" marks a folder root.
            Dim tf As New TreeNode(folder, 0, 4)
            tf.Tag = "P"
            TreeDB.Nodes.Add(tf)
            ds.Clear()
            ' Without info.x the table stays empty and the root gets no children.
            If System.IO.File.Exists(smPath & "\" & folder & "\info.x") Then ReadXmlFile(ds, smPath & "\" & folder & "\info.x")
            ' In the bin every child tag is prefixed with x, e.g. xL7 instead of L7.
            FillFolder(tf, ds.Tables(0), IIf(folder = "Корзина", "x", ""))
        Next
    End Sub

    Private Sub Bindings_Clearing(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        ' Add and Remove notifications pass through; only Refresh freezes the bindings, while they
        ' are still in the collection, in both directions.
        If e.Action <> CollectionChangeAction.Refresh Then Exit Sub
        For Each b As Binding In CType(sender, ControlBindingsCollection)
            b.DataSourceUpdateMode = DataSourceUpdateMode.Never
            b.ControlUpdateMode = ControlUpdateMode.Never
        Next
    End Sub

    ''' <summary>
    ''' Adds a folder's items as SaveStr and SaveOsm rebuild them; in the bin the tags get x & tag.
    ''' </summary>
    Private Sub FillFolder(ByVal tf As TreeNode, ByVal dt As DataTable, ByVal x As String)
        ' Sorting by Tip then Nomer puts all kind 0 items first, then kind 1, then kind 5, each
        ' group in Nomer order. Rows of kinds 2, 3 and 4 appear only as children matched by Ext.
        For Each r As DataRowView In New DataView(dt, "Tip=0 or Tip=1 or Tip=5", "Tip,Nomer", DataViewRowState.CurrentRows)
            If r("Tip") = 0 Then
                AddItem(tf, r, x & "L", 2, 5)
            ElseIf r("Tip") = 1 Then
                ' A kind 1 row gets as children the kind 2 rows whose Ext equals its Nomer.
                AddItems(AddItem(tf, r, x & "O", 1, 9), dt, "Tip=2 and Ext=" & r("Nomer"), x & "L", 3, 10)
            Else
                Dim ts As TreeNode = AddItem(tf, r, x & "S", 11, 12)
                ' Under a kind 5 node, its kind 4 rows are added before its kind 3 rows.
                AddItems(ts, dt, "Tip=4 and Ext=" & r("Nomer"), x & "L", 13, 5)
                For Each tnd As TreeNode In AddItems(ts, dt, "Tip=3 and Ext=" & r("Nomer"), x & "O", 14, 9)
                    ' The Nomer is taken back out of the child's tag by skipping the prefix plus
                    ' one letter: tag O12 with x empty gives Mid("O12", 2) = 12, and xO12 in the
                    ' bin gives Mid("xO12", 3) = 12.
                    AddItems(tnd, dt, "Tip=2 and Ext=" & Mid(tnd.Tag, Len(x) + 2), x & "L", 3, 10)
                Next
            End If
        Next
    End Sub

    Private Function AddItem(ByVal parent As TreeNode, ByVal r As DataRowView, ByVal tag As String, ByVal img As Integer, ByVal selImg As Integer) As TreeNode
        ' The node text is the row's Naim, and the Tag is the given prefix followed by Nomer. The
        ' node is returned so that callers can hang children on it.
        Dim tn As New TreeNode(r("Naim").ToString, img, selImg)
        tn.Tag = tag & r("Nomer").ToString
        parent.Nodes.Add(tn)
        Return tn
    End Function

    Private Function AddItems(ByVal parent As TreeNode, ByVal dt As DataTable, ByVal filter As String, ByVal tag As String, ByVal img As Integer, ByVal selImg As Integer) As List(Of TreeNode)
        Dim added As New List(Of TreeNode)
        ' Matches are added in Nomer order. The returned list follows that order and is empty when
        ' no row matches.
        For Each r As DataRowView In New DataView(dt, filter, "Nomer", DataViewRowState.CurrentRows)
            added.Add(AddItem(parent, r, tag, img, selImg))
        Next
        Return added
    End Function

    Private Sub readRF()
        ' Equal MaxDate and MinDate leave et_date as the only selectable value.
        RegD.MaxDate = et_date
        RegD.MinDate = et_date
        RegD.Value = et_date.ToString("y", ci)
    End Sub
    Private Sub mReg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mReg.CheckedChanged

        ' Checking hides mReg itself, so the way back is Escape in RegD or BtnDo, which clears
        ' Checked and runs the Else branch.
        If mReg.Checked Then
            BtnDo.Visible = True
            lReg.Text = "Выберите БД для пересчета"
            RegD.Enabled = True
            RegD.Focus()
            mReg.Visible = False
        Else
            BtnDo.Visible = False
            lReg.Text = "Выпуск ТСН-2001.18"
            TNaimLsm.Focus()
            RegD.Enabled = False
            mReg.Visible = True
            ' Leaving recount mode refreshes the details for the tree's current node.
            ObnInf(Me.TreeDB.SelectedNode)
        End If

    End Sub

    Private Sub RegD_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BtnDo.KeyPress, RegD.KeyPress
        ' Escape ends recount mode.
        If e.KeyChar = Convert.ToChar(Keys.Escape) Then
            mReg.Checked = False
        End If
    End Sub

    Private Sub TNaim_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TNaim.KeyPress, TNaimSm.KeyPress, TNomerSm.KeyPress, TNaimLsm.KeyPress, TNomerLsm.KeyPress, TNamer.KeyPress
        If e.KeyChar = Convert.ToChar(Keys.Escape) Then
            ' Undo reverts the last edit. ClearUndo stops a second Escape from redoing it, since a
            ' repeated Undo on a text box toggles back.
            sender.Undo()
            sender.ClearUndo()
        End If
    End Sub

    Private Sub kol_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim kol As TextBox = DirectCast(sender, TextBox)
        ' Only column 5 of the current dgvLsm cell is checked; any other column validates without
        ' change.
        If Me.dgvLsm.CurrentCell.ColumnIndex = 5 Then
            Dim decSeparator As String
            decSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' The separator is switched to the current culture's: with "," as separator, 1.5
            ' becomes 1,5 before the test. Under any other separator the text is left as typed.
            If decSeparator = "." Then
                kol.Text = kol.Text.Replace(",", ".")
            ElseIf decSeparator = "," Then
                kol.Text = kol.Text.Replace(".", ",")
            End If
            ' Empty or non-numeric text shows the error, and Cancel keeps focus in the editor
            ' until the value is valid.
            If IsNumeric(kol.Text) = False Then
                MessageBox.Show("Значение неверно." + ControlChars.NewLine + "Допускается использование символов " + "'0123456789" + decSeparator + "'", "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End If
    End Sub

#End Region


End Class
