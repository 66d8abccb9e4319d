' Renames a node of the tree after the user confirms, storing the new name from TNaim's text in
' the folder's info.x index and in the item's own data file. A folder node instead has its
' directory renamed. Nesting depth and the first letter of each Tag choose both the prompt and the
' files that change. A declined prompt or any exception ends with ObnInf called on the node; an
' exception is also reported in a message box.
Imports System.IO
Imports Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' selnode is expected to be a folder node tagged "P" or a descendant whose Tag is a letter (S,
    ''' O or L) followed by a number. The ancestor chain is walked without Nothing checks.
    ''' </summary>
    Private Sub IzmNaim(ByVal selnode As TreeNode)
        Dim r As DataRow, smds As New DataSet, rez As DialogResult, folderName As String
        ' folderName is the Text of the top "P" ancestor, found by testing depth one to four.
        ' Every file path below is built under smPath with this folder.
        If selnode.Tag = "P" Then
            folderName = selnode.Text
            rez = MessageBox.Show("Переименовать папку?", "Редактирование", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ElseIf selnode.Parent.Tag = "P" Then
            folderName = selnode.Parent.Text
            If Mid(selnode.Tag, 1, 1) = "S" Then
                rez = MessageBox.Show("Переименовать стройку?", "Редактирование", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ElseIf Mid(selnode.Tag, 1, 1) = "O" Then
                rez = MessageBox.Show("Переименовать объект?", "Редактирование", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Else
                rez = MessageBox.Show("Переименовать смету?", "Редактирование", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            End If
        ElseIf selnode.Parent.Parent.Tag = "P" Then
            folderName = selnode.Parent.Parent.Text
            If Mid(selnode.Tag, 1, 1) = "O" Then
                rez = MessageBox.Show("Переименовать объект?", "Редактирование", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Else
                rez = MessageBox.Show("Переименовать смету?", "Редактирование", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            End If
        Else
            folderName = selnode.Parent.Parent.Parent.Text
            rez = MessageBox.Show("Переименовать смету?", "Редактирование", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        End If
        ' Declining leaves every file untouched.
        If rez = DialogResult.No Then
            Call ObnInf(selnode)
            Exit Sub
        End If

        Try
            Dim v As DataView
            ' info.x is read from the old folder name before any directory move, because the move
            ' would otherwise make this path invalid.
            smds.ReadXmlSchema(sPath & "\dsFol.xsd")
            ReadXmlFile(smds, smPath & "\" & folderName & "\info.x")
            If selnode.Tag = "P" Then
                Directory.Move(smPath & "\" & selnode.Text, smPath & "\" & TNaim.Text)
                ' For a folder rename every index row's Folder column is set to the new name. No
                ' item file is touched.
                For Each r In smds.Tables(0).Rows
                    r.Item("Folder") = TNaim.Text
                Next
            ElseIf selnode.Parent.Tag = "P" And Mid(selnode.Tag, 1, 1) = "S" Then

                For Each r In smds.Tables(0).Rows
                    ' An index row matches by Tip, by the number after the tag letter, and by Ext.
                    ' Ext is 0 for items directly under the folder and the parent's number for
                    ' nested items. Every matching row is renamed.
                    If r.Item("Tip") = 5 And r.Item("Nomer") = Mid(selnode.Tag, 2) And r.Item("Ext") = 0 Then
                        r.Item("Naim") = TNaim.Text
                    End If
                Next
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsStr.xsd")
                ' Example: tag "S12" in folder "A" reads and rewrites smPath\A\12.St. Only the
                ' first row of its first table gets the new name.
                ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".St")
                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaim.Text
                mdsSm.AcceptChanges()
                WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".St")

            ElseIf selnode.Parent.Tag = "P" And Mid(selnode.Tag, 1, 1) = "O" Then

                For Each r In smds.Tables(0).Rows
                    If r.Item("Tip") = 1 And r.Item("Nomer") = Mid(selnode.Tag, 2) And r.Item("Ext") = 0 Then
                        r.Item("Naim") = TNaim.Text
                    End If
                Next
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsOsm.xsd")
                ' An O node directly under the folder uses file "<number>.O".
                ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".O")
                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaim.Text
                mdsSm.AcceptChanges()
                WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".O")

            ElseIf selnode.Parent.Tag = "P" And Mid(selnode.Tag, 1, 1) = "L" Then
                For Each r In smds.Tables(0).Rows
                    If r.Item("Tip") = 0 And r.Item("Nomer") = Mid(selnode.Tag, 2) And r.Item("Ext") = 0 Then
                        r.Item("Naim") = TNaim.Text
                    End If
                Next
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")
                ' An L node directly under the folder uses file "<number>.0" as written.
                ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".0")
                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaim.Text
                mdsSm.AcceptChanges()
                WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".0")

            ElseIf selnode.Parent.Parent.Tag = "P" And Mid(selnode.Tag, 1, 1) = "O" And Mid(selnode.Parent.Tag, 1, 1) = "S" Then

                For Each r In smds.Tables(0).Rows
                    If r.Item("Tip") = 3 And r.Item("Nomer") = Mid(selnode.Tag, 2) And r.Item("Ext") = Mid(selnode.Parent.Tag, 2) Then
                        r.Item("Naim") = TNaim.Text
                    End If
                Next
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsOsm.xsd")
                ' For an O under an S, the parent's number is appended to the extension. Example:
                ' "O4" under "S12" uses 4.O12.
                ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".O" & Mid(selnode.Parent.Tag, 2))
                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaim.Text
                mdsSm.AcceptChanges()
                WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".O" & Mid(selnode.Parent.Tag, 2))

            ElseIf selnode.Parent.Parent.Tag = "P" And Mid(selnode.Tag, 1, 1) = "L" And Mid(selnode.Parent.Tag, 1, 1) = "S" Then
                For Each r In smds.Tables(0).Rows
                    If r.Item("Tip") = 4 And r.Item("Nomer") = Mid(selnode.Tag, 2) And r.Item("Ext") = Mid(selnode.Parent.Tag, 2) Then
                        r.Item("Naim") = TNaim.Text
                    End If
                Next
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")
                ' For an L under an S, the file is "<number>.L<parent number>", for example 3.L12.
                ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".L" & Mid(selnode.Parent.Tag, 2))
                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaim.Text
                mdsSm.AcceptChanges()
                WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & ".L" & Mid(selnode.Parent.Tag, 2))

            Else
                ' Every other node ends here, such as an item under an O node. Its file is
                ' "<number>.<parent number>", so "L3" under "O7" uses 3.7.
                For Each r In smds.Tables(0).Rows
                    If r.Item("Tip") = 2 And r.Item("Nomer") = Mid(selnode.Tag, 2) And r.Item("Ext") = Mid(selnode.Parent.Tag, 2) Then
                        r.Item("Naim") = TNaim.Text
                    End If
                Next
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")
                ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & "." & Mid(selnode.Parent.Tag, 2))
                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaim.Text
                mdsSm.AcceptChanges()
                WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Tag, 2) & "." & Mid(selnode.Parent.Tag, 2))

                ' The parent's own file also stores this item's name in its OsmStroki table. Its
                ' file is "<parent>.O" when the grandparent is the folder, or
                ' "<parent>.O<grandparent>" otherwise.
                mdsSm = New DataSet
                mdsSm.ReadXmlSchema(sPath & "\dsOsm.xsd")
                If Mid(selnode.Parent.Parent.Tag, 1, 1) = "P" Then
                    ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Parent.Tag, 2) & ".O")
                Else
                    ReadXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Parent.Tag, 2) & ".O" & Mid(selnode.Parent.Parent.Tag, 2))
                End If

                v = New DataView(mdsSm.Tables("OsmStroki"))
                ' For "L3" this filter is "Tip=2 and Nomer=3".
                v.RowFilter = "Tip=2 and Nomer=" & (Mid(selnode.Tag, 2))
                ' If no row matches, v(0) throws. The exception reaches the Catch after the item
                ' file has already been rewritten.
                v(0).BeginEdit()
                v(0).Item("Naim") = TNaim.Text
                v(0).EndEdit()
                mdsSm.AcceptChanges()

                If Mid(selnode.Parent.Parent.Tag, 1, 1) = "P" Then
                    WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Parent.Tag, 2) & ".O")
                Else
                    WriteXmlFile(mdsSm, smPath & "\" & folderName & "\" & Mid(selnode.Parent.Tag, 2) & ".O" & Mid(selnode.Parent.Parent.Tag, 2))
                End If
            End If
            ' The node text changes only after every file write has succeeded.
            selnode.Text = TNaim.Text
            TNaim.ClearUndo()
            smds.AcceptChanges()
            ' After a folder rename, info.x is written under the new directory name, which exists
            ' only because of the earlier Directory.Move.
            If selnode.Tag = "P" Then
                WriteXmlFile(smds, smPath & "\" & TNaim.Text & "\info.x")
            Else
                WriteXmlFile(smds, smPath & "\" & folderName & "\info.x")
            End If
        Catch ex As Exception
            ' A folder rename always reports a fixed "invalid characters in folder name" message.
            ' Other nodes show the exception text. ObnInf then runs just as it does when the user
            ' declines.
            MessageBox.Show(IIf(selnode.Tag = "P", "Неразрешенные символы в наименовании папки", ex.Message), "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call ObnInf(selnode)
        End Try

    End Sub


End Class
