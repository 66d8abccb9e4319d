<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSTab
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

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSTab))
        Me.dgSvod = New System.Windows.Forms.DataGridView()
        Me.sh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.o_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.edizm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.objem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.e_bVsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.e_Vsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bVsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bVsego_P = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vsego_P = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bVsego_M = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vsego_M = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.namer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgSvod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgSvod
        '
        Me.dgSvod.AllowUserToAddRows = False
        Me.dgSvod.AllowUserToDeleteRows = False
        Me.dgSvod.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSvod.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.sh, Me.o_name, Me.edizm, Me.objem, Me.e_bVsego, Me.e_Vsego, Me.bVsego, Me.Vsego, Me.bVsego_P, Me.Vsego_P, Me.bVsego_M, Me.Vsego_M, Me.namer})
        Me.dgSvod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSvod.Location = New System.Drawing.Point(0, 0)
        Me.dgSvod.Name = "dgSvod"
        Me.dgSvod.ReadOnly = True
        Me.dgSvod.Size = New System.Drawing.Size(792, 566)
        Me.dgSvod.TabIndex = 0
        '
        'sh
        '
        Me.sh.DataPropertyName = "sh"
        Me.sh.Frozen = True
        Me.sh.HeaderText = "Шифр"
        Me.sh.Name = "sh"
        Me.sh.ReadOnly = True
        Me.sh.Width = 85
        '
        'o_name
        '
        Me.o_name.DataPropertyName = "o_name"
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.o_name.DefaultCellStyle = DataGridViewCellStyle1
        Me.o_name.Frozen = True
        Me.o_name.HeaderText = "Наименование"
        Me.o_name.Name = "o_name"
        Me.o_name.ReadOnly = True
        Me.o_name.Width = 260
        '
        'edizm
        '
        Me.edizm.DataPropertyName = "edizm"
        Me.edizm.Frozen = True
        Me.edizm.HeaderText = "Ед.изм"
        Me.edizm.Name = "edizm"
        Me.edizm.ReadOnly = True
        Me.edizm.Width = 50
        '
        'objem
        '
        Me.objem.DataPropertyName = "objem"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.objem.DefaultCellStyle = DataGridViewCellStyle8
        Me.objem.DividerWidth = 3
        Me.objem.Frozen = True
        Me.objem.HeaderText = "Объем"
        Me.objem.Name = "objem"
        Me.objem.ReadOnly = True
        Me.objem.Width = 65
        '
        'e_bVsego
        '
        Me.e_bVsego.DataPropertyName = "e_bVsego"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.e_bVsego.DefaultCellStyle = DataGridViewCellStyle2
        Me.e_bVsego.HeaderText = "Всего за единицу (2000 г.)"
        Me.e_bVsego.Name = "e_bVsego"
        Me.e_bVsego.ReadOnly = True
        '
        'e_Vsego
        '
        Me.e_Vsego.DataPropertyName = "e_Vsego"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.e_Vsego.DefaultCellStyle = DataGridViewCellStyle3
        Me.e_Vsego.HeaderText = "Всего за единицу в тек.ценах"
        Me.e_Vsego.Name = "e_Vsego"
        Me.e_Vsego.ReadOnly = True
        '
        'bVsego
        '
        Me.bVsego.DataPropertyName = "bVsego"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.bVsego.DefaultCellStyle = DataGridViewCellStyle4
        Me.bVsego.HeaderText = "Всего 2000 г."
        Me.bVsego.Name = "bVsego"
        Me.bVsego.ReadOnly = True
        Me.bVsego.Width = 90
        '
        'Vsego
        '
        Me.Vsego.DataPropertyName = "Vsego"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Vsego.DefaultCellStyle = DataGridViewCellStyle5
        Me.Vsego.HeaderText = "Всего в тек.ценах"
        Me.Vsego.Name = "Vsego"
        Me.Vsego.ReadOnly = True
        '
        'bVsego_P
        '
        Me.bVsego_P.DataPropertyName = "bVsego_P"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.bVsego_P.DefaultCellStyle = DataGridViewCellStyle6
        Me.bVsego_P.HeaderText = "за 1 м2 (2000 г.)"
        Me.bVsego_P.Name = "bVsego_P"
        Me.bVsego_P.ReadOnly = True
        Me.bVsego_P.Width = 90
        '
        'Vsego_P
        '
        Me.Vsego_P.DataPropertyName = "Vsego_P"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Vsego_P.DefaultCellStyle = DataGridViewCellStyle7
        Me.Vsego_P.HeaderText = "за 1 м2 в тек.ценах"
        Me.Vsego_P.Name = "Vsego_P"
        Me.Vsego_P.ReadOnly = True
        '
        'bVsego_M
        '
        Me.bVsego_M.DataPropertyName = "bVsego_M"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.bVsego_M.DefaultCellStyle = DataGridViewCellStyle13
        Me.bVsego_M.HeaderText = "за ед.мощности (2000 г.)"
        Me.bVsego_M.Name = "bVsego_M"
        Me.bVsego_M.ReadOnly = True
        '
        'Vsego_M
        '
        Me.Vsego_M.DataPropertyName = "Vsego_M"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Vsego_M.DefaultCellStyle = DataGridViewCellStyle14
        Me.Vsego_M.HeaderText = "за ед.мощности в тек.ценах"
        Me.Vsego_M.Name = "Vsego_M"
        Me.Vsego_M.ReadOnly = True
        '
        'namer
        '
        Me.namer.DataPropertyName = "namer"
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.namer.DefaultCellStyle = DataGridViewCellStyle11
        Me.namer.HeaderText = "Примечание"
        Me.namer.Name = "namer"
        Me.namer.ReadOnly = True
        Me.namer.Width = 380
        '
        'frmSTab
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.dgSvod)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSTab"
        Me.Text = "frmSTab"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgSvod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgSvod As System.Windows.Forms.DataGridView
    Friend WithEvents sh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents o_name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents edizm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents objem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents e_bVsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents e_Vsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bVsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bVsego_P As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vsego_P As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bVsego_M As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vsego_M As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents namer As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
