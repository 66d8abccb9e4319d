' Computes the totals shown on this form and writes totals back into the XML files behind the
' tree. OsmItog and LsmItog sum columns of tables in mdsSm into text boxes. SumStr and SumOsm each
' read one file, change the row that matches the selected tree node, and write the file back to
' the same path. Both write the Sum1 and Sum2 text, which LsmItog fills, so that text must be
' current when they run. The file and folder names come from the node tags, where the first
' character is a type letter and the rest is a number.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Function Itogs"
    Private Sub OsmItog()
        Dim il As Object

        il = mdsSm.Tables("OsmStroki").Compute("Sum(SumSMR1)", "")
        ' Compute returns DBNull when the table has no rows or only nulls, and its ToString is
        ' empty, so the box shows 0 instead of staying blank.
        _Smr1.Text = IIf(il.ToString <> "", il.ToString, 0)

        il = mdsSm.Tables("OsmStroki").Compute("Sum(SumSMR2)", "")
        _Smr2.Text = IIf(il.ToString <> "", il.ToString, 0)

        ' CLng parses both boxes, so SumKf1 and SumKf2 must hold numeric text. For example, _Smr1
        ' = 1500 and SumKf1 = 200 give SumSMR1 = 1700.
        SumSMR1.Text = CLng(_Smr1.Text) + CLng(SumKf1.Text)
        SumSMR2.Text = CLng(_Smr2.Text) + CLng(SumKf2.Text)

        il = mdsSm.Tables("OsmStroki").Compute("Sum(SumOB1)", "")
        SumOB1.Text = IIf(il.ToString <> "", il.ToString, 0)

        il = mdsSm.Tables("OsmStroki").Compute("Sum(SumOB2)", "")
        SumOB2.Text = IIf(il.ToString <> "", il.ToString, 0)

        il = mdsSm.Tables("OsmStroki").Compute("Sum(SumPR1)", "")
        SumPR1.Text = IIf(il.ToString <> "", il.ToString, 0)

        il = mdsSm.Tables("OsmStroki").Compute("Sum(SumPR2)", "")
        SumPR2.Text = IIf(il.ToString <> "", il.ToString, 0)

        ' The grand total adds the three column totals. For example, 1700 + 300 + 0 gives 2000,
        ' shown with no decimals and with digit grouping, which is the fifth FormatNumber
        ' argument.
        TIt1.Text = FormatNumber(CLng(SumSMR1.Text) + CLng(SumOB1.Text) + CLng(SumPR1.Text), 0, , , TriState.True)
        TIt2.Text = FormatNumber(CLng(SumSMR2.Text) + CLng(SumOB2.Text) + CLng(SumPR2.Text), 0, , , TriState.True)
    End Sub

    Friend Sub LsmItog()
        Dim il As Object
        ' Rows whose m equals 6 are left out of both sums.
        il = mdsSm.Tables("sm").Compute("Sum(s1)", "m<>6")
        Sum1.Text = IIf(il.ToString <> "", il.ToString, 0)
        il = mdsSm.Tables("sm").Compute("Sum(s2)", "m<>6")
        Sum2.Text = IIf(il.ToString <> "", il.ToString, 0)
        ' This redraws the grid so it matches the new totals.
        dgvLsm.Refresh()
    End Sub
#End Region

#Region "Menu Itogs"
    Private Sub SumStr(ByVal selnode As TreeNode)
        Dim dsDB As New DataSet
        Dim dv As DataView
        Dim tpc As Byte
        Dim s1, s2 As Long
        Dim st As String
        ' The parent node's text is the folder name under smPath, both for reading and for
        ' writing.
        st = selnode.Parent.Text
        dsDB.ReadXmlSchema(sPath & "\dsStr.xsd") 'схема БД СМ
        ' ReadXmlFile fills dsDB from the file that WriteXmlFile writes at the end, so every edit in
        ' between goes to the same path.
        ReadXmlFile(dsDB, smPath & "\" & st & "\" & Mid(selnode.Tag, 2) & ".St")

        ' The first letter of the selected node's tag picks the case. "O" gives 3, "L" under a
        ' parent tagged "S" gives 4, and anything else gives 2.
        If Mid(CType(TreeDB.SelectedNode.Tag, String), 1, 1) = "O" Then
            tpc = 3
        ElseIf Mid(CType(TreeDB.SelectedNode.Tag, String), 1, 1) = "L" And Mid(CType(TreeDB.SelectedNode.Parent.Tag, String), 1, 1) = "S" Then
            tpc = 4
        Else : tpc = 2
        End If

        ' Each branch below uses dv(0), so the filter must match a row or the call throws.
        dv = New DataView(dsDB.Tables("StrStroki"))


        If tpc = 4 Then
            ' The number after the tag letter is put into the filter unquoted, so it must be
            ' numeric.
            dv.RowFilter = "Tip=4 and Nomer=" & Mid(CType(TreeDB.SelectedNode.Tag, String), 2)
            Dim vi As Byte
            ' Vid selects which column pair receives Sum1 and Sum2, and the other two pairs are
            ' set to 0. A value other than 0, 1 or 2 writes Vid but leaves all sums unchanged.
            vi = Vid.SelectedValue
            With dv(0)
                .BeginEdit()
                .Item("Naim") = TNaimLsm.Text
                .Item("Nomm") = TNomerLsm.Text
                .Item("Vid") = vi
                If vi = 0 Then
                    .Item("SumSMR1") = Sum1.Text
                    .Item("SumSMR2") = Sum2.Text
                    .Item("SumOB1") = 0
                    .Item("SumOB2") = 0
                    .Item("SumPR1") = 0
                    .Item("SumPR2") = 0
                ElseIf vi = 1 Then
                    .Item("SumSMR1") = 0
                    .Item("SumSMR2") = 0
                    .Item("SumOB1") = Sum1.Text
                    .Item("SumOB2") = Sum2.Text
                    .Item("SumPR1") = 0
                    .Item("SumPR2") = 0
                ElseIf vi = 2 Then
                    .Item("SumSMR1") = 0
                    .Item("SumSMR2") = 0
                    .Item("SumOB1") = 0
                    .Item("SumOB2") = 0
                    .Item("SumPR1") = Sum1.Text
                    .Item("SumPR2") = Sum2.Text
                End If
                .EndEdit()
            End With

        ElseIf tpc = 3 Or tpc = 2 Then
            Dim dsOSm As New DataSet
            Dim il As Object
            dsOSm.ReadXmlSchema(sPath & "\dsOsm.xsd")
            If tpc = 3 Then
                ' In case 3 the file is named from the selected node. In case 2 it is named from
                ' that node's parent. Both add ".O" and selnode's number.
                ReadXmlFile(dsOSm, smPath & "\" & st & "\" & Mid(CType(TreeDB.SelectedNode.Tag, String), 2) & ".O" & Mid(CType(selnode.Tag, String), 2))
                dv.RowFilter = "Tip=3 and Nomer=" & Mid(CType(TreeDB.SelectedNode.Tag, String), 2)
            Else
                ReadXmlFile(dsOSm, smPath & "\" & st & "\" & Mid(CType(TreeDB.SelectedNode.Parent.Tag, String), 2) & ".O" & Mid(CType(selnode.Tag, String), 2))
                dv.RowFilter = "Tip=3 and Nomer=" & Mid(CType(TreeDB.SelectedNode.Parent.Tag, String), 2)
            End If
            ' The first dn row supplies the amounts that are added to the construction sums below.
            s1 = dsOSm.Tables("dn").Rows(0).Item("s1")
            s2 = dsOSm.Tables("dn").Rows(0).Item("s2")
            'Итоги по затратам 
            With dv(0)
                .BeginEdit()
                .Item("Naim") = dsOSm.Tables("Osm").Rows(0).Item("Naim")
                .Item("Nomm") = dsOSm.Tables("Osm").Rows(0).Item("Nomer")
                il = dsOSm.Tables("OsmStroki").Compute("Sum(SumSMR1)", "")
                If il.ToString <> "" Then
                    ' For example, OsmStroki SumSMR1 totaling 10000 with s1 = 500 stores 10500.
                    ' With no rows, only 500 is stored.
                    il = il + s1
                Else
                    il = s1
                End If
                .Item("SumSMR1") = il.ToString
                il = dsOSm.Tables("OsmStroki").Compute("Sum(SumSMR2)", "")
                If il.ToString <> "" Then
                    il = il + s2
                Else
                    il = s2
                End If
                .Item("SumSMR2") = il.ToString
                il = dsOSm.Tables("OsmStroki").Compute("Sum(SumOB1)", "")
                .Item("SumOB1") = IIf(il.ToString <> "", il.ToString, 0)
                il = dsOSm.Tables("OsmStroki").Compute("Sum(SumOB2)", "")
                .Item("SumOB2") = IIf(il.ToString <> "", il.ToString, 0)
                il = dsOSm.Tables("OsmStroki").Compute("Sum(SumPR1)", "")
                .Item("SumPR1") = IIf(il.ToString <> "", il.ToString, 0)
                il = dsOSm.Tables("OsmStroki").Compute("Sum(SumPR2)", "")
                .Item("SumPR2") = IIf(il.ToString <> "", il.ToString, 0)
                .EndEdit()
            End With
        End If

        ' This runs on the edited dataset, so it sees the new row values before the file is saved.
        StrItog_dn(dsDB)

        ' Changes are committed first, so the file that is written holds the edited values as
        ' current data.
        dsDB.AcceptChanges()

        WriteXmlFile(dsDB, smPath & "\" & st & "\" & Mid(selnode.Tag, 2) & ".St")
    End Sub

    ''' <summary>
    ''' Writes the local sheet totals into its row of the object file. It then recalculates the dn
    ''' amounts from the new construction work sum.
    ''' </summary>
    Private Sub SumOsm(ByVal selnode As TreeNode)
        Dim dsOsm As New DataSet
        Dim il As Object
        Dim st As String
        Dim dv, dvstr As DataView


        ' A parent tag that starts with "P" means the folder is the parent node and the file ends
        ' in ".O". Otherwise the folder is the grandparent and the file name adds the parent's
        ' number after ".O".
        If Mid(CType(selnode.Parent.Tag, String), 1, 1) = "P" Then
            st = selnode.Parent.Text
        Else
            st = selnode.Parent.Parent.Text
        End If


        dsOsm.ReadXmlSchema(sPath & "\dsOsm.xsd")
        If Mid(CType(selnode.Parent.Tag, String), 1, 1) = "P" Then
            ReadXmlFile(dsOsm, smPath & "\" & st & "\" & Mid(CType(selnode.Tag, String), 2) & ".O")
        Else
            ReadXmlFile(dsOsm, smPath & "\" & st & "\" & Mid(CType(selnode.Tag, String), 2) & ".O" & Mid(CType(selnode.Parent.Tag, String), 2))
        End If
        dv = New DataView(dsOsm.Tables("OsmStroki"))
        dvstr = New DataView(dsOsm.Tables("dn"))
        ' The row for this local sheet is the one with Tip 2 whose number matches the selected
        ' node. dv(0) below needs that row to exist.
        dv.RowFilter = "Tip=2 and Nomer=" & Mid(CType(TreeDB.SelectedNode.Tag, String), 2)
        Dim vi As Byte
        vi = Vid.SelectedValue
        With dv(0)
            .BeginEdit()
            .Item("Naim") = TNaimLsm.Text
            .Item("Nomm") = TNomerLsm.Text
            .Item("Vid") = vi
            If vi = 0 Then
                .Item("SumSMR1") = Sum1.Text
                .Item("SumSMR2") = Sum2.Text
                .Item("SumOB1") = 0
                .Item("SumOB2") = 0
                .Item("SumPR1") = 0
                .Item("SumPR2") = 0
            ElseIf vi = 1 Then
                .Item("SumSMR1") = 0
                .Item("SumSMR2") = 0
                .Item("SumOB1") = Sum1.Text
                .Item("SumOB2") = Sum2.Text
                .Item("SumPR1") = 0
                .Item("SumPR2") = 0
            ElseIf vi = 2 Then
                .Item("SumSMR1") = 0
                .Item("SumSMR2") = 0
                .Item("SumOB1") = 0
                .Item("SumOB2") = 0
                .Item("SumPR1") = Sum1.Text
                .Item("SumPR2") = Sum2.Text
            End If
            .EndEdit()
        End With
        dsOsm.AcceptChanges()

        ' This must follow the row edit so the sum includes the new values, also when the kind
        ' changed away from construction work and took its amounts out.
        Dim s1, s2 As Long
        il = dsOsm.Tables("OsmStroki").Compute("Sum(SumSMR1)", "")

        s1 = IIf(il.ToString <> "", il, 0)
        il = dsOsm.Tables("OsmStroki").Compute("Sum(SumSMR2)", "")
        s2 = IIf(il.ToString <> "", il, 0)


        With dvstr(0)
            .BeginEdit()
            ' Each dn amount is pr percent of the construction sum, rounded to a whole number. For
            ' example, s1 = 10000 and pr = 5 give 500. Math.Round uses banker's rounding by
            ' default, so 2.5 becomes 2.
            .Item("s1") = Math.Round((s1 * dvstr(0).Item("pr")) / 100, 0)
            .Item("s2") = Math.Round((s2 * dvstr(0).Item("pr")) / 100, 0)
            .EndEdit()
        End With
        dsOsm.AcceptChanges()

        ' The same tag test as above picks the path, so the file is written back to the path it
        ' was read from.
        If Mid(CType(selnode.Parent.Tag, String), 1, 1) = "P" Then
            WriteXmlFile(dsOsm, smPath & "\" & st & "\" & Mid(CType(selnode.Tag, String), 2) & ".O")
        Else
            WriteXmlFile(dsOsm, smPath & "\" & st & "\" & Mid(CType(selnode.Tag, String), 2) & ".O" & Mid(CType(selnode.Parent.Tag, String), 2))
        End If
    End Sub
#End Region

#Region "Var Form"

#End Region

End Class
