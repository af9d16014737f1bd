Public Class frmMain
    ''' <summary>The database table that the grid shows (empty for a query or an XML document).</summary>
    Public CurTableName As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The splash shows once, before the main window is used.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frm As New frmFront
        frm.ShowDialog()
    End Sub

    Private Sub MenuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileExit.Click
        Me.Close()
    End Sub

#Region " Column types and names "

    ''' <summary>
    ''' A kind code for a column type, given a .NET type name without "System." or an Oracle type
    ''' name: below 2 text, 2 date/time, 3 number with precision and scale, 5 boolean, above 5
    ''' other numbers.
    ''' </summary>
    Public Function XlsColDataType(ByVal typeName As String) As Integer
        Select Case UCase(Trim(typeName))
            Case "CHAR", "NCHAR"
                Return 1
            Case "DATETIME", "DATE", "TIMESTAMP"
                Return 2
            Case "DECIMAL", "NUMBER", "NUMERIC"
                Return 3
            Case "BOOLEAN"
                Return 5
            Case "BYTE", "SBYTE", "INT16", "INT32", "INT64", "UINT16", "UINT32", "UINT64", "SINGLE", "DOUBLE", _
                 "INT", "INTEGER", "SMALLINT", "DOUBLE PRECISION", "REAL", "FLOAT"
                Return 6
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' The colour whose ARGB number is s ("-1" is white).
    ''' </summary>
    Public Function StringToColor(ByVal s As String) As Color
        Return Color.FromArgb(CInt(s))
    End Function

    ''' <summary>
    ''' The name of an Oracle constraint type code.
    ''' </summary>
    Public Function ConstraintTypeName(ByVal code As String) As String
        Select Case UCase(Trim(code))
            Case "P"
                Return "Primary Key"
            Case "R"
                Return "Foreign Key"
            Case "U"
                Return "Unique"
            Case "C"
                Return "Check"
            Case "V"
                Return "View Check Option"
            Case "O"
                Return "Read Only View"
            Case Else
                Return code
        End Select
    End Function

    ''' <summary>
    ''' The name made a valid Oracle column name: letters, digits, _, $ and #, starting with a
    ''' letter, at most 30 characters.
    ''' </summary>
    Public Function RightFieldNameOracle(ByVal name As String) As String
        Dim s As String = System.Text.RegularExpressions.Regex.Replace(Trim(name), "[^A-Za-z0-9_$#]", "_")
        If s = "" OrElse Not Char.IsLetter(s.Chars(0)) Then s = "F" & s
        Return Microsoft.VisualBasic.Left(s, 30)
    End Function

#End Region

#Region " XML documents "

    ''' <summary>The file of the XML document in DBTreeView1 ("" when none is open or it was never saved).</summary>
    Public XmlFileName As String = ""
    Private WithEvents XmlTreeView As TreeView

    Private Sub XmlDocuments_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MainMenu1.MenuItems.Add(1, DBTreeView1.MenuItemEdit)
    End Sub

    ''' <summary>
    ''' Reads the document into a DataSet, its header (what comes before the root element) into
    ''' the tree's TopStrings, and shows it in the tree and the grid.
    ''' </summary>
    Public Sub OpenXml(ByVal fileName As String)
        Dim xds As New DataSet
        xds.ReadXml(fileName)
        Dim header As New System.Collections.Generic.List(Of String)
        Dim rdr As New System.Xml.XmlTextReader(fileName)
        rdr.XmlResolver = Nothing
        Do While rdr.Read() AndAlso rdr.NodeType <> System.Xml.XmlNodeType.Element
            Select Case rdr.NodeType
                Case System.Xml.XmlNodeType.XmlDeclaration, System.Xml.XmlNodeType.ProcessingInstruction
                    header.Add("PI^1^" & rdr.Name & "^2^" & rdr.Value & "^3^")
                Case System.Xml.XmlNodeType.Comment
                    header.Add("Comment^1^^2^" & rdr.Value & "^3^")
                Case System.Xml.XmlNodeType.DocumentType
                    header.Add("DocumentType^1^" & rdr.Name & "^2^" & rdr.Value & "^3^" & IIf(rdr.GetAttribute("PUBLIC") Is Nothing, _
                        IIf(rdr.GetAttribute("SYSTEM") Is Nothing, "", "SYSTEM """ & rdr.GetAttribute("SYSTEM") & """"), _
                        "PUBLIC """ & rdr.GetAttribute("PUBLIC") & """ """ & rdr.GetAttribute("SYSTEM") & """"))
            End Select
        Loop
        rdr.Close()
        xds.AcceptChanges()
        DBTreeView1.TopStrings = header.ToArray()
        XmlTreeView = DBTreeView1.TreeView
        DBTreeView1.DataSet = xds
        DBTreeView1.Modified = False
        ChangesMade = False
        XmlFileName = fileName
        DataGrid1.SetDataBinding(xds, "")
        Me.Text = "Dranelix - " & IO.Path.GetFileName(fileName)
    End Sub

    ''' <summary>Writes the (edited) header, then the tree's current DataSet.</summary>
    Public Sub SaveXml(ByVal fileName As String)
        Dim sw As New IO.StreamWriter(fileName)
        For i As Integer = 0 To DBTreeView1.TopStringsEdit.GetUpperBound(0)
            sw.WriteLine(DBTreeView1.TopStringsEdit(i, 0))
        Next
        sw.Write(DBTreeView1.DataSet.GetXml())
        sw.Close()
        DBTreeView1.DataSet.AcceptChanges()
        DBTreeView1.Modified = False
        ChangesMade = False
        XmlFileName = fileName
        Me.Text = "Dranelix - " & IO.Path.GetFileName(fileName)
    End Sub

    ''' <summary>
    ''' Asks whether to save unsaved changes (also those made in the grid). False when the user
    ''' cancels, or cancels the save.
    ''' </summary>
    Private Function AskSaveXml() As Boolean
        If DBTreeView1.DataSet Is Nothing OrElse Not (DBTreeView1.Modified OrElse DBTreeView1.DataSet.HasChanges()) Then Return True
        Select Case MessageBox.Show("Save the changes to the XML document?", "Dranelix", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                MenuFileSaveXml.PerformClick()
                Return Not DBTreeView1.Modified
            Case DialogResult.No
                Return True
        End Select
        Return False
    End Function

    Private Sub MenuFileOpenXml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileOpenXml.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "XML documents (*.xml)|*.xml|All files (*.*)|*.*"
        If AskSaveXml() AndAlso dlg.ShowDialog() = DialogResult.OK Then
            Try
                OpenXml(dlg.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Open XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub MenuFileSaveXml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileSaveXml.Click
        If XmlFileName = "" Then
            MenuFileSaveXmlAs.PerformClick()
        ElseIf Not DBTreeView1.DataSet Is Nothing Then
            SaveXml(XmlFileName)
        End If
    End Sub

    Private Sub MenuFileSaveXmlAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileSaveXmlAs.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "XML documents (*.xml)|*.xml|All files (*.*)|*.*"
        dlg.FileName = XmlFileName
        If Not DBTreeView1.DataSet Is Nothing AndAlso dlg.ShowDialog() = DialogResult.OK Then SaveXml(dlg.FileName)
    End Sub

    Private Sub XmlDocuments_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not AskSaveXml()
    End Sub

    ''' <summary>After a paste or an insert the tree holds a new DataSet: the grid follows it.</summary>
    Private Sub XmlTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles XmlTreeView.AfterSelect
        If Not DataGrid1.DataSource Is DBTreeView1.DataSet Then DataGrid1.SetDataBinding(DBTreeView1.DataSet, "")
    End Sub

#End Region

#Region " Database connection "
#End Region

#Region " Grid columns "
#End Region

#Region " Filter "
#End Region

#Region " Options "
#End Region

#Region " Convert "
#End Region

#Region " Table design "
#End Region

#Region " Relations "
#End Region

#Region " Print "
#End Region

#Region " Registration "
#End Region

End Class
