Imports System.IO
Imports System.Data.OleDb
Imports System.Reflection
Imports fdf2

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers

    ''' <summary>Makes root\Alpha\Beta, root\Gamma and a few files, one with an apostrophe.</summary>
    Function MakeTree() As String
        Dim Root As String = Path.Combine(Path.GetTempPath(), "fdf2-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Root, "Alpha", "Beta"))
        Directory.CreateDirectory(Path.Combine(Root, "Gamma"))
        File.WriteAllText(Path.Combine(Root, "Alpha", "it's notes.txt"), "")
        File.WriteAllText(Path.Combine(Root, "Alpha", "Beta", "report.doc"), "")
        File.WriteAllText(Path.Combine(Root, "Gamma", "README"), "")
        Return Root
    End Function

    ''' <summary>Points the database at a folder of the test's own, as Main does beside the exe, and indexes Root as the File menu does.</summary>
    Function Index(ByVal Root As String, ByVal DataFolder As String) As frmMain
        ' Each scan copies Empty.mdb from beside the program, here the tests' host.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Empty.mdb"), Path.Combine(Windows.Forms.Application.StartupPath, "Empty.mdb"), True)
        DataFilename = DataFolder & "\Data.mdb"
        mdbConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataFilename & ";User ID=Admin;Password="
        fMainForm = New frmMain()
        frmMain.ScanPath = Root
        frmMain.IndexNewData()
        Return fMainForm
    End Function

    Function Query(ByVal Sql As String) As List(Of String)
        Dim Conn As New OleDbConnection(mdbConnString)
        Dim Rows As New List(Of String)
        Conn.Open()
        Dim Reader As OleDbDataReader = New OleDbCommand(Sql, Conn).ExecuteReader()
        While Reader.Read()
            Rows.Add(Reader.GetString(0) & If(Reader.FieldCount > 1, "|" & Reader.GetString(1), ""))
        End While
        Reader.Close()
        Conn.Close()
        Return Rows
    End Function

    ''' <summary>Calls a control's non-public On... method, as a click by the user would.</summary>
    Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal e As EventArgs)
        Target.GetType().GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Target, {e})
    End Sub

End Module
