' Adds estimate rows picked in one of two dialogs to a row view, then recomputes the totals shown
' on the form. The frmAddSmO path copies the checked rows and reads the sums of Vid 3 rows from
' that entry's own XML file. It then renumbers the rows chapter by chapter, adds a Tip 6 chapter
' header for any chapter that lacks one, and calls StrItog. The frmAddSm path numbers the new rows
' after the current highest nom and calls OsmItog. StrItog writes the StrStroki sums of mdsSm into
' the St text boxes, and StrItog_dn reads those boxes back as its starting totals, so they must be
' filled first.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only rows with v = 1 in the dialog's result are copied. The rows of dv are then renumbered
    ''' so that the view ends sorted by chapter and then by number.
    ''' </summary>
    Private Sub AddSmO(ByRef dv As DataView)
        Dim dr As DataRowView
        Dim dvv As DataView
        Dim ds As DataSet
        Dim dt As DataTable
        Dim value
        Dim row As Integer
        Dim glv As Byte
        Dim nom As Short
        Dim s1, s2 As Integer

        Dim frm As frmAddSmO = New frmAddSmO()
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            dvv = frm.ResultValue

            dv.AllowNew = True
            For row = 0 To dvv.Count - 1
                If dvv.Item(row)("v") = 1 Then
                    dr = dv.AddNew
                    ' This value is only a placeholder, because the renumbering loop below gives
                    ' every non-header row a new nom. Until then it places new rows after existing
                    ' rows in the same chapter whose nom is below 113.
                    dr.Item("nom") = 113
                    dr.Item("Nomer") = dvv.Item(row)("Nomer")

                    dr.Item("Nomm") = dvv.Item(row)("Nomm")
                    dr.Item("Naim") = dvv.Item(row)("Naim")
                    dr.Item("Vid") = dvv.Item(row)("Vid")
                    dr.Item("Tip") = dvv.Item(row)("Tip")
                    dr.Item("Gl") = dvv.Item(row)("Gl")
                    If dvv.Item(row)("Vid") = 3 Then

                        Dim xmlSm As String
                        ' The entry's file lies in a folder named after the parent of the selected
                        ' tree node. The schema is read before the file so that the file's values
                        ' load into its typed columns.
                        xmlSm = smPath & "\" & TreeDB.SelectedNode.Parent.Text & "\" & dvv.Item(row)("Nomer") & ".O"
                        ds = New DataSet
                        ds.ReadXmlSchema(sPath & "\dsOsm.xsd")
                        ReadXmlFile(ds, xmlSm)
                        ' The extra amounts s1 and s2 come from the first dn row. A file with no
                        ' dn row throws here.
                        s1 = ds.Tables("dn").Rows(0)("s1")
                        s2 = ds.Tables("dn").Rows(0)("s2")
                        ' Compute returns DBNull when there are no lines, and DBNull's ToString is
                        ' "", so s1 is used alone. For example, lines summing to 1200 with s1 =
                        ' 300 give 1500.
                        value = ds.Tables("OsmStroki").Compute("Sum(SumSMR1)", "")
                        If value.ToString <> "" Then
                            value = value + s1
                        Else
                            value = s1
                        End If
                        dr.Item("SumSMR1") = value.ToString
                        value = ds.Tables("OsmStroki").Compute("Sum(SumSMR2)", "")
                        If value.ToString <> "" Then
                            value = value + s2
                        Else
                            value = s2
                        End If
                        dr.Item("SumSMR2") = value.ToString

                        value = ds.Tables("OsmStroki").Compute("Sum(SumOB1)", "")
                        ' The same empty-sum rule applies here, so a missing sum is stored as 0.
                        dr.Item("SumOB1") = IIf(value.ToString <> "", value.ToString, 0)
                        value = ds.Tables("OsmStroki").Compute("Sum(SumOB2)", "")
                        dr.Item("SumOB2") = IIf(value.ToString <> "", value.ToString, 0)
                        value = ds.Tables("OsmStroki").Compute("Sum(SumPR1)", "")
                        dr.Item("SumPR1") = IIf(value.ToString <> "", value.ToString, 0)
                        value = ds.Tables("OsmStroki").Compute("Sum(SumPR2)", "")
                        dr.Item("SumPR2") = IIf(value.ToString <> "", value.ToString, 0)
                    ElseIf dvv.Item(row)("Vid") = 0 Then
                        dr.Item("SumSMR1") = dvv.Item(row)("S1")
                        dr.Item("SumSMR2") = dvv.Item(row)("S2")

                    ElseIf dvv.Item(row)("Vid") = 1 Then
                        dr.Item("SumOB1") = dvv.Item(row)("S1")
                        dr.Item("SumOB2") = dvv.Item(row)("S2")
                    ElseIf dvv.Item(row)("Vid") = 2 Then
                        dr.Item("SumPR1") = dvv.Item(row)("S1")
                        dr.Item("SumPR2") = dvv.Item(row)("S2")
                    End If
                    dr.EndEdit()
                End If
            Next
            dv.Sort = "Gl,nom,Nomm"
            ' Header rows are collected in this empty copy. Adding them to dv during the walk
            ' would insert them into the sorted view and shift the indexes being walked.
            dt = dv.Table.Clone
            nom = 1
            ' A number set moves its row within the sorted view at once, so the walk goes over the
            ' rows in the order sorted here.
            Dim sorted() As DataRowView = dv.Cast(Of DataRowView).ToArray
            ' A header row sets glv to its chapter. glv is a Byte that starts at 0, so the first
            ' ordinary row of a chapter not preceded by its header creates one. For example, rows
            ' in Gl 2, 2, 3 with a header only for 2 get nom 1, 2, 3 and one new header for
            ' chapter 3.
            For row = 0 To dv.Count - 1
                If sorted(row)("Tip") = 6 Then
                    glv = sorted(row)("Gl")
                Else
                    sorted(row)("nom") = nom
                    nom += 1
                    If glv <> sorted(row)("Gl") Then
                        glv = sorted(row)("Gl")
                        dr = dt.DefaultView.AddNew
                        dr.Item("Nomer") = 0
                        dr.Item("Nomm") = "Глава № " & glv
                        ' The name comes from row glv − 1 of mdtgl, column n, with its first three
                        ' characters dropped.
                        dr.Item("Naim") = Mid(mdtgl.Rows(glv - 1).Item("n"), 4)
                        dr.Item("Vid") = 0
                        dr.Item("Tip") = 6
                        dr.Item("Gl") = glv
                        dr.EndEdit()
                    End If

                End If
            Next
            ' The buffered headers are appended only now, after the walk. They are given no nom
            ' here.
            For row = 0 To dt.DefaultView.Count - 1
                dr = dv.AddNew
                dr.Item("Nomer") = 0
                dr.Item("Nomm") = dt.DefaultView(row)("Nomm")
                dr.Item("Naim") = dt.DefaultView(row)("Naim")
                dr.Item("Vid") = 0
                dr.Item("Tip") = 6
                dr.Item("Gl") = dt.DefaultView(row)("Gl")
                dr.EndEdit()
            Next

            dv.AllowNew = False
            ' The final order is by chapter, then by the new numbers. StrItog then refreshes the
            ' construction totals from mdsSm.
            dv.Sort = "Gl,nom"
            Call StrItog()
        End If
        frm.Close()
    End Sub
    ''' <summary>
    ''' New rows are numbered in Nomm order, continuing after the highest nom already in dv.
    ''' </summary>
    Private Sub AddSm(ByRef dv As DataView)
        Dim dr As DataRowView
        Dim dvv As DataView
        Dim row As Integer
        Dim nom As Short

        Dim frm As frmAddSm = New frmAddSm()
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            dvv = frm.ResultValue
            dvv.Sort = "Nomm"
            dv.AllowNew = True
            ' nom starts at 0, so an empty dv gives new rows numbers from 1. Existing noms 1, 4
            ' and 2 give new rows 5, 6 and so on.
            For row = 0 To dv.Count - 1
                If nom < dv.Item(row)("nom") Then
                    nom = dv.Item(row)("nom")
                End If
            Next
            nom += 1
            For row = 0 To dvv.Count - 1
                If dvv.Item(row)("v") = 1 Then
                    dr = dv.AddNew
                    dr.Item("nom") = nom
                    nom += 1
                    dr.Item("Nomer") = dvv.Item(row)("Nomer")
                    dr.Item("Nomm") = dvv.Item(row)("Nomm")
                    dr.Item("Naim") = dvv.Item(row)("Naim")
                    dr.Item("Vid") = dvv.Item(row)("Vid")
                    ' The Vid mapping is the same as in AddSmO, but there is no Vid 3 file branch
                    ' and Gl is not copied.
                    If dvv.Item(row)("Vid") = 0 Then
                        dr.Item("SumSMR1") = dvv.Item(row)("S1")
                        dr.Item("SumSMR2") = dvv.Item(row)("S2")
                    ElseIf dvv.Item(row)("Vid") = 1 Then
                        dr.Item("SumOB1") = dvv.Item(row)("S1")
                        dr.Item("SumOB2") = dvv.Item(row)("S2")
                    ElseIf dvv.Item(row)("Vid") = 2 Then
                        dr.Item("SumPR1") = dvv.Item(row)("S1")
                        dr.Item("SumPR2") = dvv.Item(row)("S2")
                    End If
                    dr.Item("Tip") = dvv.Item(row)("Tip")
                    dr.EndEdit()
                End If
            Next
            dv.AllowNew = False
            Call OsmItog()
            If Kf.SelectedValue IsNot Nothing Then Kf_SelectedValueChanged(Kf, EventArgs.Empty) ' the Kf amount follows the new ΣСМР
        End If
        frm.Close()

    End Sub
    'Итоговая строка стройки
    Private Sub StrItog()
        ' Tip 6 chapter headers are left out of every sum. An empty sum gives DBNull, whose
        ' ToString is "", so the box shows 0.
        Dim value As Object
        value = mdsSm.Tables("StrStroki").Compute("Sum(SumSMR1)", "Tip<>6")
        StSMR1.Text = IIf(value.ToString <> "", value.ToString, 0)
        value = mdsSm.Tables("StrStroki").Compute("Sum(SumSMR2)", "Tip<>6")
        StSMR2.Text = IIf(value.ToString <> "", value.ToString, 0)
        value = mdsSm.Tables("StrStroki").Compute("Sum(SumOB1)", "Tip<>6")
        StOB1.Text = IIf(value.ToString <> "", value.ToString, 0)
        value = mdsSm.Tables("StrStroki").Compute("Sum(SumOB2)", "Tip<>6")
        StOB2.Text = IIf(value.ToString <> "", value.ToString, 0)
        value = mdsSm.Tables("StrStroki").Compute("Sum(SumPR1)", "Tip<>6")
        StPR1.Text = IIf(value.ToString <> "", value.ToString, 0)
        value = mdsSm.Tables("StrStroki").Compute("Sum(SumPR2)", "Tip<>6")
        StPR2.Text = IIf(value.ToString <> "", value.ToString, 0)
        ' The totals are parsed back from the text boxes with CLng. They are shown with no
        ' decimals and with digit grouping; for example, 1000 + 200 + 30 shows as 1230 with a
        ' group separator.
        TStIt1.Text = FormatNumber(CLng(StSMR1.Text) + CLng(StOB1.Text) + CLng(StPR1.Text), 0, , , TriState.True)
        TStIt2.Text = FormatNumber(CLng(StSMR2.Text) + CLng(StOB2.Text) + CLng(StPR2.Text), 0, , , TriState.True)
        ' An empty DataSet tells StrItog_dn to use the totals just shown and the dn table of
        ' mdsSm.
        Call StrItog_dn(New DataSet)
    End Sub
    ''' <summary>
    ''' Fills the amounts of the dn rows from the estimate totals, either of mdsSm or of a given
    ''' DataSet.
    ''' </summary>
    Private Sub StrItog_dn(ByVal ds As DataSet)
        Dim dv As DataView
        Dim totSmr1, totSmr2, totOb1, totOb2, totPr1, totPr2 As Long
        Dim s1, s2, o1, o2, p1, p2 As Long
        Dim value

        ' With no tables, the totals come from the on-screen boxes. Otherwise they are summed from
        ' ds's own StrStroki, using the same rules as StrItog.
        If ds.Tables.Count = 0 Then
            totSmr1 = StSMR1.Text
            totSmr2 = StSMR2.Text
            totOb1 = StOB1.Text
            totOb2 = StOB2.Text
            totPr1 = StPR1.Text
            totPr2 = StPR2.Text

            dv = New DataView(mdsSm.Tables("dn"))

        Else
            value = ds.Tables("StrStroki").Compute("Sum(SumSMR1)", "Tip<>6")
            totSmr1 = IIf(value.ToString <> "", value.ToString, 0)
            value = ds.Tables("StrStroki").Compute("Sum(SumSMR2)", "Tip<>6")
            totSmr2 = IIf(value.ToString <> "", value.ToString, 0)
            value = ds.Tables("StrStroki").Compute("Sum(SumOB1)", "Tip<>6")
            totOb1 = IIf(value.ToString <> "", value.ToString, 0)
            value = ds.Tables("StrStroki").Compute("Sum(SumOB2)", "Tip<>6")
            totOb2 = IIf(value.ToString <> "", value.ToString, 0)
            value = ds.Tables("StrStroki").Compute("Sum(SumPR1)", "Tip<>6")
            totPr1 = IIf(value.ToString <> "", value.ToString, 0)
            value = ds.Tables("StrStroki").Compute("Sum(SumPR2)", "Tip<>6")
            totPr2 = IIf(value.ToString <> "", value.ToString, 0)
            dv = New DataView(ds.Tables("dn"))
        End If
        ' Rows are walked in chapter order, then kn order. s1 to p2 are running subtotals since
        ' the last kn 22 row, and all start at 0.
        dv.Sort = "Gl,kn"
        For row As Integer = 0 To dv.Count - 1
            ' A kn 21 row receives the subtotal accumulated since the previous kn 22 row.
            If dv(row)("kn") = 21 Then
                dv(row).BeginEdit()
                dv(row)("s1") = s1
                dv(row)("s2") = s2
                dv(row)("o1") = o1
                dv(row)("o2") = o2
                dv(row)("p1") = p1
                dv(row)("p2") = p2
                dv(row).EndEdit()
            ElseIf dv(row)("kn") = 22 Then
                totSmr1 = s1 + totSmr1
                totSmr2 = s2 + totSmr2
                totOb1 = o1 + totOb1
                totOb2 = o2 + totOb2
                totPr1 = p1 + totPr1
                totPr2 = p2 + totPr2
                s1 = 0
                s2 = 0
                o1 = 0
                o2 = 0
                p1 = 0
                p2 = 0
                dv(row).BeginEdit()
                dv(row)("s1") = totSmr1
                dv(row)("s2") = totSmr2
                dv(row)("o1") = totOb1
                dv(row)("o2") = totOb2
                dv(row)("p1") = totPr1
                dv(row)("p2") = totPr2
                dv(row).EndEdit()
            ElseIf dv(row)("kn") > 0 Then
                If dv(row)("Gl") = 14 Then
                    ' The percentage is taken of SMR + OB + PR combined. For example, pr 2 with
                    ' totals 100000, 20000 and 30000 gives 3000. Assigning a Double to a Long
                    ' rounds to the nearest whole number, with ties going to even. p1 and p2 are
                    ' replaced rather than added to, so the next kn 21 or 22 row takes this
                    ' amount.
                    p1 = (dv(row)("pr") * (totSmr1 + totOb1 + totPr1)) / 100
                    p2 = (dv(row)("pr") * (totSmr2 + totOb2 + totPr2)) / 100
                    dv(row).BeginEdit()
                    dv(row)("p1") = p1
                    dv(row)("p2") = p2
                    dv(row).EndEdit()
                Else
                    ' When pr is 0, the stored amounts are kept but still added to the subtotals
                    ' below. Gl 8 scales SMR only, Gl 9 scales PR only and Gl 13 scales all three.
                    If dv(row)("pr") <> 0 Then
                        If dv(row)("Gl") = 8 Then
                            dv(row).BeginEdit()
                            dv(row)("s1") = (dv(row)("pr") * totSmr1) / 100
                            dv(row)("s2") = (dv(row)("pr") * totSmr2) / 100
                            dv(row).EndEdit()
                        ElseIf dv(row)("Gl") = 9 Then
                            dv(row).BeginEdit()
                            dv(row)("p1") = (dv(row)("pr") * totPr1) / 100
                            dv(row)("p2") = (dv(row)("pr") * totPr2) / 100
                            dv(row).EndEdit()
                        ElseIf dv(row)("Gl") = 13 Then
                            dv(row).BeginEdit()
                            dv(row)("s1") = (dv(row)("pr") * totSmr1) / 100
                            dv(row)("s2") = (dv(row)("pr") * totSmr2) / 100
                            dv(row)("o1") = (dv(row)("pr") * totOb1) / 100
                            dv(row)("o2") = (dv(row)("pr") * totOb2) / 100
                            dv(row)("p1") = (dv(row)("pr") * totPr1) / 100
                            dv(row)("p2") = (dv(row)("pr") * totPr2) / 100
                            dv(row).EndEdit()
                        End If
                    End If
                    ' DBNull amounts count as 0 in the running subtotals.
                    s1 = s1 + IIf(IsDBNull(dv(row)("s1")), 0, dv(row)("s1"))
                    s2 = s2 + IIf(IsDBNull(dv(row)("s2")), 0, dv(row)("s2"))
                    o1 = o1 + IIf(IsDBNull(dv(row)("o1")), 0, dv(row)("o1"))
                    o2 = o2 + IIf(IsDBNull(dv(row)("o2")), 0, dv(row)("o2"))
                    p1 = p1 + IIf(IsDBNull(dv(row)("p1")), 0, dv(row)("p1"))
                    p2 = p2 + IIf(IsDBNull(dv(row)("p2")), 0, dv(row)("p2"))
                End If
            End If
        Next
    End Sub
End Class
