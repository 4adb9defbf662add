Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports fdf2
Imports Xunit

''' <summary>
''' These tests feed FillListView readers over the database that Index builds and check the columns,
''' colours and result counts it produces.
''' </summary>
Public Class ListViewDataTests

    <Fact>
    Sub FillListViewTakesColumnsFromFieldsAndColoursByTheLastNonNullField()
        ' Index supplies a database holding the tables and a form holding lvResults.
        Dim Form As frmMain = Index(MakeTree(), MakeTree())
        Dim Conn As New OleDbConnection(mdbConnString)
        Conn.Open()
        ' This row has a NULL DriveLetter, which gives it a different colouring field from Gamma.
        Dim Cmd As New OleDbCommand("INSERT INTO tblDirs (DirID, DriveLetter, FullPath, FolderName) VALUES (9, NULL, '/x', 'x')", Conn)
        Cmd.ExecuteNonQuery()
        ' The same command is reused with new text for the query.
        Cmd.CommandText = "SELECT FolderName, FullPath, DriveLetter FROM tblDirs WHERE FolderName IN ('Gamma', 'x') ORDER BY FolderName"
        Dim Reader As OleDbDataReader = Cmd.ExecuteReader()
        Dim Colors As ListViewData.LV_FillStyles_Colors
        Colors.lColor1 = Color.Red
        Colors.lColor2 = Color.Blue

        Dim Results = New ListViewData().FillListView(Form.lvResults, Reader, ListViewData.LV_FillStyle.FillStyle_Background_VerticalChange, Colors)
        Conn.Close()

        ' Column headers take the field names in their query order.
        Assert.Equal({"FolderName", "FullPath", "DriveLetter"}, Form.lvResults.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
        Assert.Equal(2, Results.NumResults)
        Assert.True(Results.Complete)
        ' Gamma: DriveLetter (field 2, even) is set, so lColor2; x: DriveLetter is NULL, so FullPath (field 1, odd) decides.
        Assert.Equal(Color.Blue, Form.lvResults.Items(0).BackColor)
        ' A NULL field is shown as an empty subitem.
        Assert.Equal("", Form.lvResults.Items(1).SubItems(2).Text)
        Assert.Equal(Color.Red, Form.lvResults.Items(1).BackColor)
        ' DenySort is cleared again once the fill ends, so column clicks can sort.
        Assert.False(ListViewData.DenySort)
    End Sub

    <Fact>
    Sub FillListViewStopsAtTheTimeOut()
        Dim Form As frmMain = Index(MakeTree(), MakeTree())
        Dim Conn As New OleDbConnection(mdbConnString)
        Conn.Open()
        ' A large result set: 1,000 rows, which take longer than the one second allowed to load.
        Dim Reader As OleDbDataReader = New OleDbCommand("WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 1000) SELECT 'row ' || i FROM n", Conn).ExecuteReader()
        ' Colours are left at their defaults because the solid fill style is used.
        Dim Colors As ListViewData.LV_FillStyles_Colors

        Dim Results = New ListViewData().FillListView(Form.lvResults, Reader, ListViewData.LV_FillStyle.FillStyle_Solid, Colors, False, False, 1)
        Conn.Close()

        ' Complete is False when loading stopped at the time limit and not at the end of the
        ' reader.
        Assert.False(Results.Complete)
        Assert.True(Results.NumResults < 1000)
    End Sub

End Class
