<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lnkWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelMain As System.Windows.Forms.Label
    Friend WithEvents LabelP As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.lnkWebSite = New System.Windows.Forms.LinkLabel()
        Me.TextBox = New System.Windows.Forms.TextBox()
        Me.LabelMain = New System.Windows.Forms.Label()
        Me.LabelP = New System.Windows.Forms.Label()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lnkWebSite
        '
        Me.lnkWebSite.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lnkWebSite.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.lnkWebSite.Location = New System.Drawing.Point(147, 77)
        Me.lnkWebSite.Name = "lnkWebSite"
        Me.lnkWebSite.Size = New System.Drawing.Size(251, 16)
        Me.lnkWebSite.TabIndex = 3
        Me.lnkWebSite.Text = "Подробнее на сайте www.teosmeta.example"
        Me.lnkWebSite.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TextBox
        '
        Me.TextBox.BackColor = System.Drawing.Color.PapayaWhip
        Me.TextBox.Location = New System.Drawing.Point(4, 114)
        Me.TextBox.Multiline = True
        Me.TextBox.Name = "TextBox"
        Me.TextBox.ReadOnly = True
        Me.TextBox.Size = New System.Drawing.Size(394, 179)
        Me.TextBox.TabIndex = 1
        Me.TextBox.Text = resources.GetString("TextBox.Text")
        '
        'LabelMain
        '
        Me.LabelMain.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelMain.Location = New System.Drawing.Point(6, 309)
        Me.LabelMain.Name = "LabelMain"
        Me.LabelMain.Size = New System.Drawing.Size(392, 28)
        Me.LabelMain.TabIndex = 2
        Me.LabelMain.Text = "© ООО ""Примерная компания"", 2010-2011 г."
        '
        'LabelP
        '
        Me.LabelP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelP.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.LabelP.Location = New System.Drawing.Point(150, 33)
        Me.LabelP.Name = "LabelP"
        Me.LabelP.Size = New System.Drawing.Size(217, 35)
        Me.LabelP.TabIndex = 4
        Me.LabelP.Text = "ТЭО-Смета, версия 1.0.0"
        Me.LabelP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnOk
        '
        Me.BtnOk.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnOk.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOk.Location = New System.Drawing.Point(303, 340)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(80, 30)
        Me.BtnOk.TabIndex = 0
        Me.BtnOk.Text = "Ok"
        Me.BtnOk.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(4, 12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(126, 94)
        Me.PictureBox2.TabIndex = 7
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.UseWaitCursor = True
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 382)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LabelP)
        Me.Controls.Add(Me.LabelMain)
        Me.Controls.Add(Me.TextBox)
        Me.Controls.Add(Me.lnkWebSite)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.Text = " О программе"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
