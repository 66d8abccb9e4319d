' Declares the controls of a Windows Forms main window, together with a few fields that hold state
' shared by the form's event handlers. Every control field is Friend WithEvents, so handlers in
' other parts of this partial class can attach to it with a Handles clause. The controls are a
' legacy ToolBar, a TreeView beside a Splitter, a TabControl with a parameter page and a search
' page, a DataGridView, two menu families and image lists.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves its Handles-bound
    ''' handlers from the old instance to the new one, and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents ImList As System.Windows.Forms.ImageList
    ''' <summary>
    ''' ContBar belongs to the older ContextMenu/MenuItem family, while ContTreeDB and ContOsm are
    ''' ContextMenuStrips with ToolStripMenuItems; items from one family cannot be placed in a menu
    ''' of the other.
    ''' </summary>
    Friend WithEvents ContBar As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ToolBarButton has no Click event of its own, so presses on BtnNew through BtnFiltr reach
    ''' code only through tBar's ButtonClick event, where the button is identified from the event
    ''' arguments.
    ''' </summary>
    Friend WithEvents tBar As System.Windows.Forms.ToolBar
    Friend WithEvents BtnNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnTree As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnFind As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnBook As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnDel As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnServis As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents TreeDB As System.Windows.Forms.TreeView
    Friend WithEvents MenuVrem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRezerv As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents ContTreeDB As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImTreeDB As System.Windows.Forms.ImageList
    Friend WithEvents MUnDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tab As System.Windows.Forms.TabControl
    Friend WithEvents TabParam As System.Windows.Forms.TabPage
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents LVidLsm As System.Windows.Forms.Label
    Friend WithEvents VidLsm As System.Windows.Forms.ComboBox
    Friend WithEvents LNomer As System.Windows.Forms.Label
    Friend WithEvents TNomer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TNaim As System.Windows.Forms.TextBox
    Friend WithEvents TabFind As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents usl As System.Windows.Forms.ComboBox
    Friend WithEvents tNaim2 As System.Windows.Forms.TextBox
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    Friend WithEvents tNaim1 As System.Windows.Forms.TextBox
    Friend WithEvents PanSm As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TNaimSm As System.Windows.Forms.TextBox
    ''' <summary>
    ''' DgSmeta is a DataGridView, so its rows and cells use that control's zero-based indexing.
    ''' </summary>
    Friend WithEvents DgSmeta As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TNomerSm As System.Windows.Forms.TextBox
    Friend WithEvents LPR As System.Windows.Forms.Label
    Friend WithEvents SumPR1 As System.Windows.Forms.TextBox
    Friend WithEvents SumPR2 As System.Windows.Forms.TextBox
    Friend WithEvents LOB As System.Windows.Forms.Label
    Friend WithEvents SumOB1 As System.Windows.Forms.TextBox
    Friend WithEvents SumOB2 As System.Windows.Forms.TextBox
    Friend WithEvents LSMR As System.Windows.Forms.Label
    Friend WithEvents SumSMR1 As System.Windows.Forms.TextBox
    Friend WithEvents SumSMR2 As System.Windows.Forms.TextBox
    Friend WithEvents LO2 As System.Windows.Forms.Label
    Friend WithEvents LO1 As System.Windows.Forms.Label
    Friend WithEvents BtnAccept As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnFree As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents ContOsm As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MOsmAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MOsmDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MOsmSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MOsmPrint As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite their names, MenuItem8 and MenuItem9 are ToolStripSeparators, so they can sit only
    ''' in a ToolStrip-based menu such as ContOsm, not in ContBar.
    ''' </summary>
    Friend WithEvents MenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PanLsm As System.Windows.Forms.Panel
    Friend WithEvents LNaimLsm As System.Windows.Forms.Label
    Friend WithEvents TNaimLsm As System.Windows.Forms.TextBox
    Friend WithEvents LNomerLsm As System.Windows.Forms.Label
    Friend WithEvents TNomerLsm As System.Windows.Forms.TextBox
    Friend WithEvents LVid As System.Windows.Forms.Label
    Friend WithEvents Vid As System.Windows.Forms.ComboBox
    Friend WithEvents Sum1 As System.Windows.Forms.TextBox
    Friend WithEvents BtnFiltr As System.Windows.Forms.ToolBarButton

#End Region

    ''' <summary>
    ''' hitRow defaults to 0 until assigned, and 0 is also a valid grid row index, so its value
    ''' alone does not show whether it has been set.
    ''' </summary>
    Private hitRow As Integer
    ''' <summary>
    ''' CloneNode starts as Nothing, and CloneFolder and CloneBoss start as Nothing strings, so any
    ''' read that comes before an assignment must allow for that.
    ''' </summary>
    Private CloneNode As System.Windows.Forms.TreeNode
    Private CloneFolder As String
    Private CloneBoss As String
    ''' <summary>
    ''' BufDT is Nothing until code creates or assigns a DataTable to it.
    ''' </summary>
    Private BufDT As DataTable
    ''' <summary>
    ''' mdsSm and mdsSpr are Public, so code outside the form can reach them through the form
    ''' instance, and they stay Nothing until a DataSet is assigned.
    ''' </summary>
    Public mdsSm As DataSet
    Public mdsSpr As DataSet
    ''' <summary>
    ''' dvKf is a DataView, so it shows rows of an underlying DataTable rather than holding rows of
    ''' its own.
    ''' </summary>
    Private dvKf As DataView

End Class
