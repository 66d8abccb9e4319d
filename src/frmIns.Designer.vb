<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIns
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
    Friend WithEvents BtnOkIns As System.Windows.Forms.Button
    Friend WithEvents BtnEscIns As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbLs As System.Windows.Forms.RadioButton
    Friend WithEvents rbOb As System.Windows.Forms.RadioButton
    Friend WithEvents TNaim As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents VidLsm As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rbP As System.Windows.Forms.RadioButton
    Friend WithEvents TNomm As System.Windows.Forms.TextBox
    Friend WithEvents rbS As System.Windows.Forms.RadioButton
    Friend WithEvents TNomer As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIns))
        Me.BtnOkIns = New System.Windows.Forms.Button
        Me.BtnEscIns = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbS = New System.Windows.Forms.RadioButton
        Me.rbP = New System.Windows.Forms.RadioButton
        Me.rbLs = New System.Windows.Forms.RadioButton
        Me.rbOb = New System.Windows.Forms.RadioButton
        Me.TNaim = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TNomm = New System.Windows.Forms.TextBox
        Me.VidLsm = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TNomer = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOkIns
        '
        Me.BtnOkIns.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnOkIns.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnOkIns.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkIns.Location = New System.Drawing.Point(280, 324)
        Me.BtnOkIns.Name = "BtnOkIns"
        Me.BtnOkIns.Size = New System.Drawing.Size(80, 30)
        Me.BtnOkIns.TabIndex = 6
        Me.BtnOkIns.Text = "Ok"
        Me.BtnOkIns.UseVisualStyleBackColor = False
        '
        'BtnEscIns
        '
        Me.BtnEscIns.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnEscIns.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnEscIns.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEscIns.Location = New System.Drawing.Point(392, 324)
        Me.BtnEscIns.Name = "BtnEscIns"
        Me.BtnEscIns.Size = New System.Drawing.Size(80, 30)
        Me.BtnEscIns.TabIndex = 7
        Me.BtnEscIns.Text = "Отмена"
        Me.BtnEscIns.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbS)
        Me.GroupBox1.Controls.Add(Me.rbP)
        Me.GroupBox1.Controls.Add(Me.rbLs)
        Me.GroupBox1.Controls.Add(Me.rbOb)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(128, 138)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Тип"
        '
        'rbS
        '
        Me.rbS.Image = CType(resources.GetObject("rbS.Image"), System.Drawing.Image)
        Me.rbS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbS.Location = New System.Drawing.Point(8, 48)
        Me.rbS.Name = "rbS"
        Me.rbS.Size = New System.Drawing.Size(112, 24)
        Me.rbS.TabIndex = 3
        Me.rbS.Text = "Стройка"
        Me.rbS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbP
        '
        Me.rbP.Image = CType(resources.GetObject("rbP.Image"), System.Drawing.Image)
        Me.rbP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbP.Location = New System.Drawing.Point(8, 16)
        Me.rbP.Name = "rbP"
        Me.rbP.Size = New System.Drawing.Size(112, 24)
        Me.rbP.TabIndex = 0
        Me.rbP.Text = "Папка"
        Me.rbP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbLs
        '
        Me.rbLs.Image = CType(resources.GetObject("rbLs.Image"), System.Drawing.Image)
        Me.rbLs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbLs.Location = New System.Drawing.Point(8, 108)
        Me.rbLs.Name = "rbLs"
        Me.rbLs.Size = New System.Drawing.Size(112, 24)
        Me.rbLs.TabIndex = 2
        Me.rbLs.Text = "Смета"
        Me.rbLs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbOb
        '
        Me.rbOb.Image = CType(resources.GetObject("rbOb.Image"), System.Drawing.Image)
        Me.rbOb.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbOb.Location = New System.Drawing.Point(8, 78)
        Me.rbOb.Name = "rbOb"
        Me.rbOb.Size = New System.Drawing.Size(112, 24)
        Me.rbOb.TabIndex = 1
        Me.rbOb.Text = "Объект"
        Me.rbOb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TNaim
        '
        Me.TNaim.Location = New System.Drawing.Point(144, 56)
        Me.TNaim.Name = "TNaim"
        Me.TNaim.Size = New System.Drawing.Size(328, 20)
        Me.TNaim.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(144, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Наименование"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(18, 207)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 23)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Номер"
        '
        'TNomm
        '
        Me.TNomm.Location = New System.Drawing.Point(18, 231)
        Me.TNomm.Name = "TNomm"
        Me.TNomm.Size = New System.Drawing.Size(144, 20)
        Me.TNomm.TabIndex = 2
        '
        'VidLsm
        '
        Me.VidLsm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.VidLsm.Items.AddRange(New Object() {"СМР", "Оборудование", "Прочие затраты"})
        Me.VidLsm.Location = New System.Drawing.Point(192, 231)
        Me.VidLsm.Name = "VidLsm"
        Me.VidLsm.Size = New System.Drawing.Size(168, 21)
        Me.VidLsm.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(192, 207)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 23)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Вид сметы"
        '
        'TNomer
        '
        Me.TNomer.Location = New System.Drawing.Point(98, 207)
        Me.TNomer.Name = "TNomer"
        Me.TNomer.Size = New System.Drawing.Size(64, 20)
        Me.TNomer.TabIndex = 20
        Me.TNomer.Visible = False
        '
        'frmIns
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 366)
        Me.Controls.Add(Me.TNomer)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.VidLsm)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TNomm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TNaim)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnOkIns)
        Me.Controls.Add(Me.BtnEscIns)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIns"
        Me.Text = " Создать ?"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
