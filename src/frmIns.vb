''' <summary>
''' Creates a new tree entry next to the node selected in frmM.TreeDB, as a folder, стройка, object
''' or смета, and writes its files under smPath. Load finds the folder that holds the selection,
''' reads that folder's info.x into dsFolder and checks rbLs. Checking rbLs fires the radio handler,
''' which fills in a default name and the next free number from a sorted view of that index.
''' BtnOkIns_Click then creates a directory or a data file built from an XSD schema in sPath,
''' appends a row to info.x and builds a TreeNode tagged "P", "S&lt;n&gt;", "O&lt;n&gt;" or
''' "L&lt;n&gt;". It stores that node in ResultValue and sets DialogResult for the caller to read.
''' </summary>
Public Class frmIns
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the node built by OK; on Cancel, or when the insert is refused, it keeps whatever it
    ''' held before.
    ''' </summary>
    Private moResultValue As Object '................................... Declare module-level variable
    ''' <summary>
    ''' Index of the target folder, shaped by dsFol.xsd and filled from its info.x in Load; each
    ''' insert appends one row and rewrites the whole file from this set, so the rows read at load
    ''' are kept.
    ''' </summary>
    Dim dsFolder As New DataSet
    Dim dsSpr As New DataSet
    ''' <summary>
    ''' Sorted view of dsFolder that the radio handler filters by Tip to find the highest Nomer in
    ''' use.
    ''' </summary>
    Dim dv As DataView
    Dim dr As DataRow
    ''' <summary>
    ''' Node selected in frmM.TreeDB at load; OK checks its Tag and text to decide whether the
    ''' insert is allowed.
    ''' </summary>
    Dim selnode As TreeNode
    ''' <summary>
    ''' Name of the folder under smPath that receives the files; Load sets it from the selection,
    ''' and the folder branch of OK replaces it with the new directory's name.
    ''' </summary>
    Dim newfolder As String
    ''' <summary>
    ''' Russian culture used to format et_date in the стройка header row.
    ''' </summary>
    Dim ci As New System.Globalization.CultureInfo("ru-RU")

    Public Property ResultValue() As Object
        Get
            ResultValue = moResultValue
        End Get
        Set(ByVal Value As Object)
            moResultValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes without setting ResultValue or writing any file.
    ''' </summary>
    Private Sub BtnEscIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEscIns.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Picks the entry kind from the radio buttons, writes its directory or file and index row, and
    ''' returns the node through ResultValue with DialogResult OK, or No when the insert is refused.
    ''' </summary>
    Private Sub BtnOkIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOkIns.Click
        ' i is the suffix for folder names and n the file number; both are Short, so a TNomer
        ' above 32767 makes CShort raise an overflow outside any Try.
        Dim i, n As Short
        Dim newNode As New TreeNode

        newNode.Text = TNaim.Text

        ' Only folders may be created when the selected node is the folder named Корзина.
        If selnode.Tag = "P" And selnode.Text = "Корзина" And Not rbP.Checked Then
            DialogResult = Windows.Forms.DialogResult.No
        ElseIf Mid(selnode.Tag, 1, 1) = "x" And Not rbP.Checked Then
            DialogResult = Windows.Forms.DialogResult.No
        Else
            ' A folder may not be named Корзина; exiting here skips ResultValue, so no node is
            ' returned.
            If rbP.Checked And TNaim.Text = "Корзина" Then
                DialogResult = Windows.Forms.DialogResult.No
                Me.Hide()
                Exit Sub
            End If

            If rbP.Checked And Not (TNaim.Text = "Корзина") Then
                If TNaim.Text = "" Then
                    newNode.Text = "Новая папка"
                End If

                ' From here newfolder names the new directory instead of the selection's folder.
                newfolder = newNode.Text

                ' Each clash appends the next i to the name built so far: if "A" and "A1" both
                ' exist, the loop gives "A1" and then "A12".
                i = 1
                Try
                    Do Until Not IO.Directory.Exists(smPath & "\" & newfolder)
                        newfolder = newfolder & i.ToString
                        i += 1
                    Loop
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try

                ' The directory is created directly under smPath, whatever the depth of the
                ' selected node.
                IO.Directory.CreateDirectory(smPath & "\" & newfolder)

                ' Clearing drops the rows read from the selected folder, so the new folder's
                ' info.x holds no entries.
                dsFolder.Clear()
                WriteXmlFile(dsFolder, smPath & "\" & newfolder & "\info.x")

                newNode.Text = newfolder
                newNode.Tag = "P"
                newNode.ImageIndex = 0
                newNode.SelectedImageIndex = 4

            ElseIf rbS.Checked Then
                If TNaim.Text = "" Then
                    newNode.Text = "Новая стройка"
                End If
                If TNomm.Text = "" Then
                    TNomm.Text = "без номера"
                End If

                ' TNomer comes in as the radio handler's suggestion; the loop below moves n past
                ' any number whose .St file already exists.
                If TNomer.Text = "" Then
                    n = 1
                Else
                    n = CShort(TNomer.Text)
                End If
                Try
                    ' For example, if 3.St and 4.St exist and n is 3, the loop stops at n = 5.
                    Do While IO.File.Exists(smPath & "\" & newfolder & "\" & n.ToString & ".St")
                        n += 1
                    Loop
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try

                ' Tip 5 marks a стройка, the same code the radio handler filters on to suggest the
                ' next number.
                dr = dsFolder.Tables(0).NewRow
                dr("Folder") = newfolder
                dr("Nomer") = n
                dr("Ext") = 0
                dr("Tip") = 5
                dr("Vid") = 0
                dr("Naim") = newNode.Text
                dr("Nomm") = TNomm.Text
                ' nGur is split by position: for "1234567", G = Val("1234") = 1234 and R =
                ' Val("567") = 567.
                dr("R") = Val(Mid(nGur, 5))
                dr("G") = Val(Mid(nGur, 1, 4))
                dsFolder.Tables(0).Rows.Add(dr)
                WriteXmlFile(dsFolder, smPath & "\" & newfolder & "\info.x")

                Dim ds As New DataSet
                ' The schema must define the header table first and a table named "dn", or the
                ' rows below fail.
                ds.ReadXmlSchema(sPath & "\dsStr.xsd")

                dr = ds.Tables(0).NewRow
                dr("Nomer") = TNomm.Text
                dr("Naim") = newNode.Text
                ' The "y" format gives the month and year, written the ru-RU way.
                dr("SS") = et_date.ToString("y", ci)
                dr("FS") = et_date.ToString("y", ci)
                dr("i") = 1
                dr("R") = Val(Mid(nGur, 5))
                dr("G") = Val(Mid(nGur, 1, 4))
                ds.Tables(0).Rows.Add(dr)

                ' Each chapter is a set of "dn" rows: kn 0 is the heading with its nom, kn 21 the
                ' chapter total, and kn 22 the running total over chapters.
                dr = ds.Tables("dn").NewRow
                dr("Gl") = 8
                dr("kn") = 0
                dr("nom") = "Глава 8."
                dr("n") = "Временные здания и сооружения"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 8
                dr("kn") = 21
                dr("n") = "Итого по главе 8"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 8
                dr("kn") = 22
                dr("n") = "Итого по главам 1-8"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 9
                dr("kn") = 0
                dr("nom") = "Глава 9."
                dr("n") = "Прочие работы и затраты"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 9
                dr("kn") = 21
                dr("n") = "Итого по главе 9"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 9
                dr("kn") = 22
                dr("n") = "Итого по главам 1-9"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 10
                dr("kn") = 0
                dr("nom") = "Глава 10."
                dr("n") = "Содержание дирекции (технический надзор) строящегося предприятия (учреждения)"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 10
                dr("kn") = 21
                dr("n") = "Итого по главе 10"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 12
                dr("kn") = 0
                dr("nom") = "Глава 12."
                dr("n") = "Проектные и изыскательские работы, авторский надзор"
                ds.Tables("dn").Rows.Add(dr)

                ' Chapter 12 line items use kn 1 to 4, each with k equal to kn and pr set to 0.
                dr = ds.Tables("dn").NewRow
                dr("Gl") = 12
                dr("kn") = 1
                dr("k") = 1
                dr("n") = "Проектные работы"
                dr("pr") = 0
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 12
                dr("kn") = 2
                dr("k") = 2
                dr("n") = "Изыскательские работы"
                dr("pr") = 0
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 12
                dr("kn") = 3
                dr("k") = 3
                dr("n") = "Авторский надзор"
                dr("pr") = 0
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 12
                dr("kn") = 4
                dr("k") = 4
                dr("n") = "Экспертиза проектов"
                dr("pr") = 0
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 12
                dr("kn") = 21
                dr("n") = "Итого по главе 12"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 12
                dr("kn") = 22
                dr("n") = "Итого по главам 1-12"
                ds.Tables("dn").Rows.Add(dr)

                ' Chapter 13 has a heading with no nom and no kn 21 row; its running total at kn
                ' 22 ends the sum before НДС.
                dr = ds.Tables("dn").NewRow
                dr("Gl") = 13
                dr("kn") = 0
                dr("n") = "Непредвиденные работы и затраты"
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 13
                dr("kn") = 1
                dr("k") = 1
                dr("n") = "Резерв непредвиденных работ и затрат (жилищно-гражданское строительство)"
                dr("pr") = 2
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 13
                dr("kn") = 22
                dr("n") = "Итого без НДС"
                ds.Tables("dn").Rows.Add(dr)

                ' In this row k is 4 while kn is 1, and pr is 18.
                dr = ds.Tables("dn").NewRow
                dr("Gl") = 14
                dr("kn") = 1
                dr("k") = 4
                dr("n") = "НДС"
                dr("pr") = 18
                ds.Tables("dn").Rows.Add(dr)

                dr = ds.Tables("dn").NewRow
                dr("Gl") = 14
                dr("kn") = 22
                dr("n") = "Всего по ССР"
                ds.Tables("dn").Rows.Add(dr)

                ' The file name is the final n, which also goes into the node's Tag.
                WriteXmlFile(ds, smPath & "\" & newfolder & "\" & n.ToString & ".St")

                ' "S" plus the number ties the node to the file n.St in newfolder.
                newNode.Tag = "S" & n.ToString
                newNode.ImageIndex = 11
                newNode.SelectedImageIndex = 12
            ElseIf rbOb.Checked Then
                If TNaim.Text = "" Then
                    newNode.Text = "Новый объект"
                End If
                If TNomm.Text = "" Then
                    TNomm.Text = "без номера"
                End If

                If TNomer.Text = "" Then
                    n = 1
                Else
                    n = CShort(TNomer.Text)
                End If
                Try
                    ' Objects are numbered separately from projects and estimates, by their own
                    ' ".O" files.
                    ' An object of a стройка ("n.O<s>") holds its number too, as Dir(".O*") counts it elsewhere.
                    Do While IO.Directory.GetFiles(smPath & "\" & newfolder, n.ToString & ".O*").Length > 0
                        n += 1
                    Loop
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try

                ' Tip 1 marks an object, the code the radio handler filters on for rbOb.
                dr = dsFolder.Tables(0).NewRow
                dr("Folder") = newfolder
                dr("Nomer") = n
                dr("Ext") = 0
                dr("Tip") = 1
                dr("Vid") = 0
                dr("Naim") = newNode.Text
                dr("Nomm") = TNomm.Text
                dr("R") = Val(Mid(nGur, 5))
                dr("G") = Val(Mid(nGur, 1, 4))
                dsFolder.Tables(0).Rows.Add(dr)
                WriteXmlFile(dsFolder, smPath & "\" & newfolder & "\info.x")

                Dim ds As New DataSet
                ' Objects use dsOsm.xsd, which must define a "dn" table.
                ds.ReadXmlSchema(sPath & "\dsOsm.xsd")

                dr = ds.Tables(0).NewRow
                dr("Nomer") = TNomm.Text
                dr("Naim") = newNode.Text
                dr("R") = Val(Mid(nGur, 5))
                dr("G") = Val(Mid(nGur, 1, 4))
                ds.Tables(0).Rows.Add(dr)

                ' A new object gets a single "dn" row, with zero values, titled "Отсутствует".
                dr = ds.Tables("dn").NewRow
                dr("k") = 0
                dr("n") = "Отсутствует"
                dr("pr") = 0
                dr("s1") = 0
                dr("s2") = 0
                ds.Tables("dn").Rows.Add(dr)
                WriteXmlFile(ds, smPath & "\" & newfolder & "\" & n.ToString & ".O")

                newNode.Tag = "O" & n.ToString
                newNode.ImageIndex = 1
                newNode.SelectedImageIndex = 9
            ElseIf rbLs.Checked Then
                If TNaim.Text = "" Then
                    newNode.Text = "Новая смета"
                End If
                If TNomm.Text = "" Then
                    TNomm.Text = "без номера"
                End If

                If TNomer.Text = "" Then
                    n = 1
                Else
                    n = CShort(TNomer.Text)
                End If
                Try
                    ' Estimate files end in ".0" (the digit zero), unlike the ".O" of objects.
                    Do While IO.File.Exists(smPath & "\" & newfolder & "\" & n.ToString & ".0")
                        n += 1
                    Loop
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try

                dr = dsFolder.Tables(0).NewRow
                dr("Folder") = newfolder
                dr("Nomer") = n
                dr("Ext") = 0
                ' Tip 0 marks an estimate; Vid stores the chosen VidLsm index in both the index
                ' row and the file header.
                dr("Tip") = 0
                dr("Vid") = VidLsm.SelectedIndex
                dr("S1") = 0
                dr("S2") = 0
                dr("Naim") = newNode.Text
                dr("Nomm") = TNomm.Text
                dr("R") = Val(Mid(nGur, 5))
                dr("G") = Val(Mid(nGur, 1, 4))
                dsFolder.Tables(0).Rows.Add(dr)
                WriteXmlFile(dsFolder, smPath & "\" & newfolder & "\info.x")

                Dim ds As New DataSet
                ds.ReadXmlSchema(sPath & "\dsLsm.xsd")

                dr = ds.Tables(0).NewRow
                dr("Nomer") = TNomm.Text
                dr("Naim") = newNode.Text
                dr("Vid") = VidLsm.SelectedIndex
                dr("S1") = 0
                dr("S2") = 0
                dr("R") = Val(Mid(nGur, 5))
                dr("G") = Val(Mid(nGur, 1, 4))
                ds.Tables(0).Rows.Add(dr)

                ' A new estimate starts with one section row, numbered R = 1.
                dr = ds.Tables("sm").NewRow
                dr("m") = 6
                dr("R") = 1
                dr("p") = "Раздел №1"
                dr("n") = "Новый раздел"
                ds.Tables("sm").Rows.Add(dr)
                WriteXmlFile(ds, smPath & "\" & newfolder & "\" & n.ToString & ".0")

                ' "L" plus the number ties the node to the file n.0.
                newNode.Tag = "L" & n.ToString
                newNode.ImageIndex = 2
                newNode.SelectedImageIndex = 5
            End If

            ' All the building branches end here, so ResultValue is set only when an entry was
            ' actually created.
            DialogResult = Windows.Forms.DialogResult.OK
            ResultValue = newNode
        End If

        ' Hide ends the dialog while the form and its ResultValue stay readable.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Finds the target folder, loads its index and fires the radio handler for the default kind.
    ''' </summary>
    Private Sub frmIns_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        selnode = frmM.TreeDB.SelectedNode
        dsFolder.ReadXmlSchema(sPath & "\dsFol.xsd")
        dsSpr.ReadXmlSchema(sPath & "\dsSpr.xsd")

        ' Walks up at most three levels, so a selection deeper than that below a "P" node leaves
        ' newfolder unset.
        If selnode.Tag = "P" Then
            newfolder = selnode.Text
        ElseIf selnode.Parent.Tag = "P" Then
            newfolder = selnode.Parent.Text
        ElseIf selnode.Parent.Parent.Tag = "P" Then
            newfolder = selnode.Parent.Parent.Text
        ElseIf selnode.Parent.Parent.Parent.Tag = "P" Then
            newfolder = selnode.Parent.Parent.Parent.Text
        End If

        ReadXmlFile(dsFolder, smPath & "\" & newfolder & "\info.x")

        dv = dsFolder.Tables(0).DefaultView
        ' Sorting by Tip and then by Nomer descending puts the highest number of the filtered kind
        ' first: for Nomer 3 and 7, dv(0) holds 7.
        dv.Sort = "Tip,Nomer Desc"

        ' Checking rbLs fires the radio handler, which needs dv, so this must come after the view
        ' is set.
        rbLs.Checked = True
    End Sub


    ''' <summary>
    ''' Sets which inputs are enabled, swaps default names and suggests the next Nomer for the
    ''' chosen kind.
    ''' </summary>
    Private Sub rbP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLs.CheckedChanged, rbP.CheckedChanged, rbOb.CheckedChanged
        ' Folders take no number, so TNomer is left as it was and the folder branch of OK ignores
        ' it.
        If rbP.Checked Then
            TNomm.Enabled = False
            VidLsm.Enabled = False
            ' Only an empty box or another kind's default name is replaced, so text the user typed
            ' survives a switch.
            If TNaim.Text = "" Or TNaim.Text = "Новая стройка" Or TNaim.Text = "Новый объект" Or TNaim.Text = "Новая смета" Then
                TNaim.Text = "Новая папка"
            End If
        ElseIf rbS.Checked Then
            TNomm.Enabled = True
            VidLsm.Enabled = False
            If TNaim.Text = "" Or TNaim.Text = "Новая папка" Or TNaim.Text = "Новый объект" Or TNaim.Text = "Новая смета" Then
                TNaim.Text = "Новая стройка"
            End If
            ' With estimates numbered 3 and 7 under Tip 0, the same steps give "8"; with no rows
            ' the suggestion is "1".
            dv.RowFilter = "Tip=5"
            If dv.Count > 0 Then
                Dim n As Short = dv(0)("Nomer") + 1
                TNomer.Text = CStr(n)
            Else
                TNomer.Text = CStr(1)
            End If
        ElseIf rbOb.Checked Then
            TNomm.Enabled = True
            VidLsm.Enabled = False
            If TNaim.Text = "" Or TNaim.Text = "Новая папка" Or TNaim.Text = "Новая стройка" Or TNaim.Text = "Новая смета" Then
                TNaim.Text = "Новый объект"
            End If
            dv.RowFilter = "Tip=1"
            If dv.Count > 0 Then
                Dim n As Short = dv(0)("Nomer") + 1
                TNomer.Text = CStr(n)
            Else
                TNomer.Text = CStr(1)
            End If
        ElseIf rbLs.Checked Then
            TNomm.Enabled = True
            VidLsm.Enabled = True
            If TNaim.Text = "" Or TNaim.Text = "Новая папка" Or TNaim.Text = "Новая стройка" Or TNaim.Text = "Новый объект" Then
                TNaim.Text = "Новая смета"
            End If
            ' Each switch to an estimate resets the kind list to its first item.
            VidLsm.SelectedIndex = 0
            dv.RowFilter = "Tip=0"
            If dv.Count > 0 Then
                Dim n As Short = dv(0)("Nomer") + 1
                TNomer.Text = CStr(n)
            Else
                TNomer.Text = CStr(1)
            End If
        End If
    End Sub

End Class
