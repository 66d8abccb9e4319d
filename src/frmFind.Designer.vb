<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RbKod As System.Windows.Forms.RadioButton
    Friend WithEvents RbNaim As System.Windows.Forms.RadioButton
    Friend WithEvents TFind As System.Windows.Forms.TextBox
    Friend WithEvents BtnFind As System.Windows.Forms.Button
    Friend WithEvents DgvF As System.Windows.Forms.DataGridView
    Friend WithEvents obosn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents namer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ed_izm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LCount As System.Windows.Forms.Label
    Friend WithEvents BtnShow As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RbKod = New System.Windows.Forms.RadioButton()
        Me.RbNaim = New System.Windows.Forms.RadioButton()
        Me.TFind = New System.Windows.Forms.TextBox()
        Me.BtnFind = New System.Windows.Forms.Button()
        Me.DgvF = New System.Windows.Forms.DataGridView()
        Me.obosn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.namer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ed_izm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LCount = New System.Windows.Forms.Label()
        Me.BtnShow = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        CType(Me.DgvF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RbKod
        '
        Me.RbKod.Checked = True
        Me.RbKod.ForeColor = System.Drawing.Color.SaddleBrown
        Me.RbKod.Location = New System.Drawing.Point(8, 8)
        Me.RbKod.Name = "RbKod"
        Me.RbKod.Size = New System.Drawing.Size(100, 20)
        Me.RbKod.TabIndex = 0
        Me.RbKod.TabStop = True
        Me.RbKod.Text = "по шифру"
        '
        'RbNaim
        '
        Me.RbNaim.ForeColor = System.Drawing.Color.SaddleBrown
        Me.RbNaim.Location = New System.Drawing.Point(112, 8)
        Me.RbNaim.Name = "RbNaim"
        Me.RbNaim.Size = New System.Drawing.Size(200, 20)
        Me.RbNaim.TabIndex = 1
        Me.RbNaim.Text = "по словам наименования"
        '
        'TFind
        '
        Me.TFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TFind.ForeColor = System.Drawing.Color.Brown
        Me.TFind.Location = New System.Drawing.Point(8, 34)
        Me.TFind.Name = "TFind"
        Me.TFind.Size = New System.Drawing.Size(528, 20)
        Me.TFind.TabIndex = 2
        '
        'BtnFind
        '
        Me.BtnFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFind.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnFind.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFind.Location = New System.Drawing.Point(544, 30)
        Me.BtnFind.Name = "BtnFind"
        Me.BtnFind.Size = New System.Drawing.Size(80, 26)
        Me.BtnFind.TabIndex = 3
        Me.BtnFind.Text = "Найти"
        Me.BtnFind.UseVisualStyleBackColor = False
        '
        'DgvF
        '
        Me.DgvF.AllowUserToAddRows = False
        Me.DgvF.AllowUserToDeleteRows = False
        Me.DgvF.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgvF.AutoGenerateColumns = False
        Me.DgvF.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DgvF.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DgvF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.obosn, Me.namer, Me.ed_izm, Me.Vsego})
        Me.DgvF.Location = New System.Drawing.Point(8, 64)
        Me.DgvF.MultiSelect = False
        Me.DgvF.Name = "DgvF"
        Me.DgvF.ReadOnly = True
        Me.DgvF.RowHeadersVisible = False
        Me.DgvF.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvF.Size = New System.Drawing.Size(616, 340)
        Me.DgvF.TabIndex = 4
        '
        'obosn
        '
        Me.obosn.DataPropertyName = "obosn"
        Me.obosn.HeaderText = "Шифр"
        Me.obosn.Name = "obosn"
        Me.obosn.ReadOnly = True
        Me.obosn.Width = 85
        '
        'namer
        '
        Me.namer.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.namer.DataPropertyName = "namer"
        Me.namer.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.namer.HeaderText = "Наименование"
        Me.namer.Name = "namer"
        Me.namer.ReadOnly = True
        '
        'ed_izm
        '
        Me.ed_izm.DataPropertyName = "ed_izm"
        Me.ed_izm.HeaderText = "Ед.изм."
        Me.ed_izm.Name = "ed_izm"
        Me.ed_izm.ReadOnly = True
        Me.ed_izm.Width = 60
        '
        'Vsego
        '
        Me.Vsego.DataPropertyName = "Vsego"
        Me.Vsego.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Vsego.HeaderText = "Тек.цены, руб"
        Me.Vsego.Name = "Vsego"
        Me.Vsego.ReadOnly = True
        Me.Vsego.Width = 90
        '
        'LCount
        '
        Me.LCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LCount.ForeColor = System.Drawing.Color.SaddleBrown
        Me.LCount.Location = New System.Drawing.Point(8, 420)
        Me.LCount.Name = "LCount"
        Me.LCount.Size = New System.Drawing.Size(300, 16)
        Me.LCount.TabIndex = 5
        '
        'BtnShow
        '
        Me.BtnShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnShow.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnShow.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnShow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnShow.Location = New System.Drawing.Point(448, 412)
        Me.BtnShow.Name = "BtnShow"
        Me.BtnShow.Size = New System.Drawing.Size(80, 30)
        Me.BtnShow.TabIndex = 6
        Me.BtnShow.Text = "Показать"
        Me.BtnShow.UseVisualStyleBackColor = False
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnClose.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.Location = New System.Drawing.Point(544, 412)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(80, 30)
        Me.BtnClose.TabIndex = 7
        Me.BtnClose.Text = "Закрыть"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'frmFind
        '
        Me.AcceptButton = Me.BtnFind
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 451)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnShow)
        Me.Controls.Add(Me.LCount)
        Me.Controls.Add(Me.DgvF)
        Me.Controls.Add(Me.BtnFind)
        Me.Controls.Add(Me.TFind)
        Me.Controls.Add(Me.RbNaim)
        Me.Controls.Add(Me.RbKod)
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.ShowInTaskbar = False
        Me.Text = "Поиск показателя"
        CType(Me.DgvF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
