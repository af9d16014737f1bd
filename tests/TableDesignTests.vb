Imports System.Reflection

''' <summary>
''' Checks the Oracle-only commands of the Data menu and the create script that the table design
''' form builds from its grid rows.
''' </summary>
Public Class TableDesignTests
    <Fact>
    Public Sub TableDesignAndRelationsOnlyOnOracle()
        Dim frm As New frmMain
        ' OnPopup is protected, so reflection is used to raise the menu's Popup handling as if the
        ' user opened it.
        Dim popup As MethodInfo = GetType(MenuItem).GetMethod("OnPopup", BindingFlags.NonPublic Or BindingFlags.Instance)
        Try
            GlobModl.strConnKind = "ODBC"
            popup.Invoke(frm.MenuData, {EventArgs.Empty})
            Assert.False(frm.MenuDataCreateTable.Enabled)
            Assert.False(frm.MenuDataTableDesign.Enabled)
            Assert.False(frm.MenuDataRelations.Enabled)
            GlobModl.strConnKind = "Oracle"
            popup.Invoke(frm.MenuData, {EventArgs.Empty})
            Assert.True(frm.MenuDataCreateTable.Enabled)
            Assert.True(frm.MenuDataRelations.Enabled)
            ' On Oracle, create table and relations are enabled while table design stays disabled.
            Assert.False(frm.MenuDataTableDesign.Enabled)
        Finally
            ' strConnKind is shared state, so it is reset even when an assert fails.
            GlobModl.strConnKind = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub CreateTableScriptFromGridRows()
        ' The form's Load needs Oracle; the grid rows are set as Load would leave them.
        Dim frm As New frmTableDesign
        frm.TableName = "T"
        frm.bCreateTable = True
        Dim dt As New DataTable
        For Each c As String In {"FieldInitName", "FieldName", "FieldType", "FieldLength", "FieldPrecision", "FieldScale", "FieldNullable", "FieldDefault", "Code", "PrimaryKey"}
            dt.Columns.Add(c)
        Next
        ' "id": NUMBER, precision 10, scale 2, nullable "0", primary key "1"; "na me": VARCHAR2 of
        ' length 20, nullable, default "x".
        dt.Rows.Add("", "id", "NUMBER", "", "10", "2", "0", "", "1", "1")
        dt.Rows.Add("", "na me", "VARCHAR2", "20", "", "", "1", "x", "2", "")
        Dim t As Type = GetType(frmTableDesign)
        t.GetField("dtDesBody", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, dt)
        ' CheckTable must accept the rows before the script is built.
        Assert.True(CBool(t.GetMethod("CheckTable", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {True})))
        Dim sql As String = CStr(t.GetMethod("GetSQLCreate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing))
        ' Traced: "na me" becomes NA_ME, NUMBER takes (10,2), VARCHAR2 takes (20), nullable "0"
        ' gives Not Null, and the primary key names ID.
        Assert.Equal("Create Table T (ID NUMBER(10,2) Not Null, NA_ME VARCHAR2(20) Default 'x', primary key (ID))", sql.Replace(ControlChars.Lf, ""))
    End Sub
End Class
