' Copies an estimate, object or construction entry from one project folder into another, giving it
' the first number not already used by a file in the target folder. Each folder keeps an info.x
' catalogue read through the dsFol.xsd schema, whose rows carry a Tip kind code and link children
' to parents through Ext. The method reads the source catalogue, copies the data files, appends
' matching rows to the target catalogue and writes the possibly changed name into the copied
' header file. Tree node tags hold a kind letter followed by the entry number, and child data
' files carry the parent's number in their extension.
Imports System.io

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copyfolder is the source root and tekfolder the target folder. The selected node of TreeDB
    ''' decides what is copied. That node must exist and have a parent, and also a grandparent
    ''' unless the parent tag starts with P, because these are read before any Try.
    ''' </summary>
    Private Sub Paste(ByVal Copyfolder As String, ByVal tekfolder As String)
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim dtn As TreeNode
        dtn = TreeDB.SelectedNode
        Dim dr As DataRow
        Dim dr1 As DataRow
        Dim dv As DataView
        Dim dv1 As DataView
        Dim i As Short
        Dim n As Short
        Dim l As Short
        Dim g As Short
        Dim j As Short
        Dim q As Short
        Dim nod As TreeNode
        Dim nod1 As TreeNode
        Dim k As Short
        Dim Naim As String
        Dim Nomm As String
        Dim vidSm As Short
        Dim r1 As Short
        Dim S1 As Long
        Dim S2 As Long
        Dim rezim As Short
        Dim mess As String = "Экспорт"
        ' The source folder is the project node's name under Copyfolder: the parent's text when
        ' its tag starts with P, otherwise the grandparent's.
        If Mid(dtn.Parent.Tag, 1, 1) = "P" Then
            Copyfolder = Copyfolder & "\" & dtn.Parent.Text
        Else
            Copyfolder = Copyfolder & "\" & dtn.Parent.Parent.Text
        End If
        ' No is the default button, and any answer other than Yes leaves both folders untouched.
        ' Tags other than L or O get the construction wording, though only an S tag is copied
        ' below.
        If Mid(dtn.Tag, 1, 1) = "L" Then
            If MessageBox.Show(mess + " сметы - " & dtn.Text + "?", mess, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
        Else
            If Mid(dtn.Tag, 1, 1) = "O" Then
                If MessageBox.Show(mess + " объекта - " & dtn.Text + "?", mess, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
            Else

                If MessageBox.Show(mess + " стройки - " & dtn.Text + "?", mess, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
            End If
        End If
        ' dt takes only the table structure from the schema. It collects child rows that must be
        ' re-parented before they are added to the target catalogue.
        ds.ReadXmlSchema(sPath & "\dsFol.xsd")
        dt = ds.Tables(0).Clone
        ' The standalone estimate branch runs only when the estimate hangs directly under a P
        ' node. An L node under any other parent matches none of the branches, so nothing is
        ' copied after confirmation.
        If Mid(dtn.Tag, 1, 1) = "L" And Mid(dtn.Parent.Tag, 1, 1) = "P" Then
            Try
                ds.ReadXml(Copyfolder & "\info.x")
                dv = New DataView(ds.Tables(0))
                ' The number after the tag letter is the estimate number. l keeps the source
                ' number while n is advanced to a free one in the target.
                n = CShort(Mid(dtn.Tag, 2))
                l = n
                ' Tip=0 marks standalone estimate rows. dv(0) throws when no row matches, which
                ' lands in the Catch.
                dv.RowFilter = "Tip=0 and Nomer=" & l.ToString
                Naim = CStr(dv(0)("Naim"))
                Nomm = CStr(dv(0)("Nomm"))
                vidSm = CShort(dv(0)("Vid"))
                S1 = CLng(dv(0)("S1"))
                S2 = CLng(dv(0)("S2"))
                r1 = CShort(dv(0)("R"))
                rezim = CShort(dv(0)("G"))

                ' Each step appends the newly tried number to the name, so suffixes accumulate.
                ' With name A, source 3, and files 3.0 and 4.0 present, n ends at 5 and Naim
                ' becomes A45. When the first number is free, the name is unchanged.
                Do While File.Exists(tekfolder & "\" & n.ToString & ".0")
                    n = CShort(n + 1)
                    Naim = Naim + n.ToString
                Loop
                File.Copy(Copyfolder & "\" & l.ToString & ".0", tekfolder & "\" & n.ToString & ".0")
                ' Clear drops the rows but keeps the schema. Reading the target catalogue next
                ' therefore yields only its rows plus the one added below.
                ds.Clear()
                ds.ReadXml(tekfolder & "\info.x")
                dr = ds.Tables(0).NewRow
                dr("Folder") = tekfolder
                dr("Nomer") = n
                dr("Ext") = 0
                dr("Tip") = 0
                dr("Naim") = Naim
                dr("Nomm") = Nomm
                dr("Vid") = vidSm
                dr("S1") = S1
                dr("S2") = S2
                dr("R") = r1
                dr("G") = rezim
                ds.Tables(0).Rows.Add(dr)
                ds.AcceptChanges()
                ' WriteXml replaces the target info.x with the whole merged table.
                ds.WriteXml(tekfolder & "\info.x")

                ' The copied file is loaded with the estimate schema, and its first row gets the
                ' suffixed name, so the file and the catalogue agree.
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")


                ReadXmlFile(mdsSm, tekfolder & "\" & n.ToString & ".0")
                mdsSm.Tables(0).Rows(0).Item("Naim") = Naim
                mdsSm.AcceptChanges()
                WriteXmlFile(mdsSm, tekfolder & "\" & n.ToString & ".0")


                MessageBox.Show(mess + " произведен!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Catch ex As Exception
                ' ex.ToString includes the stack trace. Exit Sub skips the success message.
                MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
        Else
            ' Object copy: a Tip=1 row is the object, and Tip=2 rows whose Ext equals the object
            ' number are its estimates.
            If Mid(dtn.Tag, 1, 1) = "O" And Mid(dtn.Parent.Tag, 1, 1) = "P" Then
                Try
                    ds.ReadXml(Copyfolder & "\info.x")
                    dv = New DataView(ds.Tables(0))
                    n = CShort(Mid(dtn.Tag, 2))
                    l = n
                    dv.RowFilter = "Tip=1 and Nomer=" & l.ToString
                    Naim = CStr(dv(0)("Naim"))
                    Nomm = CStr(dv(0)("Nomm"))
                    r1 = CShort(dv(0)("R"))
                    rezim = CShort(dv(0)("G"))
                    ' The object's estimate rows are staged in dt because ds is cleared and
                    ' refilled with the target catalogue below.
                    dv.RowFilter = "Tip=2 and Ext=" & l.ToString
                    For k = 0 To dv.Count - 1
                        dr = dt.NewRow
                        dr("Nomer") = dv(k)("Nomer")
                        dr("Ext") = dv(k)("Ext")
                        dr("Tip") = dv(k)("Tip")
                        dr("Naim") = dv(k)("Naim")
                        dr("Nomm") = dv(k)("Nomm")
                        dr("Vid") = dv(k)("Vid")
                        dr("S1") = dv(k)("S1")
                        dr("S2") = dv(k)("S2")
                        dr("R") = dv(k)("R")
                        dr("G") = dv(k)("G")
                        dt.Rows.Add(dr)
                    Next
                    ' The wildcard matches any extension starting with O. A number counts as taken
                    ' if it appears as a standalone object file such as 7.O or as an object under
                    ' a construction such as 7.O3.
                    Do While Directory.GetFiles(tekfolder, n.ToString & ".O*").Length > 0
                        n = CShort(n + 1)
                        Naim = Naim + n.ToString
                    Loop
                    File.Copy(Copyfolder & "\" & l.ToString & ".O", tekfolder & "\" & n.ToString & ".O")
                    ds.Clear()
                    ds.ReadXml(tekfolder & "\info.x")
                    dr = ds.Tables(0).NewRow
                    dr("Folder") = tekfolder
                    dr("Nomer") = n
                    dr("Ext") = 0
                    dr("Tip") = 1
                    dr("Naim") = Naim
                    dr("Nomm") = Nomm
                    dr("Vid") = 0
                    dr("S1") = 0
                    dr("S2") = 0
                    dr("R") = r1
                    dr("G") = rezim
                    ds.Tables(0).Rows.Add(dr)
                    ' Children keep their own Nomer, but Ext is set to the new object number n, so
                    ' they attach to the copy rather than the source object.
                    For Each dr In dt.Rows
                        dr1 = ds.Tables(0).NewRow
                        dr1("Folder") = tekfolder
                        dr1("Nomer") = dr("Nomer")
                        dr1("Tip") = dr("Tip")
                        dr1("Naim") = dr("Naim")
                        dr1("Nomm") = dr("Nomm")
                        dr1("Vid") = dr("Vid")
                        dr1("S1") = dr("S1")
                        dr1("S2") = dr("S2")
                        dr1("R") = dr("R")
                        dr1("G") = dr("G")
                        dr1("Ext") = n
                        ds.Tables(0).Rows.Add(dr1)
                    Next
                    ds.AcceptChanges()
                    ds.WriteXml(tekfolder & "\info.x")

                    mdsSm = New DataSet
                    mdsSm.ReadXmlSchema(sPath & "\dsOsm.xsd")

                    ReadXmlFile(mdsSm, tekfolder & "\" & n.ToString & ".O")
                    mdsSm.Tables(0).Rows(0).Item("Naim") = Naim
                    mdsSm.AcceptChanges()
                    WriteXmlFile(mdsSm, tekfolder & "\" & n.ToString & ".O")

                    ' Each child node's file is named with the child number and the source object
                    ' number, and only the extension is switched to n. For example, 3.12 becomes
                    ' 3.15 when object 12 is pasted as 15.
                    For Each nod In dtn.Nodes
                        File.Copy(Copyfolder & "\" & Mid(nod.Tag, 2) & "." & Mid(dtn.Tag, 2), tekfolder & "\" & Mid(nod.Tag, 2) & "." & n.ToString)
                    Next
                    MessageBox.Show(mess + " произведен!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End Try
            Else
                ' The construction branch has no parent test. Tip=5 is the construction row and
                ' Tip=4 rows with Ext=l are its direct estimates; objects (Tip=3) and their
                ' estimates are handled afterwards.
                If Mid(dtn.Tag, 1, 1) = "S" Then
                    Try
                        ds.ReadXml(Copyfolder & "\info.x")
                        dv = New DataView(ds.Tables(0))
                        n = CShort(Mid(dtn.Tag, 2))
                        l = n
                        dv.RowFilter = "Tip=5 and Nomer=" & l.ToString
                        Naim = CStr(dv(0)("Naim"))
                        Nomm = CStr(dv(0)("Nomm"))
                        r1 = CShort(dv(0)("R"))
                        rezim = CShort(dv(0)("G"))
                        dv.RowFilter = "Tip=4 and Ext=" & l.ToString
                        For k = 0 To dv.Count - 1
                            dr = dt.NewRow
                            dr("Nomer") = dv(k)("Nomer")
                            dr("Ext") = dv(k)("Ext")
                            dr("Tip") = dv(k)("Tip")
                            dr("Naim") = dv(k)("Naim")
                            dr("Nomm") = dv(k)("Nomm")
                            dr("Vid") = dv(k)("Vid")
                            dr("S1") = dv(k)("S1")
                            dr("S2") = dv(k)("S2")
                            dr("R") = dv(k)("R")
                            dr("G") = dv(k)("G")
                            dt.Rows.Add(dr)
                        Next
                        ' The free number is found by the exact .St file name, with the same
                        ' accumulating name suffix as above.
                        Do While File.Exists(tekfolder & "\" & n.ToString & ".St")
                            n = CShort(n + 1)
                            Naim = Naim + n.ToString
                        Loop
                        File.Copy(Copyfolder & "\" & l.ToString & ".St", tekfolder & "\" & n.ToString & ".St")
                        ds.Clear()
                        ds.ReadXml(tekfolder & "\info.x")
                        dr = ds.Tables(0).NewRow
                        dr("Folder") = tekfolder
                        dr("Nomer") = n
                        dr("Ext") = 0
                        dr("Tip") = 5
                        dr("Naim") = Naim
                        dr("Nomm") = Nomm
                        dr("Vid") = 0
                        dr("S1") = 0
                        dr("S2") = 0
                        dr("R") = r1
                        dr("G") = rezim
                        ds.Tables(0).Rows.Add(dr)
                        ' The header is renamed before the catalogue is saved, while ds still
                        ' holds the unsaved target rows.
                        mdsSm = New DataSet
                        mdsSm.ReadXmlSchema(sPath & "\dsStr.xsd")

                        ReadXmlFile(mdsSm, tekfolder & "\" & n.ToString & ".St")
                        mdsSm.Tables(0).Rows(0).Item("Naim") = Naim
                        mdsSm.AcceptChanges()
                        WriteXmlFile(mdsSm, tekfolder & "\" & n.ToString & ".St")

                        For Each dr In dt.Rows
                            dr1 = ds.Tables(0).NewRow
                            dr1("Folder") = tekfolder
                            dr1("Nomer") = dr("Nomer")
                            dr1("Ext") = n
                            dr1("Tip") = dr("Tip")
                            dr1("Naim") = dr("Naim")
                            dr1("Nomm") = dr("Nomm")
                            dr1("Vid") = dr("Vid")
                            dr1("S1") = dr("S1")
                            dr1("S2") = dr("S2")
                            dr1("R") = dr("R")
                            dr1("G") = dr("G")
                            ds.Tables(0).Rows.Add(dr1)
                        Next
                        ds.AcceptChanges()
                        ds.WriteXml(tekfolder & "\info.x")
                        ' dt is emptied so it can be reused for the object rows gathered below.
                        dt.Clear()
                        ' Direct estimate files of the construction are named with the estimate
                        ' number and an extension of L plus the construction number. Only L child
                        ' nodes are copied, with the extension rewritten to L plus n.
                        For Each nod In dtn.Nodes
                            If Mid(nod.Tag, 1, 1) = "L" And Mid(nod.Parent.Tag, 1, 1) = "S" Then
                                File.Copy(Copyfolder & "\" & Mid(nod.Tag, 2) & ".L" & Mid(dtn.Tag, 2), tekfolder & "\" & Mid(nod.Tag, 2) & ".L" & n.ToString)
                            End If
                        Next
                        ' The source catalogue is read again because ds now holds the target rows.
                        ds.Clear()
                        ds.ReadXml(Copyfolder & "\info.x")
                        dv = New DataView(ds.Tables(0))
                        dv.RowFilter = "Tip=3 and Ext=" & l.ToString
                        For g = 0 To dv.Count - 1
                            j = CShort(dv(g)("Nomer"))
                            q = j
                            ' Each object gets its own free number j in the target, tried upward
                            ' from its source number against any .O* file. Unlike the entries
                            ' above, its name gets no suffix.
                            Do While Directory.GetFiles(tekfolder, j.ToString & ".O*").Length > 0
                                j = CShort(j + 1)
                            Loop
                            ' Object files carry O plus the construction number as extension, so
                            ' q.O followed by l becomes j.O followed by n.
                            File.Copy(Copyfolder & "\" & q.ToString & ".O" & l.ToString, tekfolder & "\" & j.ToString & ".O" & n.ToString)
                            ' Ext temporarily holds the new object number j while Nomer keeps the
                            ' source number. The source number is still needed to find the
                            ' object's estimates and its tree node.
                            dr = dt.NewRow
                            dr("Nomer") = dv(g)("Nomer")
                            dr("Ext") = j
                            dr("Tip") = dv(g)("Tip")
                            dr("Naim") = dv(g)("Naim")
                            dr("Nomm") = dv(g)("Nomm")
                            dr("Vid") = dv(g)("Vid")
                            dr("S1") = dv(g)("S1")
                            dr("S2") = dv(g)("S2")
                            dr("R") = dv(g)("R")
                            dr("G") = dv(g)("G")
                            dt.Rows.Add(dr)
                        Next
                        dv1 = New DataView(dt)
                        ' dv1 is a live view over dt. Rows appended in this loop are Tip=2 and
                        ' never pass the Tip=3 filter, so dv1.Count stays fixed while dt grows.
                        dv1.RowFilter = "Tip=3"
                        For i = 0 To dv1.Count - 1
                            ' Each object's estimates are looked up in the source catalogue by its
                            ' source number, then attached to its new number taken from Ext.
                            dv.RowFilter = "Tip=2 and Ext=" & dv1(i)("Nomer")
                            For g = 0 To dv.Count - 1
                                dr = dt.NewRow
                                dr("Nomer") = dv(g)("Nomer")
                                dr("Ext") = dv1(i)("Ext")
                                dr("Tip") = dv(g)("Tip")
                                dr("Naim") = dv(g)("Naim")
                                dr("Nomm") = dv(g)("Nomm")
                                dr("Vid") = dv(g)("Vid")
                                dr("S1") = dv(g)("S1")
                                dr("S2") = dv(g)("S2")
                                dr("R") = dv(g)("R")
                                dr("G") = dv(g)("G")
                                dt.Rows.Add(dr)
                            Next
                        Next
                        ds.Clear()
                        ds.ReadXml(tekfolder & "\info.x")
                        ' For object rows the staged pair is unpacked: the new number j becomes
                        ' Nomer and the construction copy n becomes Ext. Estimate rows already
                        ' carry their final Nomer and Ext.
                        For Each dr In dt.Rows
                            dr1 = ds.Tables(0).NewRow
                            dr1("Folder") = tekfolder
                            If dr("Tip") = 3 Then
                                dr1("Nomer") = dr("Ext")
                                dr1("Ext") = n
                                ' The object's child nodes in the tree name the estimate files to
                                ' copy, from the source object number to the new one. For example,
                                ' 4.2 becomes 4.3 when object 2 took number 3.
                                For Each nod In dtn.Nodes
                                    If Mid(nod.Tag, 1, 1) = "O" And Mid(nod.Tag, 2) = dr("Nomer") Then
                                        For Each nod1 In nod.Nodes
                                            File.Copy(Copyfolder & "\" & Mid(nod1.Tag, 2) & "." & Mid(nod.Tag, 2), tekfolder & "\" & Mid(nod1.Tag, 2) & "." & dr("Ext").ToString)
                                        Next
                                    End If
                                Next
                            Else
                                dr1("Nomer") = dr("Nomer")
                                dr1("Ext") = dr("Ext")
                            End If
                            dr1("Tip") = dr("Tip")
                            dr1("Naim") = dr("Naim")
                            dr1("Nomm") = dr("Nomm")
                            dr1("Vid") = dr("Vid")
                            dr1("S1") = dr("S1")
                            dr1("S2") = dr("S2")
                            dr1("R") = dr("R")
                            dr1("G") = dr("G")
                            ds.Tables(0).Rows.Add(dr1)
                        Next
                        ds.AcceptChanges()
                        ' The target catalogue is written again, now with the object and object
                        ' estimate rows appended after those saved earlier.
                        ds.WriteXml(tekfolder & "\info.x")

                        MessageBox.Show(mess + " произведен!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End Try
                End If
            End If
        End If
    End Sub

End Class
