Partial Class DBTreeView
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.Container = Nothing
    Friend WithEvents MenuEditReplace As System.Windows.Forms.MenuItem
    Public WithEvents DBtrVw As System.Windows.Forms.TreeView
    Friend WithEvents MenuEditFindNext As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFind As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_3 As System.Windows.Forms.MenuItem
    Friend WithEvents TreeTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBoxLabel As System.Windows.Forms.Label
    Friend WithEvents MenuEditDelete As System.Windows.Forms.MenuItem
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents lblTable As System.Windows.Forms.Label
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents lblRow As System.Windows.Forms.Label
    Friend WithEvents MenuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents lblRows As System.Windows.Forms.Label
    Friend WithEvents Seprtr1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Seprtr2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Seprtr3 As System.Windows.Forms.ProgressBar
    Friend WithEvents HideXMLTree As System.Windows.Forms.Label
    Friend WithEvents MenuEditCopy As System.Windows.Forms.MenuItem
    Private WithEvents menuEdit As New System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFont As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditInsert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditInsert1 As System.Windows.Forms.MenuItem
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents MenuEditInsert2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditInsert3 As System.Windows.Forms.MenuItem

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.DBtrVw = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'DBtrVw
        '
        Me.DBtrVw.Name = "DBtrVw"
        Me.DBtrVw.ItemHeight = 13
        Me.DBtrVw.Dock = System.Windows.Forms.DockStyle.Fill

        Me.TreeTextBox = New System.Windows.Forms.RichTextBox()
        Me.TextBoxLabel = New System.Windows.Forms.Label()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.lblTable = New System.Windows.Forms.Label()
        Me.lblField = New System.Windows.Forms.Label()
        Me.lblRow = New System.Windows.Forms.Label()
        Me.lblRows = New System.Windows.Forms.Label()
        Me.Seprtr1 = New System.Windows.Forms.ProgressBar()
        Me.Seprtr2 = New System.Windows.Forms.ProgressBar()
        Me.Seprtr3 = New System.Windows.Forms.ProgressBar()
        Me.HideXMLTree = New System.Windows.Forms.Label()
        Me.MenuItemEdit = New System.Windows.Forms.MenuItem()
        Me.MenuEditEdit = New System.Windows.Forms.MenuItem()
        Me.MenuEdit_1 = New System.Windows.Forms.MenuItem()
        Me.MenuEditInsert = New System.Windows.Forms.MenuItem()
        Me.MenuEditInsert1 = New System.Windows.Forms.MenuItem()
        Me.MenuEditInsert2 = New System.Windows.Forms.MenuItem()
        Me.MenuEditInsert3 = New System.Windows.Forms.MenuItem()
        Me.MenuEditCut = New System.Windows.Forms.MenuItem()
        Me.MenuEditCopy = New System.Windows.Forms.MenuItem()
        Me.MenuEditPaste = New System.Windows.Forms.MenuItem()
        Me.MenuEditDelete = New System.Windows.Forms.MenuItem()
        Me.MenuEdit_2 = New System.Windows.Forms.MenuItem()
        Me.MenuEditFind = New System.Windows.Forms.MenuItem()
        Me.MenuEditFindNext = New System.Windows.Forms.MenuItem()
        Me.MenuEditReplace = New System.Windows.Forms.MenuItem()
        Me.MenuEdit_3 = New System.Windows.Forms.MenuItem()
        Me.MenuEditFont = New System.Windows.Forms.MenuItem()
        Me.dlgFont = New System.Windows.Forms.FontDialog()

        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.HideXMLTree, Me.TreeTextBox, Me.TextBoxLabel, Me.TopPanel, Me.BottomPanel, Me.DBtrVw})
        ' The tree fills what the top and bottom panels leave, below the floating editor in z-order.
        Me.Controls.SetChildIndex(Me.DBtrVw, 3)
        '
        'TreeTextBox
        '
        Me.TreeTextBox.Name = "TreeTextBox"
        Me.TreeTextBox.Size = New System.Drawing.Size(60, 50)
        Me.TreeTextBox.Text = ""
        Me.TreeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeTextBox.Visible = False
        Me.TreeTextBox.BackColor = System.Drawing.Color.WhiteSmoke
        '
        'TextBoxLabel
        '
        Me.TextBoxLabel.Name = "TextBoxLabel"
        Me.TextBoxLabel.Text = ""
        Me.TextBoxLabel.BackColor = System.Drawing.Color.SlateBlue
        Me.TextBoxLabel.ForeColor = System.Drawing.Color.Lavender
        Me.TextBoxLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxLabel.Visible = False
        '
        'TopPanel
        '
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Height = 25
        '
        'BottomPanel
        '
        Me.BottomPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblRows, Me.Seprtr1, Me.lblRow, Me.Seprtr2, Me.lblField, Me.Seprtr3, Me.lblTable})
        Me.BottomPanel.Height = 24
        '
        'lblTable
        '
        Me.lblTable.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTable.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(140, 16)
        Me.lblTable.Text = "Table"
        Me.lblTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblField
        '
        Me.lblField.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblField.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(140, 16)
        Me.lblField.Text = "Field"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRow
        '
        Me.lblRow.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(60, 16)
        Me.lblRow.Text = "Row"
        Me.lblRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRows
        '
        Me.lblRows.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRows.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(80, 16)
        Me.lblRows.Text = "Rows"
        Me.lblRows.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Seprtr1
        '
        Me.Seprtr1.Name = "Seprtr1"
        Me.Seprtr1.Size = New System.Drawing.Size(2, 23)
        '
        'Seprtr2
        '
        Me.Seprtr2.Name = "Seprtr2"
        Me.Seprtr2.Size = New System.Drawing.Size(2, 23)
        '
        'Seprtr3
        '
        Me.Seprtr3.Name = "Seprtr3"
        Me.Seprtr3.Size = New System.Drawing.Size(2, 23)
        '
        'HideXMLTree
        '
        Me.HideXMLTree.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HideXMLTree.Name = "HideXMLTree"
        Me.HideXMLTree.Text = "Please wait..."
        Me.HideXMLTree.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HideXMLTree.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HideXMLTree.ForeColor = System.Drawing.SystemColors.Highlight
        Me.HideXMLTree.BackColor = System.Drawing.SystemColors.Window
        Me.HideXMLTree.Visible = False
        '
        'MenuItemEdit
        '
        Me.MenuItemEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditEdit, Me.MenuEdit_1, Me.MenuEditInsert, Me.MenuEditCut, Me.MenuEditCopy, Me.MenuEditPaste, Me.MenuEditDelete, Me.MenuEdit_2, Me.MenuEditFind, Me.MenuEditFindNext, Me.MenuEditReplace, Me.MenuEdit_3, Me.MenuEditFont})
        Me.MenuItemEdit.Text = "Edit XML Tree"
        '
        'MenuEditEdit
        '
        Me.MenuEditEdit.Text = "Edit"
        '
        'MenuEdit_1
        '
        Me.MenuEdit_1.Text = "-"
        '
        'MenuEditInsert
        '
        Me.MenuEditInsert.Text = "Insert"
        Me.MenuEditInsert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditInsert1, Me.MenuEditInsert2, Me.MenuEditInsert3})
        '
        'MenuEditInsert1
        '
        Me.MenuEditInsert1.Text = "Insert copied node"
        '
        'MenuEditInsert2
        '
        Me.MenuEditInsert2.Text = "Insert new Row"
        '
        'MenuEditInsert3
        '
        Me.MenuEditInsert3.Text = "Insert new Field"
        '
        ' MenuEditCut
        '
        Me.MenuEditCut.Text = "Cut"
        '
        ' MenuEditCopy
        '
        Me.MenuEditCopy.Text = "Copy"
        '
        ' MenuEditPaste
        '
        Me.MenuEditPaste.Text = "Paste"
        '
        ' MenuEditDelete
        '
        Me.MenuEditDelete.Text = "Delete"
        '
        ' MenuEdit_2
        '
        Me.MenuEdit_2.Text = "-"
        '
        ' MenuEditFind
        '
        Me.MenuEditFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.MenuEditFind.Text = "Find"
        '
        ' MenuEditFindNext
        '
        Me.MenuEditFindNext.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.MenuEditFindNext.Text = "Find Next"
        '
        ' MenuEditReplace
        '
        Me.MenuEditReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.MenuEditReplace.Text = "Replace"
        '
        ' MenuEdit_3
        '
        Me.MenuEdit_3.Text = "-"
        '
        ' MenuEditFont
        '
        Me.MenuEditFont.Text = "Font"
        '
        'DBTreeView
        '
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResumeLayout(False)

    End Sub

End Class
