Option Strict On
Public Class CustDGV
    Inherits System.Windows.Forms.DataGridView
    Public Overloads Property DoubleBuffered() As Boolean
        Get
            Return MyBase.DoubleBuffered
        End Get
        Set(ByVal value As Boolean)
            MyBase.DoubleBuffered = value
        End Set
    End Property

    ''' <summary>
    ''' Enter becomes Tab so it moves to the next cell. WParam is set to 9, the Tab key code, so the
    ''' message agrees with keyData.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Enter Then
            keyData = Keys.Tab
            msg.WParam = CType(Keys.Tab, IntPtr)
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Same Enter-to-Tab mapping for keys arriving through dialog-key processing.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Enter Then
            keyData = Keys.Tab
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private keyNoEdit As Boolean

    Protected Overrides Function ProcessKeyEventArgs(ByRef m As Message) As Boolean
        ' Mono begins an edit on a key-up and on Ctrl+letter too, so Ctrl+C, V, Z go into the cell; .NET on a key-down without Ctrl only
        keyNoEdit = m.Msg = &H101 OrElse ModifierKeys = Keys.Control ' WM_KEYUP
        Try
            Return MyBase.ProcessKeyEventArgs(m)
        Finally
            keyNoEdit = False
        End Try
    End Function

    ''' <summary>
    ''' Entering the new row adds no line; an edit begun there adds one (OnCellBeginEdit).
    ''' </summary>
    Protected Overrides Sub OnUserAddedRow(ByVal e As DataGridViewRowEventArgs)
        ' Mono adds a bound line on entering the new row and cancels or doubles it as the cell moves on; .NET adds it once typed into
        CurrentCell = e.Row.Cells(CurrentCellAddress.X) ' Mono's list position, kept off the new row, took the cell to the last line
    End Sub

    ''' <summary>
    ''' An edit begun in the new row goes into a line added to the bound list there (its defaults come from the list's
    ''' own handlers, NewRow_Add for dgvLsm).
    ''' </summary>
    Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
        If keyNoEdit Then e.Cancel = True : Return
        MyBase.OnCellBeginEdit(e)
        If e.Cancel OrElse Not Rows(e.RowIndex).IsNewRow Then Return
        ' Mono's new row has no bound line to take the typed value (Mono adds none, see above); .NET adds one: add it and edit it
        Dim list = CType(BindingContext(DataSource, DataMember), CurrencyManager)
        list.AddNew()
        list.EndCurrentEdit()
        list.Refresh() ' Mono's grid shows the committed line twice: rebind
        e.Cancel = True
        CurrentCell = Item(e.ColumnIndex, list.Position)
        BeginEdit(True)
        added = CType(list.Current, DataRowView)
    End Sub

    Private added As DataRowView ' the line OnCellBeginEdit added, until its edit ends

    Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
        added = Nothing
        MyBase.OnCellEndEdit(e)
    End Sub

    ' Mono's Esc (CancelEdit) takes away the edit box that has the focus and focuses nothing, nor does a click then; .NET's grid keeps the focus
    Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
        MyBase.OnControlRemoved(e)
        If GetContainerControl().ActiveControl Is e.Control Then Focus()
    End Sub

    Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
        Dim line = added
        ProcessDataGridViewKey = MyBase.ProcessDataGridViewKey(e)
        ' Esc ends the edit without a value: the line goes as .NET's new row goes (Mono keeps the line added above)
        If e.KeyCode = Keys.Escape AndAlso line IsNot Nothing Then
            line.Delete()
            added = Nothing
            CurrentCell = Item(CurrentCellAddress.X, NewRowIndex) ' Mono's cell stays on the gone row
        End If
    End Function
End Class

''' <summary>
''' The text cell of dgvLsm's number columns (k, e1, e2): an emptied cell stores DBNull, which CellEndEdit then sets.
''' </summary>
Public Class NumberCell
    Inherits DataGridViewTextBoxCell

    ' Mono parses an emptied cell as a number and fails (DataError, old value kept); .NET stores DBNull
    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
        If String.Empty.Equals(formattedValue) Then Return DBNull.Value
        Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
    End Function
End Class
