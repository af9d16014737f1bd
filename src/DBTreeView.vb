' Shows a DataSet as an editable tree in a control. Header entries from TopStrings (document type,
' comments, CDATA, processing instructions) come first under a root named after the dataset.
' Setting DataSet runs Initialize, which gives each node a Tag string naming its table, row
' position and column. The edit, delete, copy, paste, insert and find handlers parse these tags to
' reach the cell in ds. Row positions count within the whole table, so changes that insert or
' remove rows are followed by a rebuild that regenerates the tags. An internal clipboard and a
' find list persist between calls.
Option Strict Off

Public Class DBTreeView

    Public cSize As New System.Drawing.Size

    ''' <summary>
    ''' Builds the designer parts, then sets up the context menu and the starting size; the tree
    ''' stays empty until DataSet is assigned.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim menuitemt As MenuItem

        Dim tmpEDint As Boolean
        Dim tmpCMint As Boolean

        ' If reading EditSonsConnected or CustomerSonsConnected throws, the control disposes
        ' itself; the menu setup below runs either way.
        Try
            tmpEDint = EditSonsConnected
            tmpCMint = CustomerSonsConnected
        Catch ex As Exception
            Dispose()
        End Try

        ' Each item of MenuItemEdit is cloned into menuEdit, which becomes the tree's context
        ' menu, so both menus carry the same item texts and CommonEditMenuPopup can enable them by
        ' text in the same way.
        For Each menuitemt In MenuItemEdit.MenuItems
            menuEdit.MenuItems.Add(menuitemt.CloneMenu)
        Next
        DBtrVw.ContextMenu = menuEdit
        ' cSize is read once here; setting the field later does not resize the control.
        Size = cSize

    End Sub

#Region " Properties "

    ''' <summary>
    ''' Returns the inner DBtrVw tree so callers can reach it directly.
    ''' </summary>
    Public Property TreeView() As TreeView
        Get
            Return DBtrVw
        End Get
        Set(ByVal Value As TreeView)
        End Set
    End Property

    ''' <summary>
    ''' The dataset being shown and edited. Paste and row insert replace it with a fresh copy, so a
    ''' reference obtained from DataSet earlier may no longer be the one edited.
    ''' </summary>
    Private ds As DataSet = Nothing
    ''' <summary>
    ''' Tag of the node last selected (AfterSelect) or opened for editing (StartNodeEdit); the menu
    ''' popup tests it for the !TopStrings! marker and DoubleClick compares it with the selected
    ''' node's tag.
    ''' </summary>
    Private dscelltag As String = ""
    ' The node StartNodeEdit opened the editor on; the click that ends the edit writes to it.
    Private editnode As TreeNode = Nothing
    ''' <summary>
    ''' What the internal clipboard holds: 0 nothing yet, 1 a field's text in xmlcellcopied, 2 a row
    ''' with its descendants in xmldscopied. CanPaste and PasteXMLNode branch on it.
    ''' </summary>
    Private clipboardKind As Integer = 0
    ''' <summary>
    ''' Text of the copied field; a row copy resets it to an empty string, and CanPaste refuses a
    ''' field paste while it is empty.
    ''' </summary>
    Private xmlcellcopied As String = ""
    ''' <summary>
    ''' Copied row as a small dataset: Tables(0).Rows(0) is the row itself and further tables hold
    ''' its descendants linked by _Id relations. A new one is made on each row copy.
    ''' </summary>
    Private xmldscopied As DataSet = Nothing
    Private lastMouseButton As Integer
    ''' <summary>
    ''' Search text the current FindStrings list was built for; a different text in funStrFind
    ''' forces a rebuild.
    ''' </summary>
    Private tmpstrFind As String = ""
    ''' <summary>
    ''' True when the last rebuild of FindStrings found at least one match.
    ''' </summary>
    Private blnFound As Boolean = False
    ''' <summary>
    ''' Position in FindStrings of the next match to select; entries start at 1.
    ''' </summary>
    Private findIndex As Integer = 0

    ''' <summary>
    ''' Assigning a dataset rebuilds the tree at once; assigning Nothing only drops the reference
    ''' and leaves the nodes as they were. Initialize reads TopStrings, so header nodes appear only
    ''' if TopStrings is filled before the assignment.
    ''' </summary>
    Public Property DataSet() As DataSet
        Get
            Return ds
        End Get
        Set(ByVal Value As DataSet)
            ds = Value
            If Not Value Is Nothing Then
                Initialize()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised together with ChangesMade after the edit, delete, paste, insert and replace paths
    ''' change the data; this class never clears it.
    ''' </summary>
    Public Modified As Boolean = False
    ''' <summary>
    ''' Mirrors whether DBtrVw holds focus through GotFocus and LostFocus; the menu handlers act,
    ''' and CommonEditMenuPopup enables items, only while it is True.
    ''' </summary>
    Public TreeHasFocus As Boolean = False

    ''' <summary>
    ''' Header entries, each shaped kind^1^name^2^text^3^rest. Initialize turns each into one node
    ''' under the root, at the same index, and rebuilds TopStringsEdit from them.
    ''' </summary>
    Public TopStrings(0) As String
    ''' <summary>
    ''' Per TopStrings entry: column 0 the rebuilt markup, column 1 the DTD reference and column 2
    ''' the DTD declaration text, the last two filled only for DocumentType.
    ''' </summary>
    Public TopStringsEdit(0, 3) As String

    ''' <summary>
    ''' Tags of fields matching the search text, in tree order; index 0 is left empty, so matches
    ''' occupy 1 to GetUpperBound(0).
    ''' </summary>
    Public FindStrings(0) As String
#End Region

#Region " Methods "

    ''' <summary>
    ''' Rebuilds the whole tree from TopStrings and ds, then selects the node whose tag equals
    ''' snode's tag, or the root when snode is Nothing. Callers pass the old node after a data
    ''' change, since only its tag is used to find the matching new node.
    ''' </summary>
    Private Sub Initialize(Optional ByVal snode As TreeNode = Nothing)
        Try
            Dim snodeTag As String = ""

            Try
                ' Only the tag is kept; a tag that is not a string drops snode, so the root gets
                ' selected.
                If Not snode Is Nothing Then snodeTag = CType(snode.Tag, String)
            Catch ex As Exception
                snode = Nothing
            End Try

            ' HideXMLTree covers the tree's area while the tree is hidden and rebuilt, and is
            ' hidden again at the end.
            DBtrVw.Visible = False
            HideXMLTree.Size = DBtrVw.Size
            HideXMLTree.Location = DBtrVw.Location
            HideXMLTree.Visible = True
            HideXMLTree.Refresh()

            ' Clearing first means every node and tag below is regenerated from the current data.
            DBtrVw.Nodes.Clear()

            'Make the root node from dataset name 
            DBtrVw.Nodes.Add(New TreeNode(ds.DataSetName))

            'Make TreeNode collection
            Try
                Dim i As Integer
                Dim intPosITag As Integer
                Dim intPosIIDTag As Integer
                Dim intPosIIITag As Integer
                Dim attribute As String
                Dim tmpTreeNode As TreeNode

                Dim dtdref As String

                ' This is rebuilt from TopStrings on every call. A header edit is written to
                ' both, so it outlives the rebuild after a row or field change.
                ReDim TopStringsEdit(TopStrings.Length - 1, 3)
                For i = 0 To TopStrings.Length - 1
                    ' Worked example: for Comment^1^a^2^b^3^ the markers sit at 8, 12 and 16, so
                    ' the kind is Mid(s,1,7) = Comment, the name Mid(s,11,1) = a and the attribute
                    ' Mid(s,15,1) = b.
                    intPosITag = InStr(TopStrings(i), "^1^")
                    intPosIIDTag = InStr(TopStrings(i), "^2^")
                    intPosIIITag = InStr(TopStrings(i), "^3^")
                    attribute = Trim(Mid(TopStrings(i), intPosIIDTag + 3, intPosIIITag - intPosIIDTag - 3))
                    ' Strips leading line feeds and carriage returns one character at a time until
                    ' the text starts with something else or is empty.
                    Do
                        If (InStr(attribute, vbLf) = 1) Or (InStr(attribute, vbCr) = 1) Then
                            Try
                                attribute = Mid(attribute, 2)
                            Catch exCont1 As Exception
                            End Try
                        Else
                            Exit Do
                        End If
                    Loop
                    'If header record then create required node so user can edit what it contains
                    If Mid(TopStrings(i), 1, intPosITag - 1) = "DocumentType" Then
                        tmpTreeNode = New TreeNode("DocumentType")
                        DBtrVw.Nodes(0).Nodes.Add(tmpTreeNode)
                        ' Everything after ^3^ is the DTD reference; when present it gets its own
                        ' node, whose label carries the name.
                        dtdref = Trim(Mid(TopStrings(i), intPosIIITag + 3))
                        If Not dtdref = "" Then
                            tmpTreeNode = New TreeNode(dtdref)
                            tmpTreeNode.Tag = "DTD Reference^A!!TopStrings!^B!" & CStr(i) & "^C!" & CStr(i) & "^D!DTD Reference: " & Mid(TopStrings(i), intPosITag + 3, intPosIIDTag - intPosITag - 3)
                            DBtrVw.Nodes(0).Nodes(i).Nodes.Add(tmpTreeNode)
                        End If
                        tmpTreeNode = New TreeNode(attribute)
                        ' The declaration node carries the name in its ^D! label only when there
                        ' is no reference node showing it.
                        tmpTreeNode.Tag = "DTD Declaration^A!!TopStrings!^B!" & CStr(i) & "^C!" & CStr(i) & "^D!DTD Declaration" & IIf(dtdref = "", ": " & Mid(TopStrings(i), intPosITag + 3, intPosIIDTag - intPosITag - 3), "")
                        DBtrVw.Nodes(0).Nodes(i).Nodes.Add(tmpTreeNode)
                        ' Example: name a, no reference and declaration x give <!DOCTYPE a [x]>;
                        ' with reference r it is <!DOCTYPE a r [x]>.
                        TopStringsEdit(i, 0) = "<!DOCTYPE " + Mid(TopStrings(i), intPosITag + 3, intPosIIDTag - intPosITag - 3) + IIf(Not dtdref = "", " " & dtdref, "") + " [" + attribute + "]>"
                        TopStringsEdit(i, 1) = dtdref
                        TopStringsEdit(i, 2) = attribute
                    Else
                        ' Header leaf tags use !TopStrings! as the table and the entry index as
                        ' both row and column; the edit handler reads the ^B! part back as the
                        ' TopStrings index.
                        tmpTreeNode = New TreeNode(attribute)
                        tmpTreeNode.Tag = Mid(TopStrings(i), 1, intPosITag - 1) & "^A!!TopStrings!^B!" & CStr(i) & "^C!" & CStr(i) & "^D!" & Mid(TopStrings(i), 1, intPosITag - 1) & ": " & Mid(TopStrings(i), intPosITag + 3, intPosIIDTag - intPosITag - 3)
                        DBtrVw.Nodes(0).Nodes.Add(tmpTreeNode)
                        ' With name a and text b this gives <!--a b--> for Comment, <![a [b]]> for
                        ' CDATA and <?a b?> for any other kind.
                        If Mid(TopStrings(i), 1, intPosITag - 1) = "Comment" Then
                            TopStringsEdit(i, 0) = "<!--" & Mid(TopStrings(i), intPosITag + 3, intPosIIDTag - intPosITag - 3) & " " & attribute & "-->"
                        ElseIf Mid(TopStrings(i), 1, intPosITag - 1) = "CDATA" Then
                            TopStringsEdit(i, 0) = "<![" & Mid(TopStrings(i), intPosITag + 3, intPosIIDTag - intPosITag - 3) & " [" & attribute & "]]>"
                        Else
                            TopStringsEdit(i, 0) = "<?" & Mid(TopStrings(i), intPosITag + 3, intPosIIDTag - intPosITag - 3) & " " & attribute & "?>"
                        End If
                    End If
                Next

            Catch excp As Exception
            End Try

            Dim dt As DataTable
            For Each dt In ds.Tables
                ' Only tables with no parent relation hang off the root. Nested rows are added
                ' under their parent row by AddChildRowNodes, so each row appears once.
                If dt.ParentRelations.Count = 0 Then
                    AddSons(dt, DBtrVw.Nodes(0))
                End If
            Next dt

            ' Every node is expanded so NextVisibleNode reaches all of them during the reselect
            ' walk below.
            DBtrVw.ExpandAll()

            ' The first visible node with the same tag is selected. If none matches, the walk
            ' steps past the last node to Nothing and the resulting exception ends it without
            ' selecting anything here.
            If Not snode Is Nothing Then
                Dim currNode As TreeNode = DBtrVw.Nodes(0)
                Try
                    Do While True
                        If currNode.Tag = snodeTag Then
                            DBtrVw.SelectedNode = currNode
                            Exit Do
                        End If
                        currNode = currNode.NextVisibleNode
                    Loop
                Catch MyEx As Exception
                End Try
            Else
                DBtrVw.SelectedNode = DBtrVw.Nodes(0)
            End If

            HideXMLTree.Visible = False
            DBtrVw.Visible = True
        Catch excp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds one node per row of dtable under tnode, with the row's visible fields as its leaves,
    ''' then its nested rows. row counts from 0 in the table's own order, so it matches
    ''' ds.Tables(name).Rows(row).
    ''' </summary>
    Private Sub AddSons(ByVal dtable As DataTable, ByVal tnode As TreeNode)
        Dim column As Integer
        Dim row As Integer = 0
        Dim drow As DataRow
        Dim rowTreeNode As TreeNode
        Dim tmpTreeNode As TreeNode
        For Each drow In dtable.Rows
            rowTreeNode = New TreeNode(dtable.TableName)
            ' Row tag, e.g. ^TABLE!item^ROW!3 for the fourth row of table item.
            rowTreeNode.Tag = "^TABLE!" & dtable.TableName & "^ROW!" & CStr(row)
            tnode.Nodes.Add(rowTreeNode)
            For column = 0 To dtable.Columns.Count - 1
                ' Hidden columns get no node, but the loop index still counts them, so ^C! holds
                ' the column's real ordinal.
                If Not drow.Table.Columns(column).ColumnMapping = MappingType.Hidden Then
                    tmpTreeNode = New TreeNode(drow(column).ToString)
                    ' Field tag, e.g. item^A!item^B!3^C!2^D!name; for data fields the handlers
                    ' read only the parts after ^A!.
                    tmpTreeNode.Tag = drow.Table.TableName & "^A!" & drow.Table.TableName & "^B!" & CStr(row) & "^C!" & CStr(column) & "^D!" & drow.Table.Columns(column).ColumnName
                    rowTreeNode.Nodes.Add(tmpTreeNode)
                End If
            Next
            ' Nested rows are added after the row's own fields, the same order SearchFind records
            ' matches in.
            AddChildRowNodes(dtable, drow, rowTreeNode)
            row += 1
        Next
    End Sub

    ''' <summary>
    ''' Adds under trN a node for each child row of dr through each child relation of dt, with its
    ''' fields, and recurses into that child's own children. An exception silently stops the
    ''' remaining additions for this branch.
    ''' </summary>
    Private Sub AddChildRowNodes(ByVal dt As DataTable, ByVal dr As DataRow, ByVal trN As TreeNode)
        Dim i As Integer
        Dim rowTreeNode As TreeNode
        Dim tmpTreeNode As TreeNode

        Dim drow As DataRow
        Dim rsons() As DataRow
        Dim rson As DataRow
        Try
            For Each relation As DataRelation In dt.ChildRelations
                rsons = dr.GetChildRows(relation)
                For Each rson In rsons
                    'find the index of the row 
                    Dim indx As Integer = 0
                    ' The child's position is found by scanning the whole child table, because
                    ' tags must index ds.Tables(child).Rows, not the list of siblings. Example: if
                    ' dr's children are rows 4 and 7 of their table, their tags carry 4 and 7.
                    For Each drow In relation.ChildTable.Rows
                        If drow Is rson Then
                            Exit For
                        End If
                        indx = indx + 1
                    Next
                    rowTreeNode = New TreeNode(relation.ChildTable.TableName)
                    rowTreeNode.Tag = "^TABLE!" & relation.ChildTable.TableName & "^ROW!" & CStr(indx)
                    trN.Nodes.Add(rowTreeNode)
                    ' ItemArray.Length equals the child table's column count, so i is the column
                    ' ordinal.
                    For i = 0 To rson.ItemArray.Length - 1
                        If Not rson.Table.Columns(i).ColumnMapping = MappingType.Hidden Then
                            tmpTreeNode = New TreeNode(rson(i).ToString)
                            ' The prefix here is relation.ToString rather than the table name;
                            ' handlers do not read it back for data fields.
                            tmpTreeNode.Tag = relation.ToString & "^A!" & relation.ChildTable.TableName & "^B!" & CStr(indx) & "^C!" & CStr(i) & "^D!" & relation.ChildTable.Columns(i).ColumnName
                            rowTreeNode.Nodes.Add(tmpTreeNode)
                        End If
                    Next
                    ' Recursion follows child relations downward to any depth.
                    AddChildRowNodes(relation.ChildTable, rson, rowTreeNode)
                Next
            Next
        Catch excp As Exception
        End Try
    End Sub

#End Region

#Region " Events "
    ''' <summary>
    ''' Shows the selected node's table, row and field in the status labels by parsing its tag, and
    ''' records the tag in dscelltag.
    ''' </summary>
    Private Sub DBtrVw_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles DBtrVw.AfterSelect
        Try
            dscelltag = DBtrVw.SelectedNode.Tag
            Dim intPosA As Integer
            With CType(sender, TreeView)
                ' Row node: for ^TABLE!item^ROW!3, ^ROW! is at 12, so the table is Mid(tag,8,4) =
                ' item and the row Mid(tag,17) = 3; the name starts at 8 because ^TABLE! is 7
                ' characters.
                If Mid(.SelectedNode.Tag, 1, 7) = "^TABLE!" Then
                    lblField.Text = ""
                    intPosA = InStr(.SelectedNode.Tag, "^ROW!")
                    If intPosA = 0 Then
                        lblTable.Text = "Table " & Mid(.SelectedNode.Tag, 8)
                        lblRow.Text = ""
                    Else
                        lblTable.Text = "Table " & Mid(.SelectedNode.Tag, 8, intPosA - 8)
                        lblRow.Text = "Row " & Mid(.SelectedNode.Tag, intPosA + 5)
                    End If
                Else
                    ' Field node: the parts between ^A!, ^B!, ^C! and ^D! are table, row index and
                    ' column index; the text after ^D! is the column name or header label.
                    intPosA = InStr(.SelectedNode.Tag, "^A!")
                    Dim intPosB As Integer = InStr(.SelectedNode.Tag, "^B!")
                    Dim intPosC As Integer = InStr(.SelectedNode.Tag, "^C!")
                    Dim intPosD As Integer = InStr(.SelectedNode.Tag, "^D!")
                    Dim sltbl As String = Mid(.SelectedNode.Tag, intPosA + 3, intPosB - intPosA - 3)
                    Dim slcln As String = Mid(.SelectedNode.Tag, intPosB + 3, intPosC - intPosB - 3)
                    Dim slclnN As String = Mid(.SelectedNode.Tag, intPosC + 3, intPosD - intPosC - 3)

                    ' Header leaves show no table name and use the kind before ^A! as the field
                    ' label.
                    lblTable.Text = "Table " + IIf(sltbl = "!TopStrings!", "", sltbl)
                    lblField.Text = "Field " + IIf(sltbl = "!TopStrings!", Mid(.SelectedNode.Tag, 1, intPosA - 1), slclnN + " " + Mid(.SelectedNode.Tag, intPosD + 3))
                    lblRow.Text = "Row " & slcln
                End If
            End With
        Catch e1 As System.Exception
            ' The root has no tag, so the field parse asks Mid for a negative length and lands
            ' here, showing the bare labels.
            lblTable.Text = "Table"
            lblField.Text = "Field"
            lblRow.Text = "Row"
        End Try
    End Sub

    ''' <summary>
    ''' Enter opens the inline editor on the selected node and Delete removes it.
    ''' </summary>
    Private Sub DBtrVw_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DBtrVw.KeyDown
        If e.KeyCode = Keys.Enter Then
            Try
                StartNodeEdit(DBtrVw.SelectedNode)
            Catch exp As Exception
                'just do not allow to edit the node
            End Try
        ElseIf e.KeyCode = Keys.Delete Then
            DeleteXMLNode(DBtrVw.SelectedNode)
        End If
    End Sub
    ''' <summary>
    ''' Removes the data behind a node: a row node deletes the row from ds and rebuilds the tree, a
    ''' field node blanks the cell and drops just that node. The root and header nodes are refused.
    ''' </summary>
    Public Sub DeleteXMLNode(ByVal currNode As TreeNode)
        If Not (currNode Is DBtrVw.Nodes(0)) And (InStr(CType(currNode.Tag, String), "!TopStrings!") = 0) Then
            Try
                Dim intPosA As Integer
                Dim sltbl, slcln As String
                Dim slclnint As Integer
                If Mid(CType(currNode.Tag, String), 1, 7) = "^TABLE!" Then
                    intPosA = InStr(CType(currNode.Tag, String), "^ROW!")
                    If intPosA = 0 Then
                        sltbl = Mid(CType(currNode.Tag, String), 8)
                        ' A row tag without ^ROW! clears every row of the table.
                        ds.Tables(sltbl).Rows.Clear()
                    Else
                        sltbl = Mid(CType(currNode.Tag, String), 8, intPosA - 8)
                        slcln = CStr(CInt(Mid(CType(currNode.Tag, String), intPosA + 5)))
                        ' Delete marks the row and AcceptChanges removes it, so each later row of
                        ' the table moves up one index and the existing tags become stale; the
                        ' rebuild below regenerates them.
                        ds.Tables(sltbl).Rows(CInt(slcln)).Delete()
                    End If
                    ds.AcceptChanges()
                    ' The tag of the node just above the deleted row is used to reselect after the
                    ' rebuild.
                    Initialize(currNode.PrevVisibleNode)
                    lblRows.Text = "Rows " + DataSetRecordsCount(ds)
                Else
                    intPosA = InStr(CType(currNode.Tag, String), "^A!")
                    Dim intPosB As Integer = InStr(CType(currNode.Tag, String), "^B!")
                    Dim intPosC As Integer = InStr(CType(currNode.Tag, String), "^C!")
                    Dim intPosD As Integer = InStr(CType(currNode.Tag, String), "^D!")
                    sltbl = Mid(CType(currNode.Tag, String), intPosA + 3, intPosB - intPosA - 3)
                    slcln = CStr(CInt(Mid(CType(currNode.Tag, String), intPosB + 3, intPosC - intPosB - 3)))
                    slclnint = CInt(Mid(CType(currNode.Tag, String), intPosC + 3, intPosD - intPosC - 3))
                    ' The cell is set to an empty string rather than removed; a column whose type
                    ' rejects that value throws, and the catch leaves the node, the data and the
                    ' flags unchanged.
                    ds.Tables(sltbl).Rows(CInt(slcln))(slclnint) = ""
                    ds.AcceptChanges()
                    ' No rebuild is needed here: no row moved, so the other tags stay valid.
                    currNode.Remove()
                End If
                Modified = True
                ChangesMade = True
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Fills the internal clipboard from a node: a row node copies the row and all its descendants
    ''' into xmldscopied (kind 2), a field node copies its text (kind 1). The root and header nodes
    ''' leave the clipboard as it was; a row tag without ^ROW! only empties xmlcellcopied.
    ''' </summary>
    Public Sub CopyXMLNode(ByVal currNode As TreeNode)
        If Not (currNode Is DBtrVw.Nodes(0)) And (InStr(CType(currNode.Tag, String), "!TopStrings!") = 0) Then
            Dim intPosA As Integer
            Dim dscln, sltbl As String
            Dim i As Integer

            Try
                xmlcellcopied = ""
                If Mid(CType(currNode.Tag, String), 1, 7) = "^TABLE!" Then
                    intPosA = InStr(CType(currNode.Tag, String), "^ROW!")
                    If intPosA > 0 Then
                        clipboardKind = 2
                        sltbl = Mid(CType(currNode.Tag, String), 8, intPosA - 8)
                        dscln = CStr(CInt(Mid(CType(currNode.Tag, String), intPosA + 5)))
                        ' A new dataset each time, so the previous row copy is dropped.
                        xmldscopied = New DataSet
                        Dim newdt As DataTable
                        newdt = New DataTable
                        ' The copy holds a clone of the table's schema plus this one row, with
                        ' its values as they are, empty ones too. PasteXMLNode relies on the row
                        ' being Tables(0).Rows(0) of the copy.
                        newdt = ds.Tables(sltbl).Clone
                        xmldscopied.Tables.Add(newdt)
                        Dim drow2 As DataRow
                        ' Values are copied by column ordinal, which lines up because the copy's
                        ' table is a clone of the source table.
                        drow2 = xmldscopied.Tables(sltbl).NewRow
                        For i = 0 To ds.Tables(sltbl).Columns.Count - 1
                            drow2(i) = ds.Tables(sltbl).Rows(CInt(dscln))(i)
                        Next
                        xmldscopied.Tables(sltbl).Rows.Add(drow2)
                        ' Descendants go into further tables of xmldscopied, joined by relations
                        ' the copy builds itself.
                        CopyChildRows(ds.Tables(sltbl), ds.Tables(sltbl).Rows(CInt(dscln)), newdt)
                        xmldscopied.AcceptChanges()
                    End If
                Else
                    ' Kind 1 keeps only the text; pasting writes it into whichever cell the target
                    ' node names.
                    clipboardKind = 1
                    xmlcellcopied = currNode.Text
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies each child row of dr, for each child relation of dt, into xmldscopied, then recurses
    ''' into that row's children. dtC is the copy's table for dt.
    ''' </summary>
    Private Sub CopyChildRows(ByVal dt As DataTable, ByVal dr As DataRow, ByVal dtC As DataTable)
        Dim i As Integer
        Dim newdt As DataTable

        Dim drow As DataRow
        Dim rsons() As DataRow

        Try
            For Each relation As DataRelation In dt.ChildRelations
                rsons = dr.GetChildRows(relation)
                For l As Integer = 0 To rsons.GetUpperBound(0)
                    ' A child table and its relation are created only for the first row met; later
                    ' rows of the same table reuse them.
                    If Not xmldscopied.Tables.Contains(rsons(l).Table.TableName) Then
                        newdt = rsons(l).Table.Clone
                        xmldscopied.Tables.Add(newdt)
                        Dim relat As DataRelation
                        ' The relation joins parent copy and child copy on the column named after
                        ' the parent table plus _Id, e.g. item_Id, so both tables need that
                        ' column.
                        relat = New DataRelation(relation.RelationName, dtC.Columns(dtC.TableName + "_Id"), newdt.Columns(dtC.TableName + "_Id"))
                        xmldscopied.Relations.Add(relat)
                    End If
                    ' Rows are appended in GetChildRows order, values copied by ordinal as with
                    ' the top row.
                    drow = xmldscopied.Tables(rsons(l).Table.TableName).NewRow
                    For i = 0 To rsons(l).Table.Columns.Count - 1
                        drow(i) = rsons(l)(i)
                    Next
                    xmldscopied.Tables(rsons(l).Table.TableName).Rows.Add(drow)
                    CopyChildRows(rsons(l).Table, rsons(l), newdt)
                Next
            Next
        Catch e As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Pastes the clipboard at a node: a copied row goes in as a sibling when the target row is of
    ''' the same table, or as a child of the target row when its table has a relation to the copied
    ''' table; a copied field's text replaces the target field. Header nodes are refused.
    ''' </summary>
    Public Sub PasteXMLNode(ByVal currNode As TreeNode)
        Dim intPosA As Integer
        Dim slclnint As Integer
        Dim sltbl, slcln, sltblprnt, slclnprnt As String
        Dim drow As DataRow
        Dim dsnewXML As DataSet
        Dim i As Integer

        If InStr(CType(currNode.Tag, String), "!TopStrings!") = 0 Then
            Try

                ' Root and row nodes go to the row branch; only row nodes with ^ROW! and a row
                ' clipboard do anything there.
                If Mid(CType(currNode.Tag, String), 1, 7) = "^TABLE!" Or currNode Is DBtrVw.Nodes(0) Then
                    intPosA = InStr(CType(currNode.Tag, String), "^ROW!")
                    If intPosA > 0 And clipboardKind = 2 Then
                        sltbl = Mid(CType(currNode.Tag, String), 8, intPosA - 8)
                        slcln = Mid(CType(currNode.Tag, String), intPosA + 5)
                        sltblprnt = ""
                        ' Same table: the new row becomes a sibling, so its parent is read from
                        ' the target's parent node; for a top-level table the parent is the root,
                        ' which has no tag, and sltblprnt stays empty.
                        If sltbl = xmldscopied.Tables(0).TableName Then
                            Try
                                If Not CType(currNode.Parent.Tag, String) = "" Then
                                    intPosA = InStr(CType(currNode.Parent.Tag, String), "^ROW!")
                                    If intPosA > 0 Then
                                        sltblprnt = Mid(CType(currNode.Parent.Tag, String), 8, intPosA - 8)
                                        slclnprnt = Mid(CType(currNode.Parent.Tag, String), intPosA + 5)
                                    End If
                                End If
                            Catch e As Exception
                            End Try
                            ' frmPasteMsg's Result: 2 means the second button (After), 3 Cancel,
                            ' anything else the first button (Before).
                            Dim dlg As New frmPasteMsg
                            With dlg
                                .Label1.Text = "Would you like to paste the copied row before selected row or after?"
                                .Button1.Text = "Before"
                                .Button2.Text = "After"
                                .ShowDialog()
                                .Dispose()
                                ' Example: target row 5, After gives InsertAt 6 so the original
                                ' row keeps index 5; Before inserts at 5 and pushes it to 6.
                                If .Result = 2 Then
                                    slcln = CStr(CInt(slcln) + 1)
                                ElseIf .Result = 3 Then
                                    'does nothing user selected Cancel
                                    Exit Sub
                                End If
                            End With
                        Else
                            ' Different table: the target row becomes the parent, and the copied
                            ' table must be one of its table's child tables.
                            sltblprnt = sltbl
                            slclnprnt = slcln
                            sltbl = xmldscopied.Tables(0).TableName
                            slcln = "0"
                            Dim canaddrow As Boolean = False
                            Dim childrel As DataRelation
                            ' The first child relation whose child table is the copied table
                            ' decides; the parent row is read from ds by the index in the target's
                            ' tag.
                            For Each childrel In ds.Tables(sltblprnt).ChildRelations
                                If childrel.ChildTable.TableName = sltbl Then
                                    canaddrow = True
                                    Dim srows() As DataRow
                                    srows = ds.Tables(sltblprnt).Rows(CInt(slclnprnt)).GetChildRows(childrel)
                                    ' slclnint becomes the number of children the parent row
                                    ' already has; GetUpperBound of an empty array is -1, so no
                                    ' children gives 0.
                                    slclnint = srows.GetUpperBound(0) + 1
                                    Exit For
                                End If
                            Next
                            ' Nothing is pasted when the tables are not related this way.
                            If Not canaddrow Then
                                MessageBox.Show("The copied node doesn’t fit the selected node and will not be pasted.", "Cannot Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                            ' With existing children the user picks Top (index 0 of the whole
                            ' table) or Bottom; with none the row is inserted at index 0.
                            If slclnint > 0 Then
                                Dim dlg As New frmPasteMsg
                                With dlg
                                    .Label1.Text = "Would you like to paste the copied row on Top of all rows or on the Bottom?"
                                    .Button1.Text = "Top"
                                    .Button2.Text = "Bottom"
                                    .ShowDialog()
                                    .Dispose()
                                    If .Result = 2 Then
                                        ' Bottom uses the table's row count, i.e. after the last
                                        ' row of the whole table, not just after this parent's
                                        ' children.
                                        slcln = CStr(ds.Tables(sltbl).Rows.Count)
                                    ElseIf .Result = 3 Then
                                        'does nothing user selected Cancel
                                        Exit Sub
                                    End If
                                End With
                            End If
                        End If
                        drow = ds.Tables(sltbl).NewRow
                        For i = 0 To ds.Tables(sltbl).Columns.Count - 1
                            ' The link to the parent is the _Id of the parent row its tag names.
                            ' The new row's own _Id is one more than the largest in the table
                            ' (0 in an empty one), so it stays unique after rows are deleted.
                            If ds.Tables(sltbl).Columns(i).ColumnName = sltblprnt + "_Id" And Not sltblprnt = "" Then
                                drow(i) = ds.Tables(sltblprnt).Rows(CInt(slclnprnt))(sltblprnt + "_Id")
                            ElseIf ds.Tables(sltbl).Columns(i).ColumnName = sltbl + "_Id" Then
                                drow(i) = NextId(ds.Tables(sltbl))
                            Else
                                ' Other columns come from the clipboard row by ordinal; that lines
                                ' up while the target table still has the column layout it had
                                ' when the row was copied.
                                drow(i) = xmldscopied.Tables(0).Rows(0)(i)
                            End If
                        Next
                        ' InsertAt puts the row at that index, so later rows of the table move
                        ' down one and the tree's tags stay stale until the rebuild below.
                        ds.Tables(sltbl).Rows.InsertAt(drow, CInt(slcln))
                        ' Descendants are added from the clipboard with new _Ids and parent links
                        ' pointing at drow.
                        PasteChildRows(xmldscopied.Tables(0), xmldscopied.Tables(0).Rows(0), drow)
                        ds.AcceptChanges()
                        ' ds ends up as a copy of a copy of itself: the same data with all changes
                        ' accepted, held in a different object from before.
                        dsnewXML = New DataSet
                        dsnewXML = ds.Copy()
                        dsnewXML.AcceptChanges()
                        ds = Nothing
                        ds = dsnewXML.Copy()
                        ds.AcceptChanges()
                        ' Reselects by the target's old tag. For Before in the same table that tag
                        ' now names the pasted row; for After it still names the original row.
                        Initialize(currNode)
                        lblRows.Text = "Rows " + DataSetRecordsCount(ds)
                    End If
                Else
                    ' Field target: the node text and the cell both take the copied text; the tag
                    ' gives table, row and column as in the other handlers.
                    currNode.Text = xmlcellcopied
                    intPosA = InStr(CType(currNode.Tag, String), "^A!")
                    Dim intPosB As Integer = InStr(CType(currNode.Tag, String), "^B!")
                    Dim intPosC As Integer = InStr(CType(currNode.Tag, String), "^C!")
                    Dim intPosD As Integer = InStr(CType(currNode.Tag, String), "^D!")
                    sltbl = Mid(CType(currNode.Tag, String), intPosA + 3, intPosB - intPosA - 3)
                    slcln = CStr(CInt(Mid(CType(currNode.Tag, String), intPosB + 3, intPosC - intPosB - 3)))
                    slclnint = CInt(Mid(CType(currNode.Tag, String), intPosC + 3, intPosD - intPosC - 3))
                    ds.Tables(sltbl).Rows(CInt(slcln))(slclnint) = xmlcellcopied
                    ds.AcceptChanges()
                End If
                Modified = True
                ChangesMade = True
            Catch e As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The _Id for a new row of dt: one more than the largest, or 0 in an empty table, so it stays
    ''' unique after rows are deleted.
    ''' </summary>
    Private Function NextId(ByVal dt As DataTable) As Integer
        ' Example: _Id values 0, 1 and 4 give 5. Compute returns the maximum as an Object, and
        ' Option Strict Off lets it be added to directly; a table without that column makes
        ' Compute throw, which every caller's catch absorbs.
        Return If(dt.Rows.Count = 0, 0, dt.Compute("Max([" & dt.TableName & "_Id])", "") + 1)
    End Function
    ''' <summary>
    ''' Copies the descendants of dr from the clipboard into ds, under the new row drN. Tables
    ''' missing in ds are cloned from the clipboard's schema. Each child's parent key comes from
    ''' drN, and its own _Id is one more than the largest in its table.
    ''' </summary>
    Private Sub PasteChildRows(ByVal dt As DataTable, ByVal dr As DataRow, ByVal drN As DataRow)
        Dim i As Integer
        Dim newdt As DataTable
        Dim clonedt As DataTable

        Dim drow As DataRow
        Dim rsons() As DataRow

        Try
            For Each relation As DataRelation In dt.ChildRelations
                rsons = dr.GetChildRows(relation)
                For l As Integer = 0 To rsons.GetUpperBound(0)
                    newdt = rsons(l).Table
                    ' A child table missing from ds is added as a clone of the clipboard's schema,
                    ' without its data.
                    If Not ds.Tables.Contains(newdt.TableName) Then
                        clonedt = newdt.Clone
                        ds.Tables.Add(clonedt)
                    End If
                    drow = ds.Tables(newdt.TableName).NewRow
                    For i = 0 To newdt.Columns.Count - 1
                        ' Example: under a pasted item row whose item_Id is 9, each child's
                        ' item_Id becomes 9, whatever it was in the copy.
                        If newdt.Columns(i).ColumnName = dt.TableName + "_Id" Then
                            drow(i) = CStr(drN(dt.TableName + "_Id"))
                        ElseIf newdt.Columns(i).ColumnName = newdt.TableName + "_Id" Then
                            drow(i) = NextId(ds.Tables(newdt.TableName))
                        Else
                            drow(i) = rsons(l)(i)
                        End If
                    Next
                    ds.Tables(newdt.TableName).Rows.Add(drow)
                    ' Recursion passes drow, the row just added to ds, as the parent for the next
                    ' level.
                    PasteChildRows(newdt, rsons(l), drow)
                Next
            Next
        Catch e As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the floating TreeTextBox over a leaf node, sized and placed to stay inside the
    ''' control, and returns True; nodes with children are not editable and give False. DBtrVw_Click
    ''' commits the edit later and TreeTextBox_KeyDown can drop it.
    ''' </summary>
    Public Function StartNodeEdit(ByVal eNode As TreeNode) As Boolean
        Try
            ' GetNodeCount(True) counts all descendants, so only leaves (fields and header values)
            ' open the editor.
            If eNode.GetNodeCount(True) = 0 Then
                'sets up the textbox for editing 
                dscelltag = eNode.Tag
                editnode = eNode
                TextBoxLabel.Visible = True
                Dim boxWidth As Integer = eNode.Bounds.Width + 10
                Dim boxHight As Integer = 50
                With TreeTextBox
                    ' If a box as wide as the node, placed right of it, would pass the right edge:
                    ' when even the node plus 10 pixels overflows, the box starts at the node and
                    ' runs to the edge; otherwise it is right-aligned to the edge. Example: Width
                    ' 400, node at 150 and 140 wide: 440 > 400 but 300 is not, so Left = 400 - 150
                    ' = 250.
                    If eNode.Bounds.Left + (eNode.Bounds.Width) * 2 + 10 > Me.Width Then
                        If eNode.Bounds.Left + eNode.Bounds.Width + 10 > Me.Width Then
                            .Left = eNode.Bounds.Left
                            boxWidth = Me.Width - .Left
                        Else
                            .Left = eNode.Bounds.Left + (Me.Width - boxWidth - eNode.Bounds.Left)
                        End If
                    Else
                        .Left = eNode.Bounds.Left + eNode.Bounds.Width
                    End If
                    If boxWidth < 100 Then boxWidth = 100
                    ' Multi-line text sizes the box at one node height plus 2 per line, at least
                    ' 50. Example: two line feeds mean 3 lines; with node height 16 that is 54.
                    If InStr(eNode.Text, vbLf) > 0 Then
                        Dim NumberofLines As Integer
                        Dim tempstr As String
                        NumberofLines = 1
                        tempstr = eNode.Text
                        Do
                            If InStr(tempstr, vbLf) > 0 Then
                                tempstr = Mid(tempstr, InStr(tempstr, vbLf) + 1)
                                NumberofLines = NumberofLines + 1
                            Else
                                Exit Do
                            End If
                        Loop
                        boxHight = (eNode.Bounds.Height + 2) * NumberofLines
                        If boxHight < 50 Then boxHight = 50
                    End If
                    ' move the text box if going to block the editing text box
                    .Top = eNode.Bounds.Bottom + eNode.Bounds.Height - 3
                    TextBoxLabel.Top = eNode.Bounds.Bottom - 4
                    ' If the box would pass the bottom and fits above the node, box and label move
                    ' up by its height; otherwise the box is shrunk to the space left below and
                    ' both move up 5.
                    If eNode.Bounds.Bottom + boxHight - 4 > Me.Height Then
                        If boxHight < eNode.Bounds.Bottom Then
                            .Top = .Top - boxHight
                            TextBoxLabel.Top = TextBoxLabel.Top - boxHight
                        Else
                            boxHight = Me.Height - eNode.Bounds.Bottom - 5
                            .Top = .Top - 5
                            TextBoxLabel.Top = TextBoxLabel.Top - 5
                        End If
                    End If
                    .Width = boxWidth
                    .Height = boxHight
                    .Text = eNode.Text
                    TextBoxLabel.Left = .Left
                    TextBoxLabel.Height = eNode.Bounds.Height + 2
                    TextBoxLabel.Width = .Width
                    ' The label shows the text after ^D!: the column name or the header label.
                    TextBoxLabel.Text = Mid(CType(eNode.Tag, String), InStr(CType(eNode.Tag, String), "^D!") + 3)
                    ' When pushed above the tree, label and box are pinned to the tree's top
                    ' instead.
                    If TextBoxLabel.Top < DBtrVw.Top Then
                        TextBoxLabel.Top = DBtrVw.Top
                        .Top = DBtrVw.Top + TextBoxLabel.Height
                    End If
                    .Visible = True
                    .Show()
                    .Focus()
                End With
                Return True
            End If
        Catch eStart As System.Exception
            Return False
        End Try
    End Function
    Private Sub DBtrVw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DBtrVw.MouseDown
        lastMouseButton = CType(e.Button, Integer)
    End Sub
    ''' <summary>
    ''' A double click edits only the node already recorded in dscelltag and only when no editor is
    ''' open, so it cannot reopen an editor over one in use.
    ''' </summary>
    Private Sub DBtrVw_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.DoubleClick
        Try
            If dscelltag = DBtrVw.SelectedNode.Tag And Not TreeTextBox.Visible Then
                StartNodeEdit(DBtrVw.SelectedNode)
            End If
        Catch excp As Exception
            'do not allow to edit the node
        End Try
    End Sub
    ''' <summary>
    ''' A click on the tree closes the editor. If its text changed, the text is stored at the
    ''' place named by the edited node's tag, wherever the click moved the selection.
    ''' </summary>
    Private Sub DBtrVw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.Click

        TextBoxLabel.Visible = False
        TreeTextBox.Visible = False
        ' TreeTextBox.Modified is set by typing; Escape clears it, so a cancelled edit writes
        ' nothing here.
        If TreeTextBox.Modified Then
            Try
                With CType(sender, TreeView)
                    ' Parsed from editnode, not the selection, because the click may already have
                    ' selected another node.
                    Dim intPosA As Integer = InStr(CType(editnode.Tag, String), "^A!")
                    Dim intPosB As Integer = InStr(CType(editnode.Tag, String), "^B!")
                    Dim intPosC As Integer = InStr(CType(editnode.Tag, String), "^C!")
                    Dim intPosD As Integer = InStr(CType(editnode.Tag, String), "^D!")
                    Dim sltbl As String = Mid(CType(editnode.Tag, String), intPosA + 3, intPosB - intPosA - 3)
                    Dim slcln As Integer = CInt(Mid(CType(editnode.Tag, String), intPosB + 3, intPosC - intPosB - 3))
                    Dim slclnN As Integer = CInt(Mid(CType(editnode.Tag, String), intPosC + 3, intPosD - intPosC - 3))

                    ' Header value: slcln is the TopStrings index, taken from the ^B! part
                    ' Initialize wrote.
                    If sltbl = "!TopStrings!" Then
                        Dim intPosI, intPosII, intPosIII As Integer
                        intPosI = InStr(TopStrings(slcln), "^1^")
                        intPosII = InStr(TopStrings(slcln), "^2^")
                        intPosIII = InStr(TopStrings(slcln), "^3^")
                        ' Leading line breaks are removed before storing, matching how Initialize
                        ' trims them when it reads TopStrings.
                        Do
                            If (InStr(TreeTextBox.Text, vbLf) = 1) Or (InStr(TreeTextBox.Text, vbCr) = 1) Then
                                Try
                                    TreeTextBox.Text = Mid(TreeTextBox.Text, 2)
                                Catch exCont1 As Exception
                                End Try
                            Else
                                Exit Do
                            End If
                        Loop
                        editnode.Text = TreeTextBox.Text
                        ' Each kind rebuilds its markup in TopStringsEdit column 0. The DTD
                        ' reference and declaration keep the other part from columns 1 and 2,
                        ' so editing one leaves the other in place. TopStrings takes the new
                        ' text too, so a rebuild of the tree keeps the edit.
                        If Mid(CType(editnode.Tag, String), 1, intPosA - 1) = "DTD Reference" Then
                            ' Example: name a, new reference r and stored declaration x give
                            ' <!DOCTYPE a r [x]>; an empty declaration drops the bracket part.
                            TopStringsEdit(slcln, 0) = "<!DOCTYPE " + Mid(TopStrings(slcln), intPosI + 3, intPosII - intPosI - 3) + " " + TreeTextBox.Text + IIf(Not TopStringsEdit(slcln, 2) = "", " [" & TopStringsEdit(slcln, 2) & "]", "") + ">"
                            TopStringsEdit(slcln, 1) = TreeTextBox.Text
                        ElseIf Mid(CType(editnode.Tag, String), 1, intPosA - 1) = "DTD Declaration" Then
                            TopStringsEdit(slcln, 0) = "<!DOCTYPE " + Mid(TopStrings(slcln), intPosI + 3, intPosII - intPosI - 3) + " " + TopStringsEdit(slcln, 1) + IIf(Not TreeTextBox.Text = "", " [" + TreeTextBox.Text + "]", "") + ">"
                            TopStringsEdit(slcln, 2) = TreeTextBox.Text
                        ElseIf Mid(CType(editnode.Tag, String), 1, intPosA - 1) = "Comment" Then
                            TopStringsEdit(slcln, 0) = "<!--" & Mid(TopStrings(slcln), intPosI + 3, intPosII - intPosI - 3) & " " & TreeTextBox.Text & "-->"
                        ElseIf Mid(CType(editnode.Tag, String), 1, intPosA - 1) = "CDATA" Then
                            TopStringsEdit(slcln, 0) = "<![" & Mid(TopStrings(slcln), intPosI + 3, intPosII - intPosI - 3) & " [" & TreeTextBox.Text & "]]>"
                        Else
                            TopStringsEdit(slcln, 0) = "<?" & Mid(TopStrings(slcln), intPosI + 3, intPosII - intPosI - 3) & " " & TreeTextBox.Text & "?>"
                        End If
                        If Mid(CType(editnode.Tag, String), 1, intPosA - 1) = "DTD Reference" Then
                            ' A reference edit replaces everything after ^3^; any other kind
                            ' replaces the text between ^2^ and ^3^. Example: Comment^1^a^2^b^3^
                            ' edited to c becomes Comment^1^a^2^c^3^.
                            TopStrings(slcln) = Mid(TopStrings(slcln), 1, intPosIII + 2) & TreeTextBox.Text
                        Else
                            TopStrings(slcln) = Mid(TopStrings(slcln), 1, intPosII + 2) & TreeTextBox.Text & Mid(TopStrings(slcln), intPosIII)
                        End If
                    Else
                        ' AcceptChanges commits the new value at once, so the row's state is
                        ' Unchanged after the edit.
                        ds.Tables(sltbl).Rows(slcln).Item(slclnN) = TreeTextBox.Text
                        editnode.Text = TreeTextBox.Text
                        ds.AcceptChanges()
                    End If
                    Modified = True
                    ChangesMade = True
                End With
            Catch excp As Exception
                ' The dataset and the node keep the old value, e.g. for text the column's
                ' type rejects.
                MessageBox.Show(excp.Message, "Cannot change Field", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Cleared after success and failure alike, so a later click does not try the same
            ' write again.
            TreeTextBox.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the editor and clears Modified, so the next click on the tree discards the
    ''' typed text.
    ''' </summary>
    Private Sub TreeTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeTextBox.KeyDown
        If e.KeyCode = Keys.Escape Then
            TreeTextBox.Visible = False
            TextBoxLabel.Visible = False
            TreeTextBox.Modified = False
        End If
    End Sub


    ''' <summary>
    ''' The context menu and the main Edit menu run the same enable logic when they open.
    ''' </summary>
    Private Sub menuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEdit.Popup
        CommonEditMenuPopup(menuEdit)
    End Sub
    Private Sub MenuItemEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemEdit.Popup
        CommonEditMenuPopup(MenuItemEdit)
    End Sub
    ''' <summary>
    ''' Enables each item by its text from the current selection and dscelltag; while the tree lacks
    ''' focus every item is disabled, and items with other texts are left alone. An exception, e.g.
    ''' with no node selected, stops the pass and leaves the remaining items as they were.
    ''' </summary>
    Private Sub CommonEditMenuPopup(ByVal mnu As Menu)
        Dim itm As MenuItem
        Try
            For Each itm In mnu.MenuItems
                If TreeHasFocus Then
                    Dim itmName As String = itm.Text
                    If itmName = "Edit" Then
                        ' Edit only for leaves, the same test StartNodeEdit uses.
                        itm.Enabled = (DBtrVw.SelectedNode.GetNodeCount(True) = 0)
                    ElseIf itmName = "Insert" Then
                        ' Insert, Cut, Copy and Delete need a node other than the root and not a
                        ' header entry; the header test uses dscelltag, the tag last recorded.
                        itm.Enabled = (Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0)) And (InStr(dscelltag, "!TopStrings!") = 0)
                        If itm.Enabled Then
                            Dim subItem As MenuItem
                            Dim subitmName As String
                            For Each subItem In itm.MenuItems
                                subitmName = subItem.Text
                                If subitmName = "Insert copied node" Then
                                    ' The copied-node entry shows only when CanPaste accepts the
                                    ' selection; the new row and new field entries always show.
                                    subItem.Visible = CanPaste(DBtrVw.SelectedNode)
                                ElseIf subitmName = "Insert new Row" Then
                                    subItem.Visible = True
                                ElseIf subitmName = "Insert new Field" Then
                                    subItem.Visible = True
                                End If
                            Next
                        End If
                    ElseIf itmName = "Cut" Then
                        itm.Enabled = (Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0)) And (InStr(dscelltag, "!TopStrings!") = 0)
                    ElseIf itmName = "Copy" Then
                        itm.Enabled = (Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0)) And (InStr(dscelltag, "!TopStrings!") = 0)
                    ElseIf itmName = "Paste" Then
                        itm.Enabled = CanPaste(DBtrVw.SelectedNode)
                    ElseIf itmName = "Delete" Then
                        itm.Enabled = (Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0)) And (InStr(dscelltag, "!TopStrings!") = 0)
                    ElseIf itmName = "Find" Then
                        itm.Enabled = True
                    ElseIf itmName = "Find Next" Then
                        ' Find Next needs a search text from an earlier Find.
                        itm.Enabled = funStrFind <> String.Empty
                    ElseIf itmName = "Replace" Then
                        itm.Enabled = True
                    ElseIf itmName = "Font" Then
                        itm.Enabled = True
                    End If
                Else
                    itm.Enabled = False
                End If
            Next
        Catch Excp As Exception
        End Try
    End Sub

    Private Sub MenuEditEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditEdit.Click
        If TreeHasFocus Then
            StartNodeEdit(DBtrVw.SelectedNode)
        End If
    End Sub
    ''' <summary>
    ''' Insert copied node runs the same paste as the Paste item, without the TreeHasFocus check.
    ''' </summary>
    Private Sub MenuEditInsert1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditInsert1.Click
        PasteXMLNode(DBtrVw.SelectedNode)
    End Sub
    ''' <summary>
    ''' Inserts a new row in the table of the selected row, before or after it; a field selection
    ''' uses its row. The new row takes each column's DefaultValue, apart from the _Id links.
    ''' </summary>
    Private Sub MenuEditInsert2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditInsert2.Click
        Dim slclnint As Integer
        Dim sltbl, slcln, sltblprnt, slclnprnt As String
        Dim drow As DataRow
        Dim dsnewXML As DataSet
        Dim i As Integer
        Dim slnode As TreeNode

        Try
            slnode = DBtrVw.SelectedNode
            ' Field nodes climb one level to their row node; header nodes fail the next test and
            ' nothing is inserted.
            If Not Mid(CType(slnode.Tag, String), 1, 7) = "^TABLE!" Then
                slnode = slnode.Parent
            End If
            If Mid(CType(slnode.Tag, String), 1, 7) = "^TABLE!" Then
                slclnint = InStr(CType(slnode.Tag, String), "^ROW!")
                If slclnint > 0 Then

                    sltbl = Mid(CType(slnode.Tag, String), 8, slclnint - 8)
                    slcln = Mid(CType(slnode.Tag, String), slclnint + 5)
                    sltblprnt = ""
                    Try
                        If Not CType(slnode.Parent.Tag, String) = "" Then
                            slclnint = InStr(CType(slnode.Parent.Tag, String), "^ROW!")
                            If slclnint > 0 Then
                                sltblprnt = Mid(CType(slnode.Parent.Tag, String), 8, slclnint - 8)
                                slclnprnt = Mid(CType(slnode.Parent.Tag, String), slclnint + 5)
                            End If
                        End If
                    Catch excp As Exception
                    End Try
                    Dim dlg As New frmPasteMsg
                    With dlg
                        .Text = "How to insert new Row?"
                        .Label1.Text = "Would you like to insert a new row before selected row or after?"
                        .Button1.Text = "Before"
                        .Button2.Text = "After"
                        .ShowDialog()
                        .Dispose()
                        ' Same choice as in PasteXMLNode: 2 After (index + 1), 3 Cancel, anything
                        ' else Before.
                        If .Result = 2 Then
                            slcln = CStr(CInt(slcln) + 1)
                        ElseIf .Result = 3 Then
                            'does nothing user selected Cancel
                            Exit Sub
                        End If
                    End With
                    drow = ds.Tables(sltbl).NewRow
                    For i = 0 To ds.Tables(sltbl).Columns.Count - 1
                        ' As in PasteXMLNode, the parent link is the parent row's _Id and the
                        ' new _Id is one more than the largest in the table.
                        If ds.Tables(sltbl).Columns(i).ColumnName = sltblprnt + "_Id" And Not sltblprnt = "" Then
                            drow(i) = ds.Tables(sltblprnt).Rows(CInt(slclnprnt))(sltblprnt + "_Id")
                        ElseIf ds.Tables(sltbl).Columns(i).ColumnName = sltbl + "_Id" Then
                            drow(i) = NextId(ds.Tables(sltbl))
                        Else
                            ' Example: a column with no default gets DBNull; one added through
                            ' Insert new Field with a default value gets that text.
                            drow(i) = ds.Tables(sltbl).Columns(i).DefaultValue
                        End If
                    Next
                    ds.Tables(sltbl).Rows.InsertAt(drow, CInt(slcln))
                    ds.AcceptChanges()
                    ' As after a paste, ds is swapped for a copy of itself before the rebuild.
                    dsnewXML = New DataSet
                    dsnewXML = ds.Copy()
                    dsnewXML.AcceptChanges()
                    ds = Nothing
                    ds = dsnewXML.Copy()
                    ds.AcceptChanges()
                    ' Reselects by the old row tag: for Before it now names the new row, for After
                    ' the original one.
                    Initialize(slnode)
                    lblRows.Text = "Rows " + DataSetRecordsCount(ds)
                End If
            End If
            Modified = True
            ChangesMade = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds a column to the selected row's table with the name, default and mapping chosen in
    ''' frmColumns, then rebuilds the tree; a failure is reported in a message box.
    ''' </summary>
    Private Sub MenuEditInsert3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditInsert3.Click
        Dim slclnint As Integer
        Dim sltbl As String
        Dim slnode As TreeNode
        Dim NewColumnName As String
        Dim dcolumn As DataColumn
        Try
            slnode = DBtrVw.SelectedNode
            If Not Mid(CType(slnode.Tag, String), 1, 7) = "^TABLE!" Then
                slnode = slnode.Parent
            End If
            If Mid(CType(slnode.Tag, String), 1, 7) = "^TABLE!" Then
                slclnint = InStr(CType(slnode.Tag, String), "^ROW!")
                If slclnint > 0 Then
                    sltbl = Mid(CType(slnode.Tag, String), 8, slclnint - 8)
                    ' The suggested name counts the existing columns, hidden ones included: a
                    ' table with 3 columns suggests Field3.
                    NewColumnName = "Field" & CType(ds.Tables(sltbl).Columns.Count, String)
                    Dim defvalue As String = ""
                    Dim dlg As New frmColumns
                    With dlg
                        .Label1.Text = "Please define new Field Properties"
                        .TextBox1.Text = NewColumnName
                        .txbxValue.Text = defvalue
                        .ComboBox1.Items.Add("Element")
                        .ComboBox1.Items.Add("Attribute")
                        .ComboBox1.Items.Add("SimpleContent")
                        .ComboBox1.SelectedIndex = 0
                        .ShowDialog()
                        NewColumnName = .TextBox1.Text
                        defvalue = .txbxValue.Text
                        ' The combo index plus 1 gives the MappingType value: Element 1, Attribute
                        ' 2, SimpleContent 3, matching the order the items were added.
                        slclnint = .ComboBox1.SelectedIndex + 1
                        .Dispose()
                        If .Result = False Then
                            Exit Sub
                        End If
                    End With
                    dcolumn = New DataColumn
                    ' An empty name leaves naming to the column collection when the column is
                    ' added.
                    If Not NewColumnName = "" Then
                        dcolumn.ColumnName = NewColumnName
                    End If
                    ' An empty default becomes DBNull; rows made later by Insert new Row take this
                    ' default.
                    dcolumn.DefaultValue = IIf(defvalue = "", DBNull.Value, defvalue)
                    dcolumn.ColumnMapping = slclnint
                    ' Adding throws for a name already in the table; the catch below reports it.
                    ds.Tables(sltbl).Columns.Add(dcolumn)
                    ds.AcceptChanges()
                    ' A new column moves no rows, but the rebuild is needed to create the new
                    ' field nodes.
                    Initialize(slnode)
                    Modified = True
                    ChangesMade = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Cannot add Field", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Cut copies into the clipboard first, then deletes, so the data is captured before the node
    ''' or row is gone.
    ''' </summary>
    Private Sub MenuEditCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditCut.Click
        If TreeHasFocus Then
            CopyXMLNode(DBtrVw.SelectedNode)
            DeleteXMLNode(DBtrVw.SelectedNode)
        End If
    End Sub
    Private Sub MenuEditCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditCopy.Click
        If TreeHasFocus Then
            CopyXMLNode(DBtrVw.SelectedNode)
        End If
    End Sub
    Private Sub MenuEditPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditPaste.Click
        If TreeHasFocus Then
            PasteXMLNode(DBtrVw.SelectedNode)
        End If
    End Sub
    Private Sub MenuEditDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditDelete.Click
        If TreeHasFocus Then
            DeleteXMLNode(DBtrVw.SelectedNode)
        End If
    End Sub

    Private Sub MenuEditFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditFind.Click

        If TreeHasFocus Then
            FindClick("Find")
        End If
    End Sub

    Private Sub MenuEditReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditReplace.Click
        If TreeHasFocus Then
            FindClick("Replace")
        End If
    End Sub

    ''' <summary>
    ''' Shows frmFind with the given title; when its Result is True the search runs at once through
    ''' the Find Next item. MenuEditFindNext_Click reads the choices from funStrFind, funMatchCase,
    ''' funSearchUp, funSearchFor and funStrReplace.
    ''' </summary>
    Public Sub FindClick(ByVal title As String)
        Dim frmCFd As New frmFind
        frmCFd.Text = title
        frmCFd.ShowDialog()
        frmCFd.Dispose()
        If frmCFd.Result Then MenuEditFindNext.PerformClick()
    End Sub
    ''' <summary>
    ''' Selects the next match in FindStrings and, by funSearchFor, only finds (0), replaces one
    ''' match (1) or replaces every match (2). The match list is built on the first call for a
    ''' search text and reused after that.
    ''' </summary>
    Private Sub MenuEditFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditFindNext.Click
        Dim dtabl As DataTable
        Dim sltblcount, sltblcolumncount, slclnN, replaceIndex As Integer
        Dim drow As DataRow
        Dim slnode As TreeNode
        Try

            If funStrFind = String.Empty Then Exit Sub

            ' Only a change of search text rebuilds the list; later calls walk the stored tags.
            ' Header entries are not searched.
            If tmpstrFind <> funStrFind Then
                blnFound = False
                tmpstrFind = funStrFind
                ' The list is reset to a single unused slot before collecting.
                ReDim FindStrings(0)
                For Each dtabl In ds.Tables
                    If dtabl.ParentRelations.Count = 0 Then
                        sltblcount = 0
                        For Each drow In dtabl.Rows
                            For sltblcolumncount = 0 To dtabl.Columns.Count - 1
                                If Not drow.Table.Columns(sltblcolumncount).ColumnMapping = MappingType.Hidden Then
                                    ' InStr is case-sensitive with funMatchCase, otherwise both
                                    ' sides are lowered first. A DBNull cell gives an empty string
                                    ' and cannot match.
                                    slclnN = IIf(funMatchCase, InStr(drow(sltblcolumncount).ToString, funStrFind), InStr(LCase(drow(sltblcolumncount).ToString), LCase(funStrFind)))
                                    If slclnN > 0 Then
                                        blnFound = True
                                        ReDim Preserve FindStrings(FindStrings.GetUpperBound(0) + 1)
                                        ' Same tag text AddSons gives the field's node, so the
                                        ' walk below can find it by comparison.
                                        FindStrings(FindStrings.GetUpperBound(0)) = drow.Table.TableName & "^A!" & drow.Table.TableName & "^B!" & CStr(sltblcount) & "^C!" & CStr(sltblcolumncount) & "^D!" & drow.Table.Columns(sltblcolumncount).ColumnName
                                    End If
                                End If
                            Next
                            ' Descendants are searched right after the row's own fields, the order
                            ' the tree shows them, so FindStrings follows the visible node order.
                            SearchFind(dtabl, drow)
                            sltblcount = sltblcount + 1
                        Next
                    End If
                Next
                ' findIndex is the next entry to show. With funSearchUp set it starts at the last match
                ' and counts down; otherwise it starts at 1 and counts up.
                findIndex = IIf(funSearchUp, FindStrings.GetUpperBound(0), 1)
            End If
            If Not blnFound Then
                MessageBox.Show("The specified text was not found", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Reaching 0 going up, or one past the last entry going down, ends a pass: the
                ' user is told and the index wraps. Example: 3 matches going down: indexes 1, 2
                ' and 3 select nodes, the fourth call shows the message and resets to 1.
                If findIndex = IIf(funSearchUp, 0, FindStrings.GetUpperBound(0) + 1) Then
                    MessageBox.Show("The document has been searched up to " + IIf(funSearchUp, "top", "bottom"), "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    findIndex = IIf(funSearchUp, FindStrings.GetUpperBound(0), 1)
                Else
                    ' Tags are compared case-insensitively when funMatchCase is off.
                    slnode = DBtrVw.Nodes(0)
                    Dim intPosA, slcell, sltblcellcolumn As Integer
                    Dim sltblname As String
                    Try

                        Do While True
                            ' The visible nodes are walked from the root until one carries the
                            ' tag in FindStrings(findIndex). This needs the fully expanded tree that
                            ' Initialize leaves.
                            If IIf(funMatchCase, slnode.Tag = FindStrings(findIndex), LCase(slnode.Tag) = LCase(FindStrings(findIndex))) Then
                                ' Replace: every occurrence in the node text is replaced, then the
                                ' cell named by the tag receives the whole new text.
                                If funSearchFor = 1 Then ' Replace
                                    slnode.Text = Replace(slnode.Text, funStrFind, funStrReplace, , , IIf(funMatchCase, CompareMethod.Binary, CompareMethod.Text))
                                    intPosA = InStr(CType(slnode.Tag, String), "^A!")
                                    Dim intPosB As Integer = InStr(CType(slnode.Tag, String), "^B!")
                                    Dim intPosC As Integer = InStr(CType(slnode.Tag, String), "^C!")
                                    Dim intPosD As Integer = InStr(CType(slnode.Tag, String), "^D!")
                                    sltblname = Mid(CType(slnode.Tag, String), intPosA + 3, intPosB - intPosA - 3)
                                    slcell = CInt(Mid(CType(slnode.Tag, String), intPosB + 3, intPosC - intPosB - 3))
                                    sltblcellcolumn = CInt(Mid(CType(slnode.Tag, String), intPosC + 3, intPosD - intPosC - 3))
                                    ds.Tables(sltblname).Rows(slcell)(sltblcellcolumn) = slnode.Text
                                    ds.AcceptChanges()
                                    Modified = True
                                    ChangesMade = True
                                ElseIf funSearchFor = 2 Then ' Replace all
                                    ' Replace all restarts from the root and walks the visible
                                    ' nodes once, consuming FindStrings entries 1, 2 and so on in
                                    ' order; this works because the list follows tree order.
                                    replaceIndex = 1
                                    slnode = DBtrVw.Nodes(0)
                                    Do While True
                                        If IIf(funMatchCase, slnode.Tag = FindStrings(replaceIndex), LCase(slnode.Tag) = LCase(FindStrings(replaceIndex))) Then
                                            slnode.Text = Replace(slnode.Text, funStrFind, funStrReplace, , , IIf(funMatchCase, CompareMethod.Binary, CompareMethod.Text))
                                            intPosA = InStr(CType(slnode.Tag, String), "^A!")
                                            Dim intPosB As Integer = InStr(CType(slnode.Tag, String), "^B!")
                                            Dim intPosC As Integer = InStr(CType(slnode.Tag, String), "^C!")
                                            Dim intPosD As Integer = InStr(CType(slnode.Tag, String), "^D!")
                                            sltblname = Mid(CType(slnode.Tag, String), intPosA + 3, intPosB - intPosA - 3)
                                            slcell = CInt(Mid(CType(slnode.Tag, String), intPosB + 3, intPosC - intPosB - 3))
                                            sltblcellcolumn = CInt(Mid(CType(slnode.Tag, String), intPosC + 3, intPosD - intPosC - 3))
                                            ds.Tables(sltblname).Rows(slcell)(sltblcellcolumn) = slnode.Text
                                            ds.AcceptChanges()
                                            replaceIndex = replaceIndex + 1
                                        End If
                                        ' Once the last entry is handled the loop exits with
                                        ' slnode on that node.
                                        If replaceIndex = FindStrings.GetUpperBound(0) + 1 Then Exit Do
                                        slnode = slnode.NextVisibleNode
                                    Loop
                                    Modified = True
                                    ChangesMade = True
                                End If
                                ' After Replace all the selected node is the last one replaced.
                                DBtrVw.SelectedNode = slnode

                                ' The index moves one step in the search direction for the next
                                ' call.
                                If funSearchUp Then
                                    findIndex = findIndex - 1
                                Else
                                    findIndex = findIndex + 1
                                End If
                                Exit Do
                            Else
                                slnode = slnode.NextVisibleNode
                            End If
                        Loop
                    Catch excp As Exception
                    End Try

                    ' With funShowFindDlg set the dialog reopens after a hit, and a confirmed
                    ' dialog runs Find Next again through PerformClick.
                    If funShowFindDlg Then
                        Dim frmCFd As New frmFind
                        frmCFd.Text = IIf(funSearchFor = 0, "Find", "Replace")
                        frmCFd.ShowDialog()
                        frmCFd.Dispose()
                        If frmCFd.Result Then MenuEditFindNext.PerformClick()
                    End If
                    funShowFindDlg = False
                End If
            End If
        Catch ev As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Adds a FindStrings entry for each visible field of dr's descendants that contains
    ''' funStrFind. It uses the same tag format as AddChildRowNodes, so positions are counted in the whole
    ''' child table.
    ''' </summary>
    Private Sub SearchFind(ByVal dt As DataTable, ByVal dr As DataRow)
        Dim i As Integer
        Dim intPosO As Integer

        Dim drow As DataRow
        Dim rsons() As DataRow
        Dim rson As DataRow
        Try
            For Each relation As DataRelation In dt.ChildRelations
                rsons = dr.GetChildRows(relation)
                For Each rson In rsons
                    'find the index of the row 
                    Dim indx As Integer = 0
                    ' Same whole-table position scan as AddChildRowNodes, so the ^B! part matches
                    ' the node's tag.
                    For Each drow In relation.ChildTable.Rows
                        If drow Is rson Then
                            Exit For
                        End If
                        indx = indx + 1
                    Next
                    For i = 0 To rson.ItemArray.Length - 1
                        If Not rson.Table.Columns(i).ColumnMapping = MappingType.Hidden Then
                            intPosO = IIf(funMatchCase, InStr(rson(i).ToString, funStrFind), InStr(LCase(rson(i).ToString), LCase(funStrFind)))
                            If intPosO > 0 Then
                                blnFound = True
                                ReDim Preserve FindStrings(FindStrings.GetUpperBound(0) + 1)
                                FindStrings(FindStrings.GetUpperBound(0)) = relation.ToString & "^A!" & relation.ChildTable.TableName & "^B!" & CStr(indx) & "^C!" & CStr(i) & "^D!" & relation.ChildTable.Columns(i).ColumnName
                            End If

                        End If
                    Next
                    SearchFind(relation.ChildTable, rson)
                Next
            Next
        Catch excpSF As Exception
        End Try
    End Sub

    Private Sub MenuEditFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditFont.Click
        ' FontClick returns the font for the tree, which is applied to DBtrVw.
        Me.DBtrVw.Font = FontClick("Tree")
    End Sub
    ''' <summary>
    ''' Focus tracking follows the inner tree control, which TreeHasFocus reports.
    ''' </summary>
    Private Sub DBTreeView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.GotFocus
        TreeHasFocus = True
    End Sub

    Private Sub DBTreeView_Lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.LostFocus
        TreeHasFocus = False
    End Sub
#End Region

#Region " Tests "

    ''' <summary>
    ''' Tells whether the clipboard fits a node: a row copy fits row nodes carrying ^ROW!, a
    ''' non-empty field copy fits any other tagged node. The root, and an empty clipboard, give
    ''' False.
    ''' </summary>
    Public Function CanPaste(ByVal currNode As TreeNode) As Boolean
        If clipboardKind = 0 Then
            Return False
        ElseIf (Mid(CType(currNode.Tag, String), 1, 7) = "^TABLE!") Or (currNode.Tag = "") Then
            Dim intPosA As Integer
            intPosA = InStr(CType(currNode.Tag, String), "^ROW!")
            If intPosA > 0 Then
                Return clipboardKind = 2
            Else
                Return False
            End If
        Else
            Return clipboardKind = 1 And Not xmlcellcopied = ""
        End If
    End Function
#End Region

#Region " Utility "

    ''' <summary>
    ''' Sums the rows of every table, nested ones included: tables of 3 and 5 rows give 8. A
    ''' failure, e.g. for Nothing, gives an empty string.
    ''' </summary>
    Public Function DataSetRecordsCount(ByVal xmlds As DataSet) As String
        Dim recordcnt As Integer = 0
        Dim dt As DataTable
        Try
            For Each dt In xmlds.Tables
                recordcnt = recordcnt + dt.Rows.Count
            Next
            Return CType(recordcnt, String)
        Catch exc As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Keeps each separator 2 pixels left of its label when the bottom panel is resized.
    ''' </summary>
    Private Sub DBTreeView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomPanel.Resize
        Seprtr1.Left = lblRows.Left - 2
        Seprtr2.Left = lblRow.Left - 2
        Seprtr3.Left = lblField.Left - 2
    End Sub
    ''' <summary>
    ''' Reads the style from words in a font description, in any case: one containing both BOLD and
    ''' ITALIC gives Bold Or Italic, one with neither gives Regular.
    ''' </summary>
    Public Function FontValue(ByVal FontName As String) As FontStyle
        If InStr(UCase(FontName), "BOLD") > 0 And InStr(UCase(FontName), "ITALIC") > 0 Then
            Return FontStyle.Bold Or FontStyle.Italic
        ElseIf InStr(UCase(FontName), "ITALIC") > 0 Then
            Return FontStyle.Italic
        ElseIf InStr(UCase(FontName), "BOLD") > 0 Then
            Return FontStyle.Bold
        Else
            Return FontStyle.Regular
        End If
    End Function
#End Region

End Class
