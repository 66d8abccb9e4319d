Public Class frmSrav
    ''' <summary>
    ''' dsSm receives one estimate file at a time. dsR only wraps the finished protocol table so it
    ''' can be passed to PrintSm.
    ''' </summary>
    Dim dsSm, dsR As DataSet
    ''' <summary>
    ''' Collects the comparison protocol: analog rows are loaded first, estimate rows are merged in,
    ''' and matched rows are then removed, so the rows left are the discrepancies.
    ''' </summary>
    Dim dtS As New DataTable("protokol")
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Dim Rez As DialogResult
        Rez = MessageBox.Show("Выполнить сравнение текущей сметы с выбранным объектом-аналогом?", "Протокол сравнения", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Rez = System.Windows.Forms.DialogResult.Yes Then
            Cursor = Windows.Forms.Cursors.WaitCursor
            ' ZapData has already shown the error when it returns False, so the form only closes.
            If Not ZapData() Then Me.Close() : Exit Sub
            dtS.AcceptChanges()
            ' Rows remain only where an estimate total differs from the analog total, where a row
            ' has no counterpart, or where a section still contains differing detail rows.
            If dtS.Rows.Count > 0 Then
                dsR = New DataSet("ds1")
                dsR.Tables.Add(dtS)
                PrintSm(dsR, "protokol")
            Else
                MessageBox.Show("Несоответствий не обнаружено." & vbCrLf & "Текущий объект идентичен выбранному объекту-аналогу ТСН-2001.18", "Полное совпадение!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Cursor = Windows.Forms.Cursors.Default

            BtnOk.Enabled = False
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
    Private Sub frmSrav_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim dtL As New DataTable
        Dim da As OleDb.OleDbDataAdapter
        ' Lists the analogs with the top-level (kod1=0) name from MBook_Et. sh is "1." plus kod0
        ' padded to three digits, so kod0=7 gives "1.007".
        Dim sqlstr As String = "Select '1.' & format(an.kod0,'000') as sh,an.naim,mb.o_name " & _
               "From analogi an inner join (Select kod0,o_name from MBook_Et where kod1=0) mb on  an.kod0Et=mb.kod0 order by an.kod0"

        da = New OleDb.OleDbDataAdapter(sqlstr, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
        Try
            da.Fill(dtL)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' OK is disabled because ZapData reads the analog code from the current grid row, and
            ' that row does not exist after a failed load.
            BtnOk.Enabled = False
        End Try
        dgvList.DataSource = dtL

        ' Preselects the analog whose sh equals stroka; "00000" means nothing to preselect.
        If stroka <> "00000" Then
            For Each dgvR As Windows.Forms.DataGridViewRow In dgvList.Rows
                If dgvR.Cells("sh").Value = stroka Then
                    dgvList.CurrentCell = dgvR.Cells("sh")
                    Exit For
                End If
            Next

        End If
    End Sub

    ' False when the reference data could not be read; the error has been shown.
    Private Function ZapData() As Boolean
        Dim drN As DataRowView
        Dim dtP As DataTable
        Dim dvDet, dvKlad, dvLinks, dvStr As DataView
        Dim Nm As String
        Dim i, j As Integer
        Dim da As OleDb.OleDbDataAdapter
        Dim sqlstr, sectionName As String
        Dim col As DataColumn

        ' Carries the name of the latest section header (m=6) forward so it can prefix the rows
        ' that follow it.
        sectionName = ""
        pBar.Visible = True
        ' Maximum is set later to the file count plus three, one step for each estimate file and
        ' three for the final passes.
        pBar.Minimum = 1
        pBar.Step = 1
        ' Loads every row of the chosen analog. kod0 comes back out of sh: Mid("1.007",3,3) is
        ' "007", which gives 7. The full code appends kod1, kod2 and kod3 as two digits each, so
        ' 7/2/3/0 becomes "1.007020300". R=0 and nom=0 mark unmatched analog rows.
        sqlstr = "Select kod1,kod2,kod3,'1.' & format(kod0,'000') & " & _
                 "format(kod1,'00') & format(kod2,'00') & format(kod3,'00') as sh,0 as R,0 as nom," & _
                 "o_name,edizm,objem as objemE,Round(e_Vsego*objem,0) as VsegoE From analogi_svod where kod0=" & CInt(Mid(dgvList("sh", dgvList.CurrentRow.Index).Value, 3, 3)) & " order by kod1,kod2,kod3"

        da = New OleDb.OleDbDataAdapter(sqlstr, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
        Try
            da.Fill(dtS)

            ' For each kod1/kod2 group with kod2<>0 whose largest kod3 is 0, adds a copy of that
            ' row with kod3=1 and sh ending in "01". Groups without third-level rows thus also get
            ' a detail row.
            sqlstr = "SELECT an.kod1,an.kod2,1 as kod3,'1.' & format(an.kod0,'000') & " & _
                            "format(an.kod1,'00') & format(an.kod2,'00') & '01' as sh,0 as R,0 as nom,an.o_name," & _
                            "an.edizm,an.objem as objemE,round(an.e_Vsego*an.objem,0) as VsegoE FROM analogi_svod an INNER JOIN " & _
                            "(SELECT kod0,kod1,kod2,MAX(kod3) AS km FROM analogi_svod WHERE kod2<>0 and kod0=" & CInt(Mid(dgvList("sh", dgvList.CurrentRow.Index).Value, 3, 3)) & _
                            " GROUP BY kod0,kod1,kod2 HAVING MAX(kod3)=0) am " & _
                            "ON an.kod0=am.kod0 and an.kod1=am.kod1 and an.kod2=am.kod2 and an.kod3=am.km ORDER BY an.kod1,an.kod2,an.kod3"
            ' The adapter is reused with the new text, and Fill appends to the rows already in
            ' dtS.
            da.SelectCommand.CommandText = sqlstr
            da.Fill(dtS)
            '--- добавляем расшифровку(от III уровня)
            RC.MSmNewR_Click(dtS, "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        ' The columns are added after filling. L holds the estimate number, and objem and Vsego
        ' hold the estimate's volume and total; analog rows keep these empty until they are
        ' matched.
        col = New DataColumn
        col.ColumnName = "L"
        col.DataType = Type.GetType("System.String")
        dtS.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "objem"
        col.DataType = Type.GetType("System.Single")
        dtS.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "Vsego"
        col.DataType = Type.GetType("System.Int64")
        dtS.Columns.Add(col)
        dvStr = New DataView(dtS)

        dsSm = New DataSet
        ' The schema is loaded once, and dsSm is cleared and refilled for each file.
        dsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")

        ' Et is the file extension, taken from the selected node's Tag without its first
        ' character.
        Dim Et As String = Mid(frmM.TreeDB.SelectedNode.Tag, 2)

        ' The folder name comes from the parent node when its Tag starts with "P", otherwise from
        ' the grandparent.
        If Mid(frmM.TreeDB.SelectedNode.Parent.Tag, 1, 1) = "P" Then
            Nm = frmM.TreeDB.SelectedNode.Parent.Text
        Else
            Nm = frmM.TreeDB.SelectedNode.Parent.Parent.Text
        End If

        ' Each OsmStroki row names one estimate file, read from smPath\Nm\Nomer.Et.
        dvKlad = New DataView(frmM.mdsSm.Tables("OsmStroki"))
        pBar.Maximum = dvKlad.Count + 3
        For i = 0 To dvKlad.Count - 1
            dsSm.Clear()

            ReadXmlFile(dsSm, smPath & "\" & Nm & "\" & dvKlad(i)("Nomer").ToString & "." & Et)
            dvLinks = New DataView(dsSm.Tables("sm"))
            ' The R,nom order makes a section header (m=6) arrive before its rows, so sectionName
            ' is current when they are added.
            dvLinks.Sort = "R,nom"
            For j = 0 To dvLinks.Count - 1
                ' m=6 rows only set the section name, m=1 rows are matched against analog rows,
                ' and all other rows are added as estimate-only rows.
                If dvLinks(j)("m") = 6 Then
                    sectionName = dvLinks(j)("n")
                ElseIf dvLinks(j)("m") <> 1 Then
                    drN = dvStr.AddNew
                    drN("L") = dsSm.Tables(0).Rows(0)("Nomer")
                    drN("R") = dvLinks(j)("R")
                    drN("nom") = dvLinks(j)("nom")
                    drN("sh") = dvLinks(j)("p")
                    If sectionName <> dvLinks(j)("n") Then
                        drN("o_name") = sectionName & " " & dvLinks(j)("n")
                    Else
                        drN("o_name") = dvLinks(j)("n")
                    End If
                    ' kod3=0 keeps added rows out of the kod3<>0 detail searches below.
                    drN("kod3") = 0
                    drN("edizm") = dvLinks(j)("izm")
                    drN("objem") = dvLinks(j)("k")
                    drN("Vsego") = dvLinks(j)("s2")
                    drN.EndEdit()
                Else
                    '---разделительные строки в результат попадают только те, что с объемом
                    dvStr.RowFilter = "sh='" & dvLinks(j)("p") & "' and nom=0"
                    ' On a match, the analog row itself receives the estimate values, so Vsego
                    ' sits next to VsegoE in one row.
                    If dvStr.Count <> 0 Then
                        '---может быть только один такой 
                        dvStr(0).BeginEdit()
                        dvStr(0)("L") = dsSm.Tables(0).Rows(0)("Nomer")
                        dvStr(0)("R") = dvLinks(j)("R")
                        dvStr(0)("nom") = dvLinks(j)("nom")
                        dvStr(0)("objem") = dvLinks(j)("k")
                        dvStr(0)("Vsego") = dvLinks(j)("s2")
                        dvStr(0).EndEdit()
                    Else
                        ' No analog row has this code, so the estimate row is added on its own.
                        drN = dvStr.AddNew
                        drN("L") = dsSm.Tables(0).Rows(0)("Nomer")
                        drN("R") = dvLinks(j)("R")
                        drN("nom") = dvLinks(j)("nom")
                        drN("sh") = dvLinks(j)("p")
                        If sectionName <> dvLinks(j)("n") Then
                            drN("o_name") = sectionName & " " & dvLinks(j)("n")
                        Else
                            drN("o_name") = dvLinks(j)("n")
                        End If
                        drN("kod3") = 0
                        drN("edizm") = dvLinks(j)("izm")
                        drN("objem") = dvLinks(j)("k")
                        drN("Vsego") = dvLinks(j)("s2")
                        drN.EndEdit()
                    End If

                End If


            Next
            pBar.PerformStep()
        Next
        pBar.Visible = False
        ' Removes rows whose estimate total equals the analog total.
        dvStr.RowFilter = "Vsego=VsegoE"
        ' A deleted row leaves the filtered view, so deleting index 0 repeatedly empties it.
        While dvStr.Count > 0
            dvStr(0).Delete()
        End While
        pBar.PerformStep()
        ' Commits the deletions so the copy holds only surviving rows.
        dtS.AcceptChanges()
        ' The detail searches run on this snapshot, so setting kod1 to 0 in dtS does not affect
        ' them.
        dtP = dtS.Copy
        dvDet = New DataView(dtP)
        '---удаляем все разделы в которых все работы выполнились верно
        dvStr.RowFilter = "kod3=0 and nom=0"
        For i = 0 To dvStr.Count - 1
            If dvStr(i)("kod2") = 0 Then
                dvDet.RowFilter = "kod3<>0 and kod1=" & dvStr(i)("kod1")
            Else
                dvDet.RowFilter = "kod3<>0 and kod1=" & dvStr(i)("kod1") & " and kod2=" & dvStr(i)("kod2")
            End If

            ' No detail row survived, for example section kod1=2 after all its works matched, so
            ' the section is marked for removal with kod1=0.
            If dvDet.Count = 0 Then
                dvStr(i).BeginEdit()
                dvStr(i)("kod1") = 0
                dvStr(i).EndEdit()
            End If
        Next
        pBar.PerformStep()
        ' Deletes the marked sections together with any row whose kod1 was 0 from the start, such
        ' as the analog's top-level row.
        dvStr.RowFilter = "kod1=0"
        While dvStr.Count > 0
            dvStr(0).Delete()
        End While
        dtS.AcceptChanges()
        pBar.PerformStep()
        Return True
    End Function

End Class
