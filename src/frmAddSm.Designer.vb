<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddSm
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

    Friend WithEvents dgvSm As System.Windows.Forms.DataGridView
    Friend WithEvents vA As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents NommA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NaimA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VidA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents S1A As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents S2A As System.Windows.Forms.DataGridViewTextBoxColumn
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
        Me.dgvSm = New System.Windows.Forms.DataGridView()
        Me.vA = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NommA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NaimA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VidA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.S1A = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.S2A = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BtnOkAdd = New System.Windows.Forms.Button()
        Me.BtnEscAdd = New System.Windows.Forms.Button()
        CType(Me.dgvSm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvSm
        '
        Me.dgvSm.AllowUserToAddRows = False
        Me.dgvSm.AllowUserToDeleteRows = False
        Me.dgvSm.AllowUserToResizeRows = False
        Me.dgvSm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSm.AutoGenerateColumns = False
        Me.dgvSm.BackgroundColor = System.Drawing.Color.FloralWhite
        Me.dgvSm.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AntiqueWhite
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSm.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.vA, Me.NommA, Me.NaimA, Me.VidA, Me.S1A, Me.S2A})
        Me.dgvSm.EnableHeadersVisualStyles = False
        Me.dgvSm.Location = New System.Drawing.Point(8, 8)
        Me.dgvSm.MultiSelect = False
        Me.dgvSm.Name = "dgvSm"
        Me.dgvSm.RowHeadersVisible = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.PapayaWhip
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Tan
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvSm.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvSm.RowTemplate.Height = 20
        Me.dgvSm.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSm.Size = New System.Drawing.Size(616, 394)
        Me.dgvSm.TabIndex = 0
        '
        'vA
        '
        Me.vA.DataPropertyName = "ch"
        Me.vA.HeaderText = ""
        Me.vA.Name = "vA"
        Me.vA.Width = 25
        '
        'NommA
        '
        Me.NommA.DataPropertyName = "Nomm"
        Me.NommA.HeaderText = "Номер"
        Me.NommA.Name = "NommA"
        Me.NommA.ReadOnly = True
        Me.NommA.Width = 70
        '
        'NaimA
        '
        Me.NaimA.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.NaimA.DataPropertyName = "Naim"
        Me.NaimA.HeaderText = "Наименование"
        Me.NaimA.Name = "NaimA"
        Me.NaimA.ReadOnly = True
        '
        'VidA
        '
        Me.VidA.DataPropertyName = "Vid"
        Me.VidA.HeaderText = "Вид сметы"
        Me.VidA.Name = "VidA"
        Me.VidA.ReadOnly = True
        Me.VidA.Width = 100
        '
        'S1A
        '
        Me.S1A.DataPropertyName = "S1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N0"
        Me.S1A.DefaultCellStyle = DataGridViewCellStyle3
        Me.S1A.HeaderText = "   Всего     2000г."
        Me.S1A.Name = "S1A"
        Me.S1A.ReadOnly = True
        Me.S1A.Width = 90
        '
        'S2A
        '
        Me.S2A.DataPropertyName = "S2"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N0"
        Me.S2A.DefaultCellStyle = DataGridViewCellStyle4
        Me.S2A.HeaderText = "   Всего    текущая"
        Me.S2A.Name = "S2A"
        Me.S2A.ReadOnly = True
        Me.S2A.Width = 90
        '
        'BtnOkAdd
        '
        Me.BtnOkAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOkAdd.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnOkAdd.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnOkAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkAdd.Location = New System.Drawing.Point(448, 414)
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
        Me.BtnEscAdd.Location = New System.Drawing.Point(544, 414)
        Me.BtnEscAdd.Name = "BtnEscAdd"
        Me.BtnEscAdd.Size = New System.Drawing.Size(80, 30)
        Me.BtnEscAdd.TabIndex = 2
        Me.BtnEscAdd.Text = "Отмена"
        Me.BtnEscAdd.UseVisualStyleBackColor = False
        '
        'frmAddSm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 453)
        Me.Controls.Add(Me.BtnOkAdd)
        Me.Controls.Add(Me.BtnEscAdd)
        Me.Controls.Add(Me.dgvSm)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddSm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Добавление смет в объект"
        CType(Me.dgvSm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
