' Drives the database tree on the main form. Each top-level node tagged "P" is a folder, and the
' nodes below it carry tags whose first letter (S, O or L, optionally after an "x") names a kind
' and whose rest is a number. Selecting a node calls ObnInf, which turns the node's depth and tag
' into Tip, Nomer and Ext keys and shows the matching row of that folder's info.x in the name,
' number and kind fields. A pending name edit is saved through IzmNaim, or reverted by ObnInf when
' emptied, both from BtnOk and before the selection moves. The folder named Корзина is shown
' read-only, and InsNode places new nodes by the same depth rules.
Imports System
Imports System.Windows.Forms
Imports System.Data

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CanUndo serves as the dirty flag: ObnInf clears the undo buffer after filling TNaim, so only
    ''' a user edit makes it True. An emptied name reloads the stored one instead of saving a blank.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        If TNaim.CanUndo = False Then
            Exit Sub
        End If
        If TNaim.Text = "" Then
            ObnInf(TreeDB.SelectedNode)
        Else
            IzmNaim(TreeDB.SelectedNode)
        End If
    End Sub

    Private Sub TreeDB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeDB.DoubleClick
        Dim SelNode As TreeNode = TreeDB.SelectedNode
        ' Only leaves open on double-click: L nodes, or S and O nodes without children. The
        ' first-letter test skips x-prefixed tags such as "xL4", whose first letter is "x".
        If Mid(SelNode.Tag, 1, 1) = "L" Or (Mid(SelNode.Tag, 1, 1) = "O" And SelNode.FirstNode Is Nothing) Or (Mid(SelNode.Tag, 1, 1) = "S" And SelNode.FirstNode Is Nothing) Then
            BtnNew.Visible = False
            tBar.Focus()
            ' Mono's SendKeys reaches only an active X window (none under Xvfb): press BtnOpen, which this
            ' Enter presses on Windows once the handler is done.
            BeginInvoke(New MethodInvoker(Sub() tBar_ButtonClick(tBar, New ToolBarButtonClickEventArgs(BtnOpen))))
            BtnNew.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' One handler guards collapse, expand and select. While an editing panel is open, the tree
    ''' stays frozen unless obnTree is set. Otherwise the pending name edit is saved here, before
    ''' the selection changes, so TreeDB.SelectedNode is still the node that was edited.
    ''' </summary>
    Private Sub TreeDB_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeDB.BeforeCollapse, TreeDB.BeforeExpand, TreeDB.BeforeSelect
        If PanStr.Visible Or PanSm.Visible Or PanLsm.Visible Then
            If obnTree = False Then e.Cancel = True
        Else
            If TNaim.CanUndo = False Then
            Else
                If TNaim.Text = "" Then
                    ObnInf(TreeDB.SelectedNode)
                Else
                    IzmNaim(TreeDB.SelectedNode)
                End If
            End If
        End If
    End Sub

  

    Private Sub TreeDB_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeDB.AfterSelect
        If Not e.Node Is Nothing Then ObnInf(e.Node)
    End Sub
    ''' <summary>
    ''' Prepares the context menu. The node under the pointer becomes selected unless PanSm is open,
    ''' the shared flags are reset, and then visibility is set by depth. Paste is enabled only while
    ''' CloneNode holds a node.
    ''' </summary>
    Private Sub TreeDB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeDB.MouseDown
        Dim OnNode As TreeNode = TreeDB.GetNodeAt(e.X, e.Y)
        If PanSm.Visible = False Then
            If Not OnNode Is Nothing Then
                TreeDB.SelectedNode = OnNode
            End If
        End If
        Dim SelNode As TreeNode = TreeDB.SelectedNode
        MOpen.Enabled = True
        MUnDel.Enabled = True
        MSep1.Visible = True
        MCopy.Enabled = True
        MExp.Enabled = False
        If CloneNode Is Nothing Then
            MPaste.Enabled = False
        Else
            MPaste.Enabled = True
        End If

        ' On a normal folder node, copy and open are shown but disabled, so only paste can act.
        If SelNode.Tag = "P" And Not SelNode.Text = "Корзина" Then
            MUnDel.Visible = False
            MCopy.Visible = True
            MCopy.Enabled = False
            MPaste.Visible = True
            MOpen.Visible = True
            MOpen.Enabled = False
        ElseIf SelNode.Tag = "P" And SelNode.Text = "Корзина" Then
            MUnDel.Visible = True
            MUnDel.Enabled = False
            MCopy.Visible = False
            MPaste.Visible = False
            MOpen.Visible = False
            MSep1.Visible = False

        ElseIf SelNode.Parent.Tag = "P" Then
            If SelNode.Parent.Text = "Корзина" Then
                MUnDel.Visible = True
                MCopy.Visible = False
                MPaste.Visible = False
                MOpen.Visible = False
                MSep1.Visible = False
            Else
                MUnDel.Visible = False
                MCopy.Visible = True
                MPaste.Visible = True
                MOpen.Visible = True
                ' Export is enabled only for direct children of a normal folder.
                MExp.Enabled = True
            End If

        ElseIf SelNode.Parent.Parent.Tag = "P" Then
            If SelNode.Parent.Parent.Text = "Корзина" Then
                MUnDel.Visible = True
                MCopy.Visible = False
                MPaste.Visible = False
                MOpen.Visible = False
                MSep1.Visible = False
            Else
                MUnDel.Visible = False
                MCopy.Visible = True
                MPaste.Visible = True
                MOpen.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the edit fields for a node. Folder nodes show only their own text. Other nodes are
    ''' looked up by Tip (from depth and tag letter), Nomer (the node's tag number) and Ext (the
    ''' parent's tag number, or 0 at the first level).
    ''' </summary>
    Private Sub ObnInf(ByVal selnode As TreeNode)
        Dim dsFol As New DataSet
        dsFol.ReadXmlSchema(sPath & "\dsFol.xsd")
        TNaim.ClearUndo() ' Mono keeps the undo buffer when Text is set (.NET empties it), so a shown name would count as an edit
        If BtnDo.Visible = True Then mReg.Checked = False
        TNaim.Enabled = True
        LNomer.Visible = True
        TNomer.Visible = True
        BtnOk.Visible = True
        LVidLsm.Visible = False
        VidLsm.Visible = False

        Dim vidview As DataView
        Dim sfoldr As String = ""
        Dim tipp As Byte
        Dim nomerr As Short
        Dim extt As Short
        ' Folder nodes have no row in info.x, so the method stops here after showing the name.
        If selnode.Tag = "P" Then
            If selnode.Text = "Корзина" Then
                BtnOk.Visible = False
                TNaim.Enabled = False
            End If
            TNaim.Text = selnode.Text
            LNomer.Visible = False
            TNomer.Visible = False
            mReg.Visible = False
            lReg.Visible = False
            RegD.Visible = False
            Exit Sub
        ElseIf selnode.Parent.Tag = "P" Then
            sfoldr = selnode.Parent.Text
            mReg.Visible = True
            lReg.Visible = True
            RegD.Visible = True
            If sfoldr = "Корзина" Then
                BtnOk.Visible = False
                TNaim.Enabled = False
                mReg.Visible = False
            End If

            ' First level maps S to 5, O to 1 and L to 0. Mid skips one character, or two when the
            ' tag starts with "x"; for example, "xS7" gives Tip=5, Nomer=7, Ext=0.
            If Mid(selnode.Tag, 1, 1) = "S" Or Mid(selnode.Tag, 1, 2) = "xS" Then tipp = 5
            If Mid(selnode.Tag, 1, 1) = "O" Or Mid(selnode.Tag, 1, 2) = "xO" Then tipp = 1
            If Mid(selnode.Tag, 1, 1) = "L" Or Mid(selnode.Tag, 1, 2) = "xL" Then tipp = 0 : LVidLsm.Visible = True : VidLsm.Visible = True
            nomerr = IIf(Mid(selnode.Tag, 1, 1) = "S" Or Mid(selnode.Tag, 1, 1) = "O" Or Mid(selnode.Tag, 1, 1) = "L", Mid(selnode.Tag, 2), Mid(selnode.Tag, 3))
            extt = 0
        ElseIf selnode.Parent.Parent.Tag = "P" Then
            sfoldr = selnode.Parent.Parent.Text
            If sfoldr = "Корзина" Then
                BtnOk.Visible = False
                TNaim.Enabled = False
            End If
            If Mid(selnode.Tag, 1, 1) = "O" Or Mid(selnode.Tag, 1, 2) = "xO" Then
                tipp = 3
            ElseIf Mid(selnode.Tag, 1, 1) = "L" Or Mid(selnode.Tag, 1, 2) = "xL" Then
                ' At the second level O gives 3, and L gives 2 under an O parent and 4 otherwise.
                If Mid(selnode.Parent.Tag, 1, 1) = "O" Then tipp = 2 Else tipp = 4
                LVidLsm.Visible = True : VidLsm.Visible = True
            End If
            mReg.Visible = False
            lReg.Visible = False
            RegD.Visible = False
            ' Example: tag "L12" under parent "O3" gives Tip=2, Ext=3, Nomer=12.
            extt = IIf(Mid(selnode.Parent.Tag, 1, 1) = "S" Or Mid(selnode.Parent.Tag, 1, 1) = "O", Mid(selnode.Parent.Tag, 2), Mid(selnode.Parent.Tag, 3))
            nomerr = IIf(Mid(selnode.Tag, 1, 1) = "O" Or Mid(selnode.Tag, 1, 1) = "L", Mid(selnode.Tag, 2), Mid(selnode.Tag, 3))
        Else
            ' Third-level nodes are read as L under O, with Tip 2, and the folder is three levels
            ' up.
            sfoldr = selnode.Parent.Parent.Parent.Text
            tipp = 2
            LVidLsm.Visible = True : VidLsm.Visible = True
            extt = IIf(Mid(selnode.Parent.Tag, 1, 1) = "O", Mid(selnode.Parent.Tag, 2), Mid(selnode.Parent.Tag, 3))
            nomerr = IIf(Mid(selnode.Tag, 1, 1) = "L", Mid(selnode.Tag, 2), Mid(selnode.Tag, 3))
        End If
        ReadXmlFile(dsFol, smPath & "\" & sfoldr & "\info.x")
        vidview = New DataView(dsFol.Tables(0))
        ' The filter reads, for example, "Tip=2 and Nomer=12 and Ext=3". With no match, the fields
        ' keep their previous text.
        vidview.RowFilter = "Tip=" & tipp & " and Nomer=" & nomerr & " and Ext=" & extt


        If vidview.Count > 0 Then
            TNaim.Text = vidview(0)("Naim")
            TNomer.Text = vidview(0)("Nomm")
            ' Vid is used as an index into VidLsm's items.
            VidLsm.Text = VidLsm.Items(vidview(0)("Vid"))
        End If
    End Sub
    Private Sub InsNode(ByVal newnode As TreeNode)
        If newnode.Tag = "P" Then
            Dim ind As Integer
            For Each nd As TreeNode In TreeDB.Nodes
                If nd.Text = "Корзина" Then
                    ind = nd.Index
                    Exit For
                End If
            Next
            ' New folders go just before the Корзина node. If it is absent, ind stays 0 and the
            ' folder goes first.
            TreeDB.Nodes.Insert(ind, newnode)
        ElseIf TreeDB.SelectedNode.Tag = "P" Then
            ' Any other node becomes a direct child of the folder that holds the selection,
            ' whatever the selected node's depth.
            TreeDB.SelectedNode.Nodes.Add(newnode)
        ElseIf TreeDB.SelectedNode.Parent.Tag = "P" Then
            TreeDB.SelectedNode.Parent.Nodes.Add(newnode)
        ElseIf TreeDB.SelectedNode.Parent.Parent.Tag = "P" Then
            TreeDB.SelectedNode.Parent.Parent.Nodes.Add(newnode)
        Else
            TreeDB.SelectedNode.Parent.Parent.Parent.Nodes.Add(newnode)
        End If

    End Sub

End Class
