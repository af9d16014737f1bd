''' <summary>
''' Exercises the main window's XML mode: a small document with two customers is written to a temp
''' file and opened, then the tests check the tree, the DataSet tables and the grid, and edit,
''' insert, copy, paste, delete, find, replace and save through the tree's menu items. OpenDoc gives
''' each test its own window and file. Prompts raised by a menu item are answered by Answer, which
''' must be called before the click because the click does not return until the prompt closes. Child
''' finds nodes by text and occurrence, and EditNode drives a node's floating editor as a user
''' would.
''' </summary>
Public Class XmlTests
    ''' <summary>
    ''' Ann has two orders (Pen, Ink) and Bob one (Cap), which yields "customer" and "order" tables;
    ''' the XML declaration and the comment become the root's first two nodes.
    ''' </summary>
    Private Const Doc As String = "<?xml version=""1.0""?>" & vbLf & "<!-- Shop catalogue -->" & vbLf & _
        "<shop><customer name=""Ann""><city>Oslo</city><order><item>Pen</item><qty>2</qty></order>" & _
        "<order><item>Ink</item><qty>1</qty></order></customer>" & _
        "<customer name=""Bob""><city>Rome</city><order><item>Cap</item><qty>3</qty></order></customer></shop>"

    ''' <summary>A main window with the test document open.</summary>
    Private Shared Function OpenDoc(ByRef path As String) As frmMain
        ' The path goes back through ByRef so a test can read the file, compare it with
        ' XmlFileName or delete it.
        path = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, Doc)
        Dim frm As New frmMain
        ' As on screen: the tree has a window handle (selection events need one).
        Assert.NotEqual(IntPtr.Zero, frm.DBTreeView1.TreeView.Handle)
        frm.OpenXml(path)
        frm.DBTreeView1.TreeHasFocus = True
        Return frm
    End Function

    ''' <summary>Runs each action, in turn, on the next modal dialog of this thread (the tests' user).</summary>
    Private Shared Sub Answer(ByVal ParamArray acts() As Action(Of Form))
        ' Actions run in the order given, one per tick, each on whatever modal form is open at
        ' that tick.
        Dim q As New Queue(Of Action(Of Form))(acts)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   ' Forms that belong to another thread are skipped, so a dialog
                                   ' from another test is not answered.
                                   If f.Modal AndAlso Not f.InvokeRequired Then
                                       ' The timer stops just before the last action runs, so no
                                       ' tick fires after the queue is empty.
                                       If q.Count = 1 Then t.Stop()
                                       ' A Windows Forms timer ticks on this thread's message
                                       ' loop, which the modal dialog keeps pumping, so the action
                                       ' runs while the click is still waiting.
                                       q.Dequeue()(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' nth counts zero-based among children with that text: Child(ann, "order", 1) is Ann's second
    ''' order; Nothing comes back when there are fewer matches.
    ''' </summary>
    Private Shared Function Child(ByVal node As TreeNode, ByVal text As String, Optional ByVal nth As Integer = 0) As TreeNode
        For Each n As TreeNode In node.Nodes
            If n.Text = text Then
                If nth = 0 Then Return n
                nth -= 1
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Types text into the floating editor of a field node (then presses Escape if asked), then clicks the tree (on another node if given).</summary>
    Private Shared Sub EditNode(ByVal tree As DBTreeView, ByVal node As TreeNode, ByVal text As String, Optional ByVal clicked As TreeNode = Nothing, Optional ByVal escape As Boolean = False)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        tree.TreeView.SelectedNode = node
        Assert.True(tree.StartNodeEdit(node))
        tree.TreeTextBox.Text = text
        ' Setting Text from code clears Modified, so it is set afterwards to look like typed
        ' input.
        tree.TreeTextBox.Modified = True
        ' OnKeyDown is protected; calling it with Escape stands in for a key press.
        If escape Then GetType(Control).GetMethod("OnKeyDown", flags).Invoke(tree.TreeTextBox, New Object() {New KeyEventArgs(Keys.Escape)})
        If Not clicked Is Nothing Then tree.TreeView.SelectedNode = clicked
        ' The click on the tree is what ends the edit, after the selection has moved if another
        ' node was given.
        GetType(Control).GetMethod("OnClick", flags).Invoke(tree.TreeView, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub OpenShowsHeaderAndNestedRowsInTreeAndGrid()
        Dim path As String = ""
        Dim frm As frmMain = OpenDoc(path)
        Dim root As TreeNode = frm.DBTreeView1.TreeView.Nodes(0)
        Assert.Equal("shop", root.Text)
        Assert.Equal("version=""1.0""", root.Nodes(0).Text)
        Assert.Equal("Shop catalogue", root.Nodes(1).Text)
        Dim ann As TreeNode = Child(root, "customer")
        Assert.NotNull(Child(ann, "Oslo"))
        Assert.NotNull(Child(ann, "Ann"))
        Assert.NotNull(Child(Child(ann, "order", 1), "Ink"))
        Assert.NotNull(Child(Child(Child(root, "customer", 1), "order"), "Cap"))
        ' The grid is bound to the very table object behind the tree, not a copy.
        Assert.Same(frm.DBTreeView1.DataSet.Tables("customer"), frm.DataGrid1.DataSource)
    End Sub

    <Fact>
    Public Sub EditInsertPasteDeleteChangeTheDataSet()
        Dim path As String = ""
        Dim frm As frmMain = OpenDoc(path)
        Dim tree As DBTreeView = frm.DBTreeView1
        Dim root As TreeNode = tree.TreeView.Nodes(0)
        EditNode(tree, Child(Child(root, "customer"), "Oslo"), "Bergen")
        ' The Oslo node maps to the city column of customer row 0.
        Assert.Equal("Bergen", tree.DataSet.Tables("customer").Rows(0)("city"))
        Assert.True(tree.Modified)

        ' Insert an empty order after Ann's first one.
        tree.TreeView.SelectedNode = Child(Child(root, "customer"), "order")
        ' Registered before the insert, whose frmPasteMsg prompt is answered with its second
        ' button.
        Answer(Sub(f) CType(f, frmPasteMsg).Button2.PerformClick())
        tree.MenuEditInsert2.PerformClick()
        Dim orders As DataTable = tree.DataSet.Tables("order")
        ' Three orders become four; the new one sits at index 1, right after Ann's first, with a
        ' null item and customer_Id 0, Ann's key.
        Assert.Equal(4, orders.Rows.Count)
        Assert.True(IsDBNull(orders.Rows(1)("item")))
        Assert.Equal(0, orders.Rows(1)("customer_Id"))

        ' Copy Ann's "Pen" order and paste it before Bob's order.
        root = tree.TreeView.Nodes(0)
        tree.TreeView.SelectedNode = Child(Child(root, "customer"), "order")
        tree.MenuEditCopy.PerformClick()
        tree.TreeView.SelectedNode = Child(Child(root, "customer", 1), "order")
        ' This paste prompt is answered with the first button instead.
        Answer(Sub(f) CType(f, frmPasteMsg).Button1.PerformClick())
        tree.MenuEditPaste.PerformClick()
        orders = tree.DataSet.Tables("order")
        Assert.Equal(5, orders.Rows.Count)
        Assert.Equal("Pen", orders.Rows(3)("item"))
        ' The pasted "Pen" row lands at index 3, before Bob's Cap, and takes Bob's key 1, so Bob
        ' now has two orders.
        Assert.Equal(1, orders.Rows(3)("customer_Id"))
        Assert.Equal(2, tree.DataSet.Tables("customer").Rows(1).GetChildRows("customer_order").Length)
        Assert.Same(tree.DataSet.Tables("customer"), frm.DataGrid1.DataSource)

        ' Delete Ann's second order (the inserted empty one).
        root = tree.TreeView.Nodes(0)
        ' Occurrence 1 under Ann is the empty inserted order; removing it puts "Ink" back at index
        ' 1.
        tree.TreeView.SelectedNode = Child(Child(root, "customer"), "order", 1)
        tree.MenuEditDelete.PerformClick()
        orders = tree.DataSet.Tables("order")
        Assert.Equal(4, orders.Rows.Count)
        Assert.Equal("Ink", orders.Rows(1)("item"))
    End Sub

    <Fact>
    Public Sub AnEditGoesToTheEditedNodeUnlessEscapedAndOutlivesARebuild()
        Dim path As String = ""
        Dim frm As frmMain = OpenDoc(path)
        Dim tree As DBTreeView = frm.DBTreeView1
        Dim root As TreeNode = tree.TreeView.Nodes(0)
        Dim customers As DataTable = tree.DataSet.Tables("customer")
        ' The edit ends with a click that selects another node.
        EditNode(tree, Child(Child(root, "customer"), "Oslo"), "Bergen", Child(Child(root, "customer", 1), "Rome"))
        Assert.Equal("Bergen", customers.Rows(0)("city"))
        Assert.Equal("Rome", customers.Rows(1)("city"))
        ' Escape drops the typed text, so Rome stays.
        EditNode(tree, Child(Child(root, "customer", 1), "Rome"), "Milan", escape:=True)
        Assert.Equal("Rome", customers.Rows(1)("city"))

        ' A header edit stays after an insert rebuilds the tree.
        EditNode(tree, root.Nodes(1), "Prices")
        tree.TreeView.SelectedNode = Child(root, "customer")
        Answer(Sub(f) CType(f, frmPasteMsg).Button2.PerformClick())
        tree.MenuEditInsert2.PerformClick()
        Assert.Equal("Prices", tree.TreeView.Nodes(0).Nodes(1).Text)
        ' The stored header keeps the comment markers, with a space before the text and none after
        ' it.
        Assert.Equal("<!-- Prices-->", tree.TopStringsEdit(1, 0))
    End Sub

    <Fact>
    Public Sub InsertCopyAndPasteAfterADeletedRow()
        Dim path As String = ""
        Dim frm As frmMain = OpenDoc(path)
        Dim tree As DBTreeView = frm.DBTreeView1
        ' Delete Ann: Bob, now row 0, keeps customer_Id 1.
        tree.TreeView.SelectedNode = Child(tree.TreeView.Nodes(0), "customer")
        ' With Ann gone, Bob is row 0 and still has customer_Id 1.
        tree.MenuEditDelete.PerformClick()
        Assert.Equal(1, tree.DataSet.Tables("customer").Rows.Count)

        ' A new order after Bob's goes to Bob; a new customer after Bob gets a key of its own.
        tree.TreeView.SelectedNode = Child(Child(tree.TreeView.Nodes(0), "customer"), "order")
        Answer(Sub(f) CType(f, frmPasteMsg).Button2.PerformClick())
        tree.MenuEditInsert2.PerformClick()
        Assert.Equal(2, tree.DataSet.Tables("customer").Rows(0).GetChildRows("customer_order").Length)
        tree.TreeView.SelectedNode = Child(tree.TreeView.Nodes(0), "customer")
        Answer(Sub(f) CType(f, frmPasteMsg).Button2.PerformClick())
        tree.MenuEditInsert2.PerformClick()
        Assert.Equal(2, tree.DataSet.Tables("customer").Rows.Count)

        ' Bob's row, scrolled to the top of the tree, is copied with its empty new order and pasted after the new customer.
        frm.ClientSize = New Size(400, 150)
        Dim bob As TreeNode = Child(tree.TreeView.Nodes(0), "customer")
        tree.TreeView.SelectedNode = bob
        tree.TreeView.TopNode = bob
        Assert.Same(bob, tree.TreeView.TopNode)
        tree.MenuEditCopy.PerformClick()
        ' Pasting back onto the copied node itself is allowed.
        Assert.True(tree.CanPaste(bob))
        tree.TreeView.SelectedNode = Child(tree.TreeView.Nodes(0), "customer", 1)
        Answer(Sub(f) CType(f, frmPasteMsg).Button2.PerformClick())
        tree.MenuEditPaste.PerformClick()
        Dim customers As DataTable = tree.DataSet.Tables("customer")
        Assert.Equal(3, customers.Rows.Count)
        Assert.Equal("Bob", customers.Rows(2)("name"))
        ' The copy of Bob, at index 2, carries both his orders: Cap and the empty inserted one.
        Assert.Equal(2, customers.Rows(2).GetChildRows("customer_order").Length)
    End Sub

    <Fact>
    Public Sub FindAndReplaceAllThroughTheDialog()
        Dim path As String = ""
        Dim frm As frmMain = OpenDoc(path)
        Dim tree As DBTreeView = frm.DBTreeView1
        Dim replaceImage As Image = Nothing
        ' Find mode shows the Replace image; a search reopens the dialog until it is closed.
        Answer(Sub(f)
                   Dim fd As frmFind = CType(f, frmFind)
                   replaceImage = fd.btnReplace.Image
                   fd.cbxFind.Text = "Ink"
                   fd.btnFind.PerformClick()
               End Sub, Sub(f) CType(f, frmFind).btnClose.PerformClick())
        tree.MenuEditFind.PerformClick()
        Assert.NotNull(replaceImage)
        Assert.Equal("Ink", tree.TreeView.SelectedNode.Text)

        Answer(Sub(f)
                   Dim fd As frmFind = CType(f, frmFind)
                   ' "e" is replaced case-sensitively: "Pen" becomes "PEn", "Rome" becomes "RomE",
                   ' and "Ink", which has no "e", stays.
                   fd.cbxFind.Text = "e"
                   fd.cbxReplace.Text = "E"
                   fd.btnReplaceAll.PerformClick()
               End Sub, Sub(f) CType(f, frmFind).btnClose.PerformClick())
        tree.MenuEditReplace.PerformClick()
        Dim orders As DataTable = tree.DataSet.Tables("order")
        Assert.Equal("PEn", orders.Rows(0)("item"))
        Assert.Equal("Ink", orders.Rows(1)("item"))
        Assert.Equal("RomE", tree.DataSet.Tables("customer").Rows(1)("city"))
        Assert.True(tree.Modified)

        ' Match case off: "N" is replaced in "Ann" and in the nested "PEn".
        Answer(Sub(f)
                   Dim fd As frmFind = CType(f, frmFind)
                   ' With Match case off, "N" also matches "n": "Ann" becomes "Amm" and "PEn"
                   ' becomes "PEm".
                   fd.chbMatch.Checked = False
                   fd.cbxFind.Text = "N"
                   fd.cbxReplace.Text = "m"
                   fd.btnReplaceAll.PerformClick()
               End Sub, Sub(f) f.Close())
        tree.MenuEditReplace.PerformClick()
        Assert.Equal("Amm", tree.DataSet.Tables("customer").Rows(0)("name"))
        Assert.Equal("PEm", orders.Rows(0)("item"))
    End Sub

    <Fact>
    Public Sub SaveWritesHeaderAndDataAndAsksBeforeLosingChanges()
        Dim path As String = ""
        Dim frm As frmMain = OpenDoc(path)
        Dim tree As DBTreeView = frm.DBTreeView1
        EditNode(tree, tree.TreeView.Nodes(0).Nodes(1), "Prices 2024")
        EditNode(tree, Child(Child(tree.TreeView.Nodes(0), "customer", 1), "Rome"), "Milan")

        ' Opening another document with unsaved changes asks first; Cancel keeps this one.
        Dim asked As Boolean = False
        ' The unsaved-changes prompt is closed without choosing a button, which acts as Cancel, so
        ' the open document stays.
        Answer(Sub(f)
                   asked = True
                   f.Close()
               End Sub)
        frm.MenuFileOpenXml.PerformClick()
        Assert.True(asked)
        Assert.Equal(path, frm.XmlFileName)

        ' Saving writes to the same file and clears Modified.
        frm.MenuFileSaveXml.PerformClick()
        Assert.False(tree.Modified)
        Dim text As String = IO.File.ReadAllText(path)
        ' Header lines are joined with Environment.NewLine and come before the root element.
        Assert.StartsWith("<?xml version=""1.0""?>" & Environment.NewLine & "<!-- Prices 2024-->" & Environment.NewLine & "<shop>", text)

        ' A second window reopens the file to check that both edits were saved and the three
        ' orders kept.
        Dim again As New frmMain
        again.OpenXml(path)
        Assert.Equal("Prices 2024", again.DBTreeView1.TreeView.Nodes(0).Nodes(1).Text)
        Assert.Equal("Milan", again.DBTreeView1.DataSet.Tables("customer").Rows(1)("city"))
        Assert.Equal(3, again.DBTreeView1.DataSet.Tables("order").Rows.Count)
        IO.File.Delete(path)
    End Sub
End Class
