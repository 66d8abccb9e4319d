' Shows a checklist of entries from a reference table and hands the caller a view of the entries
' the user marked. On load, the value of frmS.reg picks the table and the window title. The form
' adds a string column "v" as a check marker and removes entries whose code already appears in
' frmS.dgDop for that reg. Checking an item writes "0" into its "v" column, and when reg is 8 only
' one item stays marked. OK hides the form and exposes the DataView through ResultValue. Cancel,
' or OK with nothing checked, closes the form with Cancel.
Imports System.Data
Imports System.Globalization
Public Class frmAddKf
    Dim dv As DataView
    Dim dsSpr As New DataSet
    Private moResultValue As Object
    Public Property ResultValue() As Object
        Get
            ResultValue = moResultValue
        End Get
        Set(ByVal Value As Object)
            moResultValue = Value
        End Set
    End Property
    Private Sub BtnEscAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEscAdd.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtnOkAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOkAdd.Click
        If ChLB.CheckedItems.Count > 0 Then
            Me.DialogResult = DialogResult.OK
            ' This commits the load-time deletions and the "v" edits, so the caller reads a view
            ' without the removed rows.
            dsSpr.AcceptChanges()
            ResultValue = dv
            ' The form is hidden rather than closed, so the caller can still read ResultValue and
            ' the checked rows after ShowDialog returns.
            Me.Hide()
        Else
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub frmAddKf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dc As DataColumn
        dsSpr.Clear()
        dsSpr.ReadXmlSchema(sPath + "\dsSpr.xsd")
        Dim strTab As String

        ' Any reg value other than 13, 10 or 9 falls through to SprVrem.
        If frmS.reg = 13 Then
            strTab = "SprRezerv"
            Me.Text = " Добавление дополнительных начислений"
        ElseIf frmS.reg = 10 Then
            strTab = "SprDir"
            Me.Text = " Содержание дирекции (технадзор)"
        ElseIf frmS.reg = 9 Then
            strTab = "SprDop"
            Me.Text = " Добавление прочих работ и затрат"
        Else
            strTab = "SprVrem"
            Me.Text = " Добавление временных зданий и сооружений"
        End If 'If frmS.reg = 13 Then
        ReadXmlFile(dsSpr, sPath + "\" + strTab + ".x")
        ' The "v" column is not in the schema. It is "0" when an item is checked, "" when
        ' unchecked, and DBNull if the item was never touched.
        dc = New DataColumn
        dc.ColumnName = "v"
        dc.DataType = System.Type.GetType("System.String")
        dsSpr.Tables(strTab).Columns.Add(dc)
        dv = New DataView(dsSpr.Tables(strTab))
        Dim iNr As Integer
        Dim dvm As DataView = frmS.dgDop.DataSource
        ' This filters the grid's own data source for the moment, so it is reset to "" after the
        ' loop.
        dvm.RowFilter = "kn<21 and Gl=" & CStr(frmS.reg)
        For iNr = 0 To dvm.Count - 1
            If Not IsDBNull(dvm(iNr)("k")) Then
                ' Only the first reference row with a matching Kod is deleted for each existing
                ' entry.
                dv.RowFilter = "Kod='" & dvm(iNr)("k") & "'"
                If dv.Count > 0 Then
                    dv(0).Delete()
                End If
            End If
        Next
        dvm.RowFilter = ""
        dv.RowFilter = ""
        ChLB.DataSource = dv
        ChLB.DisplayMember = "Naim"
        ChLB.ValueMember = "Kod"
        ' Tkr is bound to Pr, so it shows the value of the current row in dv.
        Tkr.DataBindings.Add(New System.Windows.Forms.Binding("Text", dv, "Pr"))
    End Sub

    Private Sub ChLB_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ChLB.ItemCheck
        Dim ii As Integer
        Dim cm As BindingManagerBase
        ' The edit goes to the binding manager's current row rather than to e.Index. ItemCheck
        ' fires before the check state changes, so e.NewValue gives the state the item is about to
        ' take.
        cm = Me.ChLB.BindingContext(Me.ChLB.DataSource)
        Dim nowChecked As Boolean
        nowChecked = False
        Dim view1 As DataRowView = cm.Current
        view1.BeginEdit()
        If (e.NewValue = CheckState.Checked) Then
            view1("v") = "0"
            nowChecked = True
        Else
            view1("v") = ""
        End If
        view1.EndEdit()

        ' In mode 8 only one item may be marked, so "0" is cleared on every other row. Rows with
        ' DBNull "v" were never checked and are skipped.
        If frmS.reg = 8 And nowChecked Then
            For ii = 0 To ChLB.Items.Count - 1
                If IsDBNull(dv(ii)("v")) Then Continue For
                If dv(ii)("v") = "0" And ii <> e.Index Then dv(ii)("v") = ""
            Next
            dsSpr.AcceptChanges()
            ChLB.SelectedIndex = e.Index
            ChLB.Refresh()
        End If

    End Sub

    Private Sub Tkr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Tkr.Validating
        ' The typed separator is switched to the current culture's one before IsNumeric runs. With
        ' "," as the separator, "1.15" becomes "1,15".
        Dim ss As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If ss = "." Then
            Tkr.Text = Tkr.Text.Replace(",", ".")
        ElseIf ss = "," Then
            Tkr.Text = Tkr.Text.Replace(".", ",")
        End If 
        If Not IsNumeric(Tkr.Text) Then
            MessageBox.Show("Значение коэффициента неверно." & vbCrLf & _
             "Допускается использование символов '0123456789" + ss + "'" _
                                                           , "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cancelling validation keeps the focus in Tkr until the value is numeric.
            e.Cancel = True
            Return
        End If

    End Sub
End Class
