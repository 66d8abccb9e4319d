<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChange
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ImTreeDB As System.Windows.Forms.ImageList

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    Friend WithEvents LDir As System.Windows.Forms.Label
    Friend WithEvents BtnFolder As System.Windows.Forms.Button
    Friend WithEvents iDir As System.Windows.Forms.TextBox
    Friend WithEvents ImList As System.Windows.Forms.ImageList
    Friend WithEvents ContTreeDB As System.Windows.Forms.ContextMenu
    Friend WithEvents MDo As System.Windows.Forms.MenuItem
    Friend WithEvents TreeDB As System.Windows.Forms.TreeView
    Friend WithEvents BtnDo As System.Windows.Forms.Button
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MDel As System.Windows.Forms.MenuItem
    Friend WithEvents Dialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pBar As System.Windows.Forms.ProgressBar
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChange))
        Me.LDir = New System.Windows.Forms.Label()
        Me.BtnFolder = New System.Windows.Forms.Button()
        Me.ImList = New System.Windows.Forms.ImageList(Me.components)
        Me.iDir = New System.Windows.Forms.TextBox()
        Me.ContTreeDB = New System.Windows.Forms.ContextMenu()
        Me.MDo = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MDel = New System.Windows.Forms.MenuItem()
        Me.TreeDB = New System.Windows.Forms.TreeView()
        Me.BtnDo = New System.Windows.Forms.Button()
        Me.Dialog = New System.Windows.Forms.OpenFileDialog()
        Me.pBar = New System.Windows.Forms.ProgressBar()
        Me.ImTreeDB = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'LDir
        '
        Me.LDir.Location = New System.Drawing.Point(8, 8)
        Me.LDir.Name = "LDir"
        Me.LDir.Size = New System.Drawing.Size(312, 16)
        Me.LDir.TabIndex = 0
        Me.LDir.Text = "Выбранный каталог со сметами"
        '
        'BtnFolder
        '
        Me.BtnFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnFolder.ImageIndex = 0
        Me.BtnFolder.ImageList = Me.ImList
        Me.BtnFolder.Location = New System.Drawing.Point(320, 24)
        Me.BtnFolder.Name = "BtnFolder"
        Me.BtnFolder.Size = New System.Drawing.Size(24, 20)
        Me.BtnFolder.TabIndex = 2
        '
        'ImList
        '
        Me.ImList.ImageStream = CType(resources.GetObject("ImList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImList.Images.SetKeyName(0, "")
        '
        'iDir
        '
        Me.iDir.BackColor = System.Drawing.Color.White
        Me.iDir.Location = New System.Drawing.Point(8, 24)
        Me.iDir.Name = "iDir"
        Me.iDir.ReadOnly = True
        Me.iDir.Size = New System.Drawing.Size(312, 20)
        Me.iDir.TabIndex = 1
        '
        'ContTreeDB
        '
        Me.ContTreeDB.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MDo, Me.MenuItem1, Me.MDel})
        '
        'MDo
        '
        Me.MDo.Index = 0
        Me.MDo.Text = "Импорт"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'MDel
        '
        Me.MDel.Index = 2
        Me.MDel.Text = "Удалить"
        '
        'TreeDB
        '
        Me.TreeDB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeDB.ContextMenu = Me.ContTreeDB
        Me.TreeDB.HideSelection = False
        Me.TreeDB.HotTracking = True
        Me.TreeDB.ImageIndex = 0
        Me.TreeDB.ImageList = Me.ImTreeDB
        Me.TreeDB.Location = New System.Drawing.Point(8, 48)
        Me.TreeDB.Name = "TreeDB"
        Me.TreeDB.SelectedImageIndex = 0
        Me.TreeDB.Size = New System.Drawing.Size(456, 280)
        Me.TreeDB.TabIndex = 5
        '
        'BtnDo
        '
        Me.BtnDo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDo.Location = New System.Drawing.Point(384, 344)
        Me.BtnDo.Name = "BtnDo"
        Me.BtnDo.Size = New System.Drawing.Size(80, 24)
        Me.BtnDo.TabIndex = 6
        Me.BtnDo.Text = "Старт"
        '
        'Dialog
        '
        Me.Dialog.Filter = "Описание смет|info.x"
        Me.Dialog.Title = "Укажите каталог со сметами"
        '
        'pBar
        '
        Me.pBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pBar.Location = New System.Drawing.Point(16, 344)
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(232, 16)
        Me.pBar.Step = 1
        Me.pBar.TabIndex = 12
        Me.pBar.Visible = False
        '
        'ImTreeDB
        '
        Me.ImTreeDB.ImageStream = CType(resources.GetObject("ImTreeDB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImTreeDB.TransparentColor = System.Drawing.Color.Transparent
        Me.ImTreeDB.Images.SetKeyName(0, "folder.png")
        Me.ImTreeDB.Images.SetKeyName(1, "building.png")
        Me.ImTreeDB.Images.SetKeyName(2, "page.png")
        Me.ImTreeDB.Images.SetKeyName(3, "page_white_horizontal.png")
        Me.ImTreeDB.Images.SetKeyName(4, "folder_go.png")
        Me.ImTreeDB.Images.SetKeyName(5, "page_go.png")
        Me.ImTreeDB.Images.SetKeyName(6, "bin_closed.png")
        Me.ImTreeDB.Images.SetKeyName(7, "tick.png")
        Me.ImTreeDB.Images.SetKeyName(8, "bin.png")
        Me.ImTreeDB.Images.SetKeyName(9, "building_go.png")
        Me.ImTreeDB.Images.SetKeyName(10, "page_white_go.png")
        Me.ImTreeDB.Images.SetKeyName(11, "chart_bar.png")
        Me.ImTreeDB.Images.SetKeyName(12, "chart_bar_go.PNG")
        Me.ImTreeDB.Images.SetKeyName(13, "page_link.png")
        Me.ImTreeDB.Images.SetKeyName(14, "building_link.png")
        Me.ImTreeDB.Images.SetKeyName(15, "page_attach.png")
        '
        'frmChange
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 373)
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.BtnDo)
        Me.Controls.Add(Me.LDir)
        Me.Controls.Add(Me.BtnFolder)
        Me.Controls.Add(Me.iDir)
        Me.Controls.Add(Me.TreeDB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChange"
        Me.Text = " Импорт смет"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
