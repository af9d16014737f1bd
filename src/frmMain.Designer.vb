Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFileOpenXml As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFileSaveXml As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFileSaveXmlAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFile_1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFileConnect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFile_2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFileConvert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFile_3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFilePrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFilePrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFile_4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuData As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDataFilter As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDataTableDesign As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDataCreateTable As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDataRelations As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTools As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolsOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelpRegister As System.Windows.Forms.MenuItem
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents DBTreeView1 As Dranelix.DBTreeView
    Friend WithEvents lstTables As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuFile = New System.Windows.Forms.MenuItem()
        Me.MenuFileOpenXml = New System.Windows.Forms.MenuItem()
        Me.MenuFileSaveXml = New System.Windows.Forms.MenuItem()
        Me.MenuFileSaveXmlAs = New System.Windows.Forms.MenuItem()
        Me.MenuFile_1 = New System.Windows.Forms.MenuItem()
        Me.MenuFileConnect = New System.Windows.Forms.MenuItem()
        Me.MenuFile_2 = New System.Windows.Forms.MenuItem()
        Me.MenuFileConvert = New System.Windows.Forms.MenuItem()
        Me.MenuFile_3 = New System.Windows.Forms.MenuItem()
        Me.MenuFilePrintPreview = New System.Windows.Forms.MenuItem()
        Me.MenuFilePrint = New System.Windows.Forms.MenuItem()
        Me.MenuFile_4 = New System.Windows.Forms.MenuItem()
        Me.MenuFileExit = New System.Windows.Forms.MenuItem()
        Me.MenuData = New System.Windows.Forms.MenuItem()
        Me.MenuDataFilter = New System.Windows.Forms.MenuItem()
        Me.MenuDataTableDesign = New System.Windows.Forms.MenuItem()
        Me.MenuDataCreateTable = New System.Windows.Forms.MenuItem()
        Me.MenuDataRelations = New System.Windows.Forms.MenuItem()
        Me.MenuTools = New System.Windows.Forms.MenuItem()
        Me.MenuToolsOptions = New System.Windows.Forms.MenuItem()
        Me.MenuHelp = New System.Windows.Forms.MenuItem()
        Me.MenuHelpRegister = New System.Windows.Forms.MenuItem()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.DBTreeView1 = New Dranelix.DBTreeView()
        Me.lstTables = New System.Windows.Forms.ListBox()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuData, Me.MenuTools, Me.MenuHelp})
        '
        'MenuFile
        '
        Me.MenuFile.Index = 0
        Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFileOpenXml, Me.MenuFileSaveXml, Me.MenuFileSaveXmlAs, Me.MenuFile_1, Me.MenuFileConnect, Me.MenuFile_2, Me.MenuFileConvert, Me.MenuFile_3, Me.MenuFilePrintPreview, Me.MenuFilePrint, Me.MenuFile_4, Me.MenuFileExit})
        Me.MenuFile.Text = "&File"
        Me.MenuFileOpenXml.Index = 0
        Me.MenuFileOpenXml.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MenuFileOpenXml.Text = "&Open XML..."
        Me.MenuFileSaveXml.Index = 1
        Me.MenuFileSaveXml.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuFileSaveXml.Text = "&Save XML"
        Me.MenuFileSaveXmlAs.Index = 2
        Me.MenuFileSaveXmlAs.Text = "Save XML &As..."
        Me.MenuFile_1.Index = 3
        Me.MenuFile_1.Text = "-"
        Me.MenuFileConnect.Index = 4
        Me.MenuFileConnect.Text = "&Connect to Database..."
        Me.MenuFile_2.Index = 5
        Me.MenuFile_2.Text = "-"
        Me.MenuFileConvert.Index = 6
        Me.MenuFileConvert.Text = "Con&vert..."
        Me.MenuFile_3.Index = 7
        Me.MenuFile_3.Text = "-"
        Me.MenuFilePrintPreview.Index = 8
        Me.MenuFilePrintPreview.Text = "Print Pre&view..."
        Me.MenuFilePrint.Index = 9
        Me.MenuFilePrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.MenuFilePrint.Text = "&Print..."
        Me.MenuFile_4.Index = 10
        Me.MenuFile_4.Text = "-"
        Me.MenuFileExit.Index = 11
        Me.MenuFileExit.Text = "E&xit"
        '
        'MenuData
        '
        Me.MenuData.Index = 1
        Me.MenuData.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuDataFilter, Me.MenuDataTableDesign, Me.MenuDataCreateTable, Me.MenuDataRelations})
        Me.MenuData.Text = "&Data"
        Me.MenuDataFilter.Index = 0
        Me.MenuDataFilter.Text = "&Filter..."
        Me.MenuDataTableDesign.Index = 1
        Me.MenuDataTableDesign.Text = "&Table Design..."
        Me.MenuDataCreateTable.Index = 2
        Me.MenuDataCreateTable.Text = "&Create Table..."
        Me.MenuDataRelations.Index = 3
        Me.MenuDataRelations.Text = "&Relations..."
        '
        'MenuTools
        '
        Me.MenuTools.Index = 2
        Me.MenuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuToolsOptions})
        Me.MenuTools.Text = "&Tools"
        Me.MenuToolsOptions.Index = 0
        Me.MenuToolsOptions.Text = "&Options..."
        '
        'MenuHelp
        '
        Me.MenuHelp.Index = 3
        Me.MenuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHelpRegister})
        Me.MenuHelp.Text = "&Help"
        Me.MenuHelpRegister.Index = 0
        Me.MenuHelpRegister.Text = "&Register..."
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.DBTreeView1)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(220, 473)
        Me.pnlLeft.TabIndex = 0
        Me.pnlLeft.Controls.Add(Me.lstTables)
        '
        'lstTables
        '
        Me.lstTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTables.Name = "lstTables"
        Me.lstTables.TabIndex = 0
        '
        'DBTreeView1
        '
        Me.DBTreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBTreeView1.Name = "DBTreeView1"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(220, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 473)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(223, 0)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(569, 473)
        Me.DataGrid1.TabIndex = 2
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(792, 473)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.DataGrid1, Me.Splitter1, Me.pnlLeft})
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dranelix"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
