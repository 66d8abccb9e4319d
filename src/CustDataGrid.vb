Option Strict On
Imports System.Windows.Forms

Public Class CustDataGrid
    Inherits System.Windows.Forms.DataGrid
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_HSCROLL As Integer = &H114

    ' Mono's grid text boxes take Tab as a character, which marks the left box edited again and commits its text into the next row clicked in that column; .NET's hand Tab to the grid
    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        If TypeOf e.Control Is TextBox Then CType(e.Control, TextBox).AcceptsTab = False
        MyBase.OnControlAdded(e)
    End Sub

    ' Mono ends the cell's edit as the focus leaves the grid, before its text box validates (kol_Validating turns "." into ","); .NET validates
    ' the box first: the edit ends once the grid is validated, after the box, and not if the box refused its text
    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        MyBase.OnValidated(e)
    End Sub

    ''' <summary>
    ''' Only Delete, Shift+Delete and Ctrl+Delete with at least one selected row are intercepted.
    ''' An empty list hands every key on; any exception, such as an unparsable date, consumes the key.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim bmgr As BindingManagerBase
        Dim CI As System.Globalization.CultureInfo
        Dim iRows As Integer
        Dim anySelected = False
        CI = New System.Globalization.CultureInfo("ru-RU")
        ' Mono commits the cell while its text box still has the focus, before the box validates (kol_Validating turns "." into ","); .NET validates first, as a click does here: focus the grid
        If (keyData And Keys.KeyCode) = Keys.Tab Or keyData = Keys.Enter Then Me.Select()
        Try
            bmgr = Me.BindingContext(Me.DataSource)
            If bmgr.Count = 0 Then Return MyBase.ProcessDialogKey(keyData)
            Dim dr As DataRowView
            dr = CType(bmgr.Current, DataRowView)
            For iRows = 0 To bmgr.Count - 1
                If Me.IsSelected(iRows) Then
                    anySelected = True
                    Exit For
                End If
            Next
            If ((keyData = Keys.Delete) Or (keyData = (Keys.Delete Or Keys.Shift)) Or (keyData = (Keys.Delete Or Keys.Control))) And anySelected = True Then
                If dr.Row.Table.TableName = "SprKoef" Then
                    For iRows = 0 To bmgr.Count - 1
                        ' Column 0 is parsed as a ru-RU date. A single selected 2010 or 2011 row
                        ' blocks the whole deletion.
                        If Me.IsSelected(iRows) AndAlso (DateTime.Parse(CStr(Me.Item(iRows, 0)), CI).Year = 2010 Or DateTime.Parse(CStr(Me.Item(iRows, 0)), CI).Year = 2011) Then
                            MessageBox.Show("Коэффициенты на 2010-2011 г. удалять нельзя!", "Защита данных", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Return True
                        End If
                    Next
                End If
                ' No is the default button, so pressing Enter on this prompt keeps the rows.
                If MessageBox.Show("Удалить выделенные записи?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        Catch ex As Exception
            Return True
        End Try
    End Function

End Class
