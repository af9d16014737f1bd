Public Class RelationsTests
    ''' <summary>
    ''' The relations window is never shown here: its Load reads the Oracle dictionary over OleDb.
    ''' </summary>
    <Fact>
    Public Sub MovedAndClosedWindowsUpdateTheDrawnLink()
        Dim rel As New frmRelations
        Dim emp As TreeView = rel.AddTableWindow("EMP", 0, 0)
        Dim dept As TreeView = rel.AddTableWindow("DEPT", 3, 0)
        Assert.Equal("frmRelations_EMP", emp.Parent.Name)
        Assert.Equal(New Point(250, 10), dept.Parent.Location)
        Assert.Equal(New Object() {"Fields:EMP", "Constraints:EMP", "Indexes:EMP", "Properties:EMP"}, _
            (From nd As TreeNode In emp.Nodes(0).Nodes Select nd.Tag).ToArray())
        ' The link AddConstraints records for EMP's foreign key to DEPT: EMP's end at its cell, DEPT's unset.
        rel.arrRelChild = New String() {Nothing, "EMP"}
        rel.arrRelParent = New String() {Nothing, "DEPT"}
        rel.arrRelXLeft = New Integer() {0, 10}
        rel.arrRelYLeft = New Integer() {0, 10}
        rel.arrRelXRight = New Integer() {0, -10}
        rel.arrRelYRight = New Integer() {0, -10}
        Dim bg As New BackGroundForm
        bg.MdiParent = rel
        Dim bmp As New Bitmap(400, 400)
        bg.DrawToBitmap(bmp, New Rectangle(0, 0, 400, 400))
        Assert.NotEqual(Color.Black.ToArgb, bmp.GetPixel(150, 155).ToArgb)

        ' EMP's window moving before DEPT's keeps its end.
        emp.Parent.Location = New Point(30, 40)
        Assert.Equal(New Integer() {30, 40, -10, -10}, New Integer() {rel.arrRelXLeft(1), rel.arrRelYLeft(1), rel.arrRelXRight(1), rel.arrRelYRight(1)})
        dept.Parent.Location = New Point(290, 190)
        emp.Parent.Location = New Point(10, 120)
        Assert.Equal(New Integer() {10, 120, 290, 190}, New Integer() {rel.arrRelXLeft(1), rel.arrRelYLeft(1), rel.arrRelXRight(1), rel.arrRelYRight(1)})
        ' The line joins the windows' middles, (90, 205) and (370, 275).
        bg.DrawToBitmap(bmp, New Rectangle(0, 0, 400, 400))
        Assert.Equal(Color.Black.ToArgb, bmp.GetPixel(230, 240).ToArgb)

        ' Only a window with a handle raises Closed (the parent stays unshown, so its Load never runs).
        Dim empWin As Form = emp.FindForm()
        Assert.NotEqual(IntPtr.Zero, empWin.Handle)
        empWin.Close()
        Assert.Equal(New Integer() {-10, -10, -10, -10}, New Integer() {rel.arrRelXLeft(1), rel.arrRelYLeft(1), rel.arrRelXRight(1), rel.arrRelYRight(1)})
        bg.DrawToBitmap(bmp, New Rectangle(0, 0, 400, 400))
        Assert.NotEqual(Color.Black.ToArgb, bmp.GetPixel(230, 240).ToArgb)
    End Sub
End Class
