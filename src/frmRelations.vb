''' <summary>
''' Shows each table of the current schema as a small tree window inside this MDI form, and keeps a
''' record of the foreign-key links between them for the background form behind. Load reads the
''' table list and makes one window per table with AddTableWindow. It fills each window's constraint
''' branch with AddConstraints, which appends every referencing constraint to the parallel arrRel
''' arrays, and then replays ChildResize for every window so both ends of each link get a position.
''' Moving, resizing or closing a window rewrites its links' coordinates and repaints the
''' background. Fields, indexes and properties are queried only when their branch is first selected.
''' </summary>
Public Class frmRelations
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shown as an MDI child in Load before any table window. The Closing handler skips it in its
    ''' loop and closes it last.
    ''' </summary>
    Private frmBackgrnd As New BackGroundForm
    ''' <summary>
    ''' Reassigned for each table by the load loop, so afterwards it holds the tree of the last
    ''' window added.
    ''' </summary>
    Public tvwData As System.Windows.Forms.TreeView
    Public Target As Boolean = False
    ''' <summary>
    ''' Copied from GlobModl in Load. Every query here opens its own connection with it, so
    ''' AddConstraints and the branch loaders need Load to have run first.
    ''' </summary>
    Private strConnect As String
    Private FormChg As Boolean = False
    Private FormSmall As Boolean = False
    Private FrmLeft As Integer
    Private FrmTop As Integer
    Private FrmRight As Integer
    Private FrmBot As Integer
    ''' <summary>
    ''' Parallel arrays where index k describes one link: the referencing table, the referenced
    ''' table, the referencing end (XLeft/YLeft) and the referenced end (XRight/YRight).
    ''' AddConstraints appends from index 1, so slot 0 is never filled by it.
    ''' </summary>
    Public arrRelChild(0) As String
    Public arrRelParent(0) As String
    Public arrRelXLeft(0) As Integer
    Public arrRelYLeft(0) As Integer
    Public arrRelXRight(0) As Integer
    Public arrRelYRight(0) As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        AddHandler MyBase.Closing, AddressOf frmRelations_Closing
        AddHandler MyBase.Load, AddressOf frmRelations_Load
    End Sub

    ''' <summary>
    ''' One window per table of the schema, on a grid of 80 x 90 cells (three cells per window),
    ''' each with its constraints loaded, in front of the background that draws the links.
    ''' </summary>
    Private Sub frmRelations_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The table list uses all_tables filtered by owner, while the later queries read the user_
        ' dictionary views.
        strConnect = GlobModl.strConnect
        Dim dstbl As New DataTable
        Dim conn As OleDb.OleDbConnection
        Try
            conn = New OleDb.OleDbConnection(strConnect)
            conn.Open()
            Dim cmd As New OleDb.OleDbCommand("select table_name from all_tables where owner=? order by table_name", conn)
            cmd.CommandType = CommandType.Text
            ' A schema of Nothing is sent as an empty string, so the parameter always has a value.
            cmd.Parameters.AddWithValue("?", If(GlobModl.curSchema, String.Empty))
            Dim dadpr As New OleDb.OleDbDataAdapter(cmd)
            dadpr.Fill(dstbl)
            dadpr.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Try
            conn.Close()
        Catch ex4 As Exception
        End Try
        frmBackgrnd.MdiParent = Me
        frmBackgrnd.Show()
        Dim wins As New ArrayList
        Dim n, m As Integer
        For Each dr As DataRow In dstbl.Rows
            tvwData = AddTableWindow(dr("TABLE_NAME").ToString, n, m)
            AddConstraints(tvwData, n, m)
            wins.Add(tvwData.Parent)
            ' Windows are 160 wide and step 240 px (three 80 px cells) across. The test checks
            ' whether the next window's right edge, 80*n+170, still fits: with a client width of
            ' 900, n = 0, 3, 6, 9 fit (x = 10 to 730, right edge 890), and n = 12 wraps to a new
            ' row 270 px lower.
            n += 3
            If 80 * n + 170 > Me.ClientSize.Width Then
                n = 0
                m += 3
            End If
        Next
        ' A link's referenced end is set once that window moves, so each window in turn takes its
        ' place again (referenced windows made earlier come first).
        For Each frm As Form In wins
            frmRelations_ChildResize(frm, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' A table's window at grid cell (n, m), named with the 13-character prefix the handlers cut,
    ''' with its tree of the four branches whose tags the handlers read.
    ''' </summary>
    Friend Function AddTableWindow(ByVal table As String, ByVal n As Integer, ByVal m As Integer) As TreeView
        Dim frm As New Form
        frm.Name = "frmRelations_" & table
        frm.Text = table
        frm.MdiParent = Me
        frm.StartPosition = FormStartPosition.Manual
        ' Grid cell (n, m) maps to pixels as x = 80n+10 and y = 90m+10, e.g. (3, 3) gives (250,
        ' 280). AddConstraints uses the same formula for a link's starting point.
        frm.SetBounds(80 * n + 10, 90 * m + 10, 160, 170)
        Dim tv As New TreeView
        tv.Dock = DockStyle.Fill
        Dim root As TreeNode = tv.Nodes.Add(table)
        ' The handlers reach branches by position, so this order is fixed: Nodes(0) is Fields, 1
        ' is Constraints, 2 is Indexes and 3 is Properties.
        For Each branch As String In New String() {"Fields", "Constraints", "Indexes", "Properties"}
            ' The tag is the branch name, a colon, then the table. Readers cut it with Mid at the
            ' prefix length plus one: 8 for Fields, 13 for Constraints, 9 for Indexes and 12 for
            ' Properties.
            root.Nodes.Add(branch).Tag = branch & ":" & table
        Next
        root.Expand()
        AddHandler tv.AfterSelect, AddressOf tvwData_AfterSelect
        frm.Controls.Add(tv)
        ' Moves and resizes share one handler, and closing has its own, so link ends follow the
        ' window.
        AddHandler frm.Move, AddressOf frmRelations_ChildResize
        AddHandler frm.Resize, AddressOf frmRelations_ChildResize
        AddHandler frm.Closed, AddressOf frmRelations_ChildClose
        frm.Show()
        Return tv
    End Function

    Private Sub frmRelations_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Closing each table window first fires ChildClose for it, and that handler still
        ' refreshes the background, so the background is closed only after the loop.
        For Each frm As Form In Me.MdiChildren
            If frm IsNot frmBackgrnd Then frm.Close()
        Next
        frmBackgrnd.Close()
    End Sub

	''' <summary>
	''' Matches this window's table against both ends of every link and copies the window's top-left
	''' corner into the matching end, then widens and repaints the background.
	''' </summary>
	Private Sub frmRelations_ChildResize(ByVal sender As Object, ByVal e As System.EventArgs)
		FormChg = True
		Dim ChildForm As System.Windows.Forms.Form
		ChildForm = sender
		For n As Integer = 0 To arrRelChild.Length - 1
			' Cutting the 13-character prefix leaves the table name, e.g. "frmRelations_EMP" gives
			' "EMP". A self-referencing table matches both tests and moves both ends.
			If arrRelChild(n) = ChildForm.Name.Substring(13) Then
				' An end of a link takes this form's position only while the link is open: the
				' child's end is set when the link is made and -10 once a window closed it, while
				' -10 at the referenced end only means that window has not moved yet.
				arrRelXLeft(n) = IIf(arrRelXLeft(n) = -10, -10, ChildForm.Left)
				arrRelYLeft(n) = IIf(arrRelYLeft(n) = -10, -10, ChildForm.Top)
			End If
			If arrRelParent(n) = ChildForm.Name.Substring(13) Then
				arrRelXRight(n) = IIf(arrRelXLeft(n) = -10, -10, ChildForm.Left)
				arrRelYRight(n) = IIf(arrRelYLeft(n) = -10, -10, ChildForm.Top)
			End If
		Next
		' The background is set to twice the working-area width each time, before it is repainted.
		frmBackgrnd.Width = System.Windows.Forms.SystemInformation.WorkingArea.Width * 2
		frmBackgrnd.Refresh()
	End Sub

	''' <summary>
	''' Sets all four coordinates of every link touching the closed table to -10. ChildResize then
	''' keeps those links at -10 on later moves of the other window, so a closed link stays closed.
	''' </summary>
	Private Sub frmRelations_ChildClose(ByVal sender As Object, ByVal e As System.EventArgs)
		FormChg = True
		Dim ChildForm As System.Windows.Forms.Form
		ChildForm = sender
		For n As Integer = 0 To arrRelChild.Length - 1
			If arrRelChild(n) = ChildForm.Name.Substring(13) Then
				arrRelXLeft(n) = -10
				arrRelYLeft(n) = -10
				arrRelXRight(n) = -10
				arrRelYRight(n) = -10
			End If
			If arrRelParent(n) = ChildForm.Name.Substring(13) Then
				arrRelXLeft(n) = -10
				arrRelYLeft(n) = -10
				arrRelXRight(n) = -10
				arrRelYRight(n) = -10
			End If
		Next
		frmBackgrnd.Width = System.Windows.Forms.SystemInformation.WorkingArea.Width * 2
		frmBackgrnd.Refresh()
	End Sub

	Private Sub frmRelations_Closed(ByVal sender As Object, ByVal e As System.EventArgs)
		FormChg = True
	End Sub

	Private Sub frmRelations_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
		FormChg = True
	End Sub


	''' <summary>
	''' Fills the Fields, Indexes or Properties branch the first time a node whose text starts with
	''' that word is selected. Results always go into the fixed branch of the sender's tree, and a
	''' branch that already has children is not queried again.
	''' </summary>
	Private Sub tvwData_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
		If (Mid(e.Node.Text, 1, 6) = "Fields") Or (Mid(e.Node.Text, 1, 7) = "Indexes") Or (Mid(e.Node.Text, 1, 10) = "Properties") Then
			Dim curTv As System.Windows.Forms.TreeView
			curTv = sender

			Dim dadpr As New OleDb.OleDbDataAdapter()
			Dim dstbl As New DataTable
			Dim nd As TreeNode
			Dim dr As DataRow
			Dim dc As DataColumn
			Dim cItem As Integer = 0
			Dim jCol As Integer = 0
			Dim curTabName As String
			Dim conn As OleDb.OleDbConnection
			If Mid(e.Node.Text, 1, 6) = "Fields" Then
				' In restricted mode a frmRegister dialog is shown modally and nothing is loaded.
				If GlobModl.restricted = True Then
					Dim frmRegistr As New frmRegister
					With frmRegistr
						.curAppName = "Dranelix"
						.frmNumber = "71219"
						.frmHeight = 1024
						.ShowDialog()
						.Dispose()
					End With
					Return
				End If
				Try
					If curTv.Nodes(0).Nodes(0).Nodes.Count = 0 Then
						' Cutting the 7-character "Fields:" prefix leaves the table name.
						curTabName = Mid(curTv.Nodes(0).Nodes(0).Tag, 8)
						conn = New OleDb.OleDbConnection(strConnect)
						conn.Open()
						dadpr = New OleDb.OleDbDataAdapter()
						With dadpr
							Dim sqlCmd As String
							sqlCmd = "select * from user_tab_columns where table_name=? order by column_id"
							Dim cmd As New OleDb.OleDbCommand(sqlCmd, conn)
							cmd.CommandType = CommandType.Text
							cmd.Parameters.AddWithValue("?", curTabName)
							.SelectCommand = cmd
							.Fill(dstbl)
							.Dispose()
						End With
						' cItem is the index of the column node just added, so each column's
						' attribute nodes go under it.
						cItem = 0
						For Each dr In dstbl.Rows
							nd = New TreeNode(dr("COLUMN_NAME"))
							nd.ImageIndex = 7
							nd.SelectedImageIndex = 7
							curTv.Nodes(0).Nodes(0).Nodes.Add(nd)
							For Each dc In dstbl.Columns
								' Every result column other than the skipped names becomes one
								' "name = value" child of the column node.
								If dc.ColumnName <> "COLUMN_NAME" And dc.ColumnName <> "TABLE_NAME" And _
										dc.ColumnName <> "name" And dc.ColumnName <> "colid" Then
									Dim nx As String = dr(dc).ToString
									' Underscores become spaces, e.g. DATA_TYPE with value NUMBER
									' gives "DATA TYPE = NUMBER". The Select Case rewrites values
									' or labels only for the exact column names listed.
									Dim node As String = Replace(dc.ColumnName, "_", " ")
									Select Case dc.ColumnName
										Case "iscomputed"
											nx = IIf(nx = "0", "Noncomputed", "Computed")
										Case "isnullable"
											nx = IIf(nx = "0", "False", "True")
										Case "prec"
											node = "precision"
									End Select
									nd = New TreeNode(node & " = " & nx)
									nd.ImageIndex = 7
									nd.SelectedImageIndex = 7
									curTv.Nodes(0).Nodes(0).Nodes(cItem).Nodes.Add(nd)
								End If
							Next
							cItem += 1
						Next
						curTv.Nodes(0).Nodes(0).Expand()
					End If
				Catch Exc As Exception
					MessageBox.Show(Exc.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End Try
			End If
			If Mid(e.Node.Text, 1, 7) = "Indexes" Then
				If GlobModl.restricted = True Then
					Dim frmRegistr As New frmRegister
					With frmRegistr
						.curAppName = "Dranelix"
						.frmNumber = "71219"
						.frmHeight = 1024
						.ShowDialog()
						.Dispose()
					End With
					Return
				End If
				Try
					If curTv.Nodes(0).Nodes(2).Nodes.Count = 0 Then
						curTabName = Mid(curTv.Nodes(0).Nodes(2).Tag, 9)
						conn = New OleDb.OleDbConnection(strConnect)
						conn.Open()
						With dadpr
							Dim sqlCmd As String
							' Sorting by index name and then column position keeps all rows of one
							' index together and in key order, which the grouping loop below
							' relies on.
							sqlCmd = "select a.index_name, b.COLUMN_POSITION, b.column_name, b.DESCEND, a.index_type, a.uniqueness, a.compression, a.status from " & _
									"user_indexes a, USER_IND_COLUMNS b where a.table_name=b.table_name and a.index_name=b.index_name" & _
									" and a.table_name=? and a.table_owner=?" & _
									" order by a.index_name, b.COLUMN_POSITION"
							Dim cmd As New OleDb.OleDbCommand(sqlCmd, conn)
							cmd.CommandType = CommandType.Text
							cmd.Parameters.AddWithValue("?", curTabName)
							cmd.Parameters.AddWithValue("?", If(GlobModl.curSchema, String.Empty))
							.SelectCommand = cmd
							.Fill(dstbl)
							.Dispose()
						End With

						If dstbl.Rows.Count <> 0 Then
							Dim oldInd As String
							cItem = 0
							For Each dr In dstbl.Rows
								' The first row of each index creates its node and attribute
								' children. Later rows of the same index only add their column
								' name.
								If oldInd <> dr(dstbl.Columns("index_name")).ToString Then
									oldInd = dr(dstbl.Columns("index_name")).ToString
									Dim arrFld(8, 2) As String
									nd = New TreeNode(oldInd)
									nd.ImageIndex = 3
									nd.SelectedImageIndex = 3
									curTv.Nodes(0).Nodes(2).Nodes.Add(nd)
									jCol = 0
									For Each dc In dstbl.Columns
										If LCase(dc.ColumnName) <> "index_name" And LCase(dc.ColumnName) <> "column_position" Then
											' Labels are lowercased with the first letter raised,
											' e.g. INDEX_TYPE gives "Index type = ". Empty values
											' are shown as "Null".
											arrFld(jCol, 1) = LCase(Replace(dc.ColumnName, "_", " ")) & " = "
											arrFld(jCol, 1) = UCase(Mid(arrFld(jCol, 1), 1, 1)) & Mid(arrFld(jCol, 1), 2)

											If dr(dc).ToString = String.Empty Then
												arrFld(jCol, 2) = "Null"
											Else
												arrFld(jCol, 2) = dr(dc).ToString
											End If
											' column_name is the first column not skipped, so its
											' node is child 0 and becomes the "Column names" entry
											' that later rows extend.
											If arrFld(jCol, 1) = "Column name = " Then
												nd = New TreeNode("Column names = " & arrFld(jCol, 2))
											Else
												nd = New TreeNode(arrFld(jCol, 1) & arrFld(jCol, 2))
											End If
											nd.ImageIndex = 3
											nd.SelectedImageIndex = 3
											curTv.Nodes(0).Nodes(2).Nodes(cItem).Nodes.Add(nd)
											jCol += 1
										End If
									Next
									cItem += 1
								Else
									' An index on (A, B) thus ends up as "Column names = A, B".
									With curTv.Nodes(0).Nodes(2).Nodes(cItem - 1).Nodes(0)
										.Text = .Text & ", " & dr(dstbl.Columns("COLUMN_NAME")).ToString
									End With
								End If
							Next
						End If
					End If
					' This expand runs even when the branch was already filled.
					curTv.Nodes(0).Nodes(2).Expand()
				Catch ex As Exception
					MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End Try
			End If
			If Mid(e.Node.Text, 1, 10) = "Properties" Then
				If GlobModl.restricted = True Then
					Dim frmReg As New frmRegister
					With frmReg
						.curAppName = "Dranelix"
						.frmNumber = "71219"
						.frmHeight = 1024
						.ShowDialog()
						.Dispose()
					End With
					Return
				End If
				Try
					If curTv.Nodes(0).Nodes(3).Nodes.Count = 0 Then
						' Cutting the 11-character "Properties:" prefix leaves the table name.
						curTabName = Mid(curTv.Nodes(0).Nodes(3).Tag, 12)
						conn = New OleDb.OleDbConnection(strConnect)
						conn.Open()
						dadpr = New OleDb.OleDbDataAdapter()
						With dadpr
							' Every row of the table is loaded just to count rows and columns. The name is
							' quoted as the dictionary holds it.
							Dim cmd As New OleDb.OleDbCommand("select * from """ & curTabName & """", conn)
							cmd.CommandType = CommandType.Text
							.SelectCommand = cmd
							.Fill(dstbl)
							.Dispose()
						End With
						' Fill builds the table's schema, so the column count is right even when
						' the table has no rows.
						Dim cols As Integer = dstbl.Columns.Count
						Dim rows As Long = dstbl.Rows.Count

						nd = New TreeNode("Columns = " & cols)
						nd.ImageIndex = 1
						nd.SelectedImageIndex = 1
						curTv.Nodes(0).Nodes(3).Nodes.Add(nd)
						nd = New TreeNode("Rows = " & rows)
						nd.ImageIndex = 1
						nd.SelectedImageIndex = 1
						curTv.Nodes(0).Nodes(3).Nodes.Add(nd)

						curTv.Nodes(0).Nodes(3).Expand()
					End If
				Catch ex As Exception
					MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End Try
			End If
			' conn is assigned only when a branch was queried. Otherwise it is Nothing, and the
			' error from closing it is swallowed.
			Try
				conn.Close()
			Catch ex4 As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Rebuilds the Constraints branch of tv from the dictionary, one node per constraint, and
	''' records each referencing (type R) constraint as a link. Its starting end is at grid cell (n,
	''' m), the same position AddTableWindow used.
	''' </summary>
	Public Sub AddConstraints(ByVal tv As System.Windows.Forms.TreeView, ByVal n As Integer, ByVal m As Integer)
		Dim frmObjects As New frmMain
		Dim dadpr As New OleDb.OleDbDataAdapter()
		Dim dstbl As New DataTable
		Dim dstbt As New DataTable
		Dim nd As TreeNode
		Dim dr, drt As DataRow
		Dim dc As DataColumn
		Dim cItem As Integer = 0
		Dim jCol As Integer = 0
		Dim curTabName As String
		Dim conn As OleDb.OleDbConnection
		Try
			' Clearing first lets a repeated call replace the branch instead of appending
			' duplicates.
			If tv.Nodes(0).Nodes(1).Nodes.Count > 0 Then tv.Nodes(0).Nodes(1).Nodes.Clear()
			curTabName = Mid(tv.Nodes(0).Nodes(1).Tag, 13)
			conn = New OleDb.OleDbConnection(strConnect)
			conn.Open()
			Dim oldConstr As String

			Dim ds As New DataSet
			dadpr = New OleDb.OleDbDataAdapter()
			With dadpr
				' Maps the adapter's default result name so the rows land in a DataSet table named
				' after the table plus "Constraint", e.g. "EMPConstraint".
				.TableMappings.Add("Table", curTabName & "Constraint")
				Dim sqlCmd As String
				sqlCmd = "select a.CONSTRAINT_NAME, a.CONSTRAINT_TYPE, b.COLUMN_NAME, a.SEARCH_CONDITION, a.R_CONSTRAINT_NAME, " & _
						 "a.DELETE_RULE , a.Status, a.DEFERRABLE, a.LAST_CHANGE" & _
						 " from USER_CONSTRAINTS a, USER_CONS_COLUMNS b where a.TABLE_NAME = ? and a.OWNER=?" & _
						 " and a.TABLE_NAME = b.TABLE_NAME and a.CONSTRAINT_NAME = b.CONSTRAINT_NAME" & _
						 " order by a.CONSTRAINT_TYPE, a.CONSTRAINT_NAME, b.POSITION"
				Dim cmd As New OleDb.OleDbCommand(sqlCmd, conn)
				cmd.CommandType = CommandType.Text
				cmd.Parameters.AddWithValue("?", curTabName)
				cmd.Parameters.AddWithValue("?", If(GlobModl.curSchema, String.Empty))
				.SelectCommand = cmd
				.Fill(ds)
				.Dispose()
			End With
			ds.AcceptChanges()
			dstbl = ds.Tables(curTabName & "Constraint")
			Dim MaxRow As Integer = dstbl.Rows.Count

			cItem = 0
			For Each dr In dstbl.Rows
				If oldConstr <> dr(dstbl.Columns("Constraint_NAME")).ToString Then
					oldConstr = dr(dstbl.Columns("Constraint_NAME")).ToString
					Dim arrFld(9, 2) As String
					' The label is what frmMain.ConstraintTypeName returns for the type code, then
					' " : " and the constraint name.
					nd = New TreeNode(frmObjects.ConstraintTypeName(dr(dstbl.Columns("Constraint_TYPE")).ToString) & " : " & oldConstr)
					nd.ImageIndex = 5
					nd.SelectedImageIndex = 5
					tv.Nodes(0).Nodes(1).Nodes.Add(nd)
					jCol = 0
					For Each dc In dstbl.Columns
						If dc.ColumnName <> "CONSTRAINT_NAME" And dc.ColumnName <> "CONSTRAINT_TYPE" Then
							' R_CONSTRAINT_NAME is shown only for type R, and SEARCH_CONDITION
							' only for other types.
							If Not (dr(dstbl.Columns("Constraint_TYPE")).ToString <> "R" And dc.ColumnName = "R_CONSTRAINT_NAME") And _
									Not (dr(dstbl.Columns("Constraint_TYPE")).ToString = "R" And dc.ColumnName = "SEARCH_CONDITION") Then
								' R_CONSTRAINT_NAME is labelled "Related constraint = ". Others
								' follow the index format, e.g. DELETE_RULE gives "Delete rule =
								' ".
								arrFld(jCol, 1) = LCase(Replace(IIf(dc.ColumnName = "R_CONSTRAINT_NAME", _
									"Related constraint", dc.ColumnName), "_", " ")) & " = "
								arrFld(jCol, 1) = UCase(Mid(arrFld(jCol, 1), 1, 1)) & Mid(arrFld(jCol, 1), 2)

								If dr(dc).ToString = String.Empty Then
									arrFld(jCol, 2) = "Null"
								Else
									arrFld(jCol, 2) = dr(dc).ToString
								End If
								Dim addTable As String = ""
								' Looks up the table owning the referenced constraint into a
								' second DataSet table, cleared first so that Rows(0) belongs to
								' this constraint. Its name is appended to the node as " in
								' TABLE".
								If dc.ColumnName = "R_CONSTRAINT_NAME" Then
									With dadpr
										.TableMappings.Add("Table", curTabName & "_Constraint")
										Dim sqlCmd As String
										' The referenced constraint is looked up in its own schema.
										sqlCmd = "select b.table_name from USER_CONSTRAINTS a, ALL_CONSTRAINTS b where a.CONSTRAINT_NAME=?" & _
												 " and b.OWNER = a.R_OWNER and b.CONSTRAINT_NAME = a.R_CONSTRAINT_NAME"
										Dim cmd As New OleDb.OleDbCommand(sqlCmd, conn)
										cmd.CommandType = CommandType.Text
										cmd.Parameters.AddWithValue("?", oldConstr)
										.SelectCommand = cmd
										If ds.Tables.Contains(curTabName & "_Constraint") Then ds.Tables(curTabName & "_Constraint").Clear()
										.Fill(ds)
										.Dispose()
									End With
									ds.AcceptChanges()
									dstbt = ds.Tables(curTabName & "_Constraint")
									drt = dstbt.Rows(0)
									addTable = " in " & drt(dstbt.Columns(0)).ToString
									If UCase(dr(dstbl.Columns("Constraint_TYPE")).ToString) = "R" Then
										' The new link goes at the current length, growing all six
										' arrays together so they stay aligned.
										Dim relCount As Integer = arrRelChild.Length
										ReDim Preserve arrRelChild(relCount)
										arrRelChild(relCount) = curTabName
										ReDim Preserve arrRelParent(relCount)
										' Substring(4) removes the leading " in " from addTable,
										' leaving the referenced table name.
										arrRelParent(relCount) = addTable.Substring(4)
										ReDim Preserve arrRelXLeft(relCount)
										' While FormSmall is False the referencing end starts at
										' the window's grid corner, e.g. n = 3, m = 0 gives (250,
										' 10).
										arrRelXLeft(relCount) = IIf(FormSmall, FrmLeft, 80 * n + 10)
										ReDim Preserve arrRelYLeft(relCount)
										arrRelYLeft(relCount) = IIf(FormSmall, FrmTop, 90 * m + 10)
										ReDim Preserve arrRelXRight(relCount)
										' -10 marks the referenced end as unplaced until that
										' table's window goes through ChildResize, which Load does
										' for every window after all links exist.
										arrRelXRight(relCount) = -10
										ReDim Preserve arrRelYRight(relCount)
										arrRelYRight(relCount) = -10
									End If
								End If
								If arrFld(jCol, 1) = "Column name = " Then
									nd = New TreeNode("Column names = " & arrFld(jCol, 2))
								Else
									nd = New TreeNode(arrFld(jCol, 1) & arrFld(jCol, 2) & addTable)
								End If
								nd.ImageIndex = 5
								nd.SelectedImageIndex = 5
								tv.Nodes(0).Nodes(1).Nodes(cItem).Nodes.Add(nd)
							End If
						End If
						' jCol advances for every result column, including skipped ones, so the
						' arrFld row equals the column's ordinal, 0 to 8.
						jCol += 1
					Next
					cItem += 1
				Else
					' Rows are ordered by position within each constraint, so child 0, "Column
					' names", collects the key columns in order.
					With tv.Nodes(0).Nodes(1).Nodes(cItem - 1).Nodes(0)
						.Text = .Text & ", " & dr(dstbl.Columns("COLUMN_NAME")).ToString
					End With
				End If
			Next
		Catch Exc As Exception
			MessageBox.Show(Exc.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
		' If opening the connection failed, conn is Nothing and the error from closing it is
		' swallowed.
		Try
			conn.Close()
		Catch ex4 As Exception
		End Try
	End Sub

End Class
