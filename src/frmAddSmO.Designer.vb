<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddSmO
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

    Friend WithEvents dgvSmO As System.Windows.Forms.DataGridView
    Friend WithEvents vO As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents NommO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NaimO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VidO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GlO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CbGl As System.Windows.Forms.ComboBox
    Friend WithEvents LGl As System.Windows.Forms.Label
    Friend WithEvents S1O As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents S2O As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BtnEscAdd As System.Windows.Forms.Button
    Friend WithEvents BtnOkAdd As System.Windows.Forms.Button
    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvSmO = New System.Windows.Forms.DataGridView()
        Me.vO = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NommO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NaimO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VidO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GlO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CbGl = New System.Windows.Forms.ComboBox()
        Me.LGl = New System.Windows.Forms.Label()
        Me.S1O = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.S2O = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BtnOkAdd = New System.Windows.Forms.Button()
        Me.BtnEscAdd = New System.Windows.Forms.Button()
        CType(Me.dgvSmO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvSmO
        '
        Me.dgvSmO.AllowUserToAddRows = False
        Me.dgvSmO.AllowUserToDeleteRows = False
        Me.dgvSmO.AllowUserToResizeRows = False
        Me.dgvSmO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSmO.AutoGenerateColumns = False
        Me.dgvSmO.BackgroundColor = System.Drawing.Color.FloralWhite
        Me.dgvSmO.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AntiqueWhite
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSmO.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSmO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSmO.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.vO, Me.NommO, Me.NaimO, Me.VidO, Me.GlO, Me.S1O, Me.S2O})
        Me.dgvSmO.EnableHeadersVisualStyles = False
        Me.dgvSmO.Location = New System.Drawing.Point(8, 8)
        Me.dgvSmO.MultiSelect = False
        Me.dgvSmO.Name = "dgvSmO"
        Me.dgvSmO.RowHeadersVisible = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.PapayaWhip
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Tan
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvSmO.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvSmO.RowTemplate.Height = 20
        Me.dgvSmO.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSmO.Size = New System.Drawing.Size(776, 394)
        Me.dgvSmO.TabIndex = 0
        '
        'vO
        '
        Me.vO.DataPropertyName = "ch"
        Me.vO.HeaderText = ""
        Me.vO.Name = "vO"
        Me.vO.Width = 25
        '
        'NommO
        '
        Me.NommO.DataPropertyName = "Nomm"
        Me.NommO.HeaderText = "Номер"
        Me.NommO.Name = "NommO"
        Me.NommO.ReadOnly = True
        Me.NommO.Width = 70
        '
        'NaimO
        '
        Me.NaimO.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.NaimO.DataPropertyName = "Naim"
        Me.NaimO.HeaderText = "Наименование"
        Me.NaimO.Name = "NaimO"
        Me.NaimO.ReadOnly = True
        '
        'VidO
        '
        Me.VidO.DataPropertyName = "Vid"
        Me.VidO.HeaderText = "Вид"
        Me.VidO.Name = "VidO"
        Me.VidO.ReadOnly = True
        Me.VidO.Width = 100
        '
        'GlO
        '
        Me.GlO.DataPropertyName = "Gl"
        Me.GlO.HeaderText = "Глава"
        Me.GlO.Name = "GlO"
        Me.GlO.ReadOnly = True
        Me.GlO.Width = 200
        '
        'S1O
        '
        Me.S1O.DataPropertyName = "S1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N0"
        Me.S1O.DefaultCellStyle = DataGridViewCellStyle3
        Me.S1O.HeaderText = "   Всего     2000г."
        Me.S1O.Name = "S1O"
        Me.S1O.ReadOnly = True
        Me.S1O.Width = 90
        '
        'S2O
        '
        Me.S2O.DataPropertyName = "S2"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N0"
        Me.S2O.DefaultCellStyle = DataGridViewCellStyle4
        Me.S2O.HeaderText = "   Всего    текущая"
        Me.S2O.Name = "S2O"
        Me.S2O.ReadOnly = True
        Me.S2O.Width = 90
        '
        'LGl
        '
        Me.LGl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LGl.ForeColor = System.Drawing.Color.SaddleBrown
        Me.LGl.Location = New System.Drawing.Point(8, 408)
        Me.LGl.Name = "LGl"
        Me.LGl.Size = New System.Drawing.Size(160, 14)
        Me.LGl.TabIndex = 93
        Me.LGl.Text = "Глава сводного расчета"
        Me.LGl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbGl
        '
        Me.CbGl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CbGl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbGl.DropDownWidth = 520
        Me.CbGl.ForeColor = System.Drawing.Color.Brown
        Me.CbGl.Location = New System.Drawing.Point(8, 424)
        Me.CbGl.Name = "CbGl"
        Me.CbGl.Size = New System.Drawing.Size(480, 21)
        Me.CbGl.TabIndex = 3
        '
        'BtnOkAdd
        '
        Me.BtnOkAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOkAdd.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnOkAdd.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnOkAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkAdd.Location = New System.Drawing.Point(608, 414)
        Me.BtnOkAdd.Name = "BtnOkAdd"
        Me.BtnOkAdd.Size = New System.Drawing.Size(80, 30)
        Me.BtnOkAdd.TabIndex = 1
        Me.BtnOkAdd.Text = "Ok"
        Me.BtnOkAdd.UseVisualStyleBackColor = False
        '
        'BtnEscAdd
        '
        Me.BtnEscAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEscAdd.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnEscAdd.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnEscAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEscAdd.Location = New System.Drawing.Point(704, 414)
        Me.BtnEscAdd.Name = "BtnEscAdd"
        Me.BtnEscAdd.Size = New System.Drawing.Size(80, 30)
        Me.BtnEscAdd.TabIndex = 2
        Me.BtnEscAdd.Text = "Отмена"
        Me.BtnEscAdd.UseVisualStyleBackColor = False
        '
        'frmAddSmO
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 453)
        Me.Controls.Add(Me.BtnOkAdd)
        Me.Controls.Add(Me.BtnEscAdd)
        Me.Controls.Add(Me.CbGl)
        Me.Controls.Add(Me.LGl)
        Me.Controls.Add(Me.dgvSmO)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddSmO"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Добавление смет и объектов в стройку"
        CType(Me.dgvSmO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
