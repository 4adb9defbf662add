Imports System.Threading
Imports System.Data.OleDb

Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The folder or drive the next scan indexes. IndexNewData is the start of the thread t and
    ''' takes no arguments, so the File menu leaves the pick here.
    ''' </summary>
    Public Shared ScanPath As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Runs on the thread t: fills a fresh copy of Empty.mdb, which then takes the place of
    ''' Data.mdb. A scan that returns 0 leaves Data.mdb as it was.
    ''' </summary>
    Public Shared Sub IndexNewData()
        Dim NumDirs As Integer = GetAllDirs(GetMode.Mode_GetFiles, ScanPath, True)

        If NumDirs > 0 Then
            SwitchMDB()
            sbText(NumDirs & " folders indexed under " & ScanPath)
        Else
            sbText("Nothing was indexed under " & ScanPath)
        End If
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        If t.IsAlive Then
            sbText("A scan is still running")
            Return
        End If
        If dlgFolder.ShowDialog(Me) <> DialogResult.OK Then Return

        ScanPath = dlgFolder.SelectedPath
        ' A Thread can be started only once.
        t = New Thread(AddressOf frmMain.IndexNewData)
        t.Start()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        QuitProgram()
    End Sub

    Private Sub frmMain_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        QuitProgram()
    End Sub

    Private Sub mnuConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfiguration.Click
        Dim Setup As New frmSetup
        Setup.Show()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        MsgBox(My.Application.Info.ProductName & " version " & My.Application.Info.Version.ToString, MsgBoxStyle.Information, "About")
    End Sub

    Private Sub mnu_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles mnuFile.DrawItem, mnuUpdate.DrawItem, mnuExit.DrawItem, mnuSetup.DrawItem, mnuConfiguration.DrawItem, mnuHelp.DrawItem, mnuAbout.DrawItem, mnuOpen.DrawItem, mnuExplore.DrawItem
        DrawMenuBackground(CType(sender, MenuItem).Text, e)
    End Sub

    Private Sub mnu_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles mnuFile.MeasureItem, mnuUpdate.MeasureItem, mnuExit.MeasureItem, mnuSetup.MeasureItem, mnuConfiguration.MeasureItem, mnuHelp.MeasureItem, mnuAbout.MeasureItem, mnuOpen.MeasureItem, mnuExplore.MeasureItem
        MeasureMenuItem(CType(sender, MenuItem).Text, e)
    End Sub

    ''' <summary>
    ''' Finds folders and files whose names hold the search text; each row gives the name and the
    ''' folder to open.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim oConn As New OleDbConnection(mdbConnString)
        Dim oCmd As New OleDbCommand("SELECT tblDirs.FolderName AS Name, tblDirs.FullPath AS Folder FROM tblDirs WHERE tblDirs.FolderName LIKE ? " &
            "UNION ALL SELECT tblFiles.Filename, tblDirs.FullPath FROM tblFiles INNER JOIN tblDirs ON tblFiles.DirID = tblDirs.DirID WHERE tblFiles.Filename LIKE ?", oConn)
        Dim oReader As OleDbDataReader
        Dim Colors As ListViewData.LV_FillStyles_Colors
        Dim Results As ListViewData.FillResults_Type

        oCmd.Parameters.AddWithValue("FolderName", "%" & txtFind.Text & "%")
        oCmd.Parameters.AddWithValue("Filename", "%" & txtFind.Text & "%")

        Try
            oConn.Open()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return
        End Try

        Colors.lColor1 = Color.White
        Colors.lColor2 = Color.Honeydew
        oReader = oCmd.ExecuteReader()
        Results = New ListViewData().FillListView(lvResults, oReader, ListViewData.LV_FillStyle.FillStyle_Background_VerticalChange, Colors, True)
        oReader.Close()
        oConn.Close()

        sbText(Results.NumResults & " found")
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click, lvResults.DoubleClick
        OpenResult(LaunchMethodType.Method_MyComputer)
    End Sub

    Private Sub mnuExplore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExplore.Click
        OpenResult(LaunchMethodType.Method_Explorer)
    End Sub

    ''' <summary>Opens the folder of the selected row: the folder found, or the one holding the file found.</summary>
    Private Sub OpenResult(ByVal LaunchMethod As LaunchMethodType)
        If lvResults.SelectedItems.Count = 0 Then Return
        LaunchFolder(lvResults.SelectedItems(0).SubItems(1).Text, LaunchMethod)
    End Sub

    Private Sub lvResults_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResults.ColumnClick
        ' No sorting while FillListView is loading rows.
        If ListViewData.DenySort Then Return

        If lvResults.Sorting = SortOrder.Ascending Then
            lvResults.Sorting = SortOrder.Descending
        Else
            lvResults.Sorting = SortOrder.Ascending
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized And AppConfig.MinimizeToTray Then
            Me.Hide()
            niTray.Visible = True
        End If
    End Sub

    Private Sub niTray_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles niTray.DoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        niTray.Visible = False
    End Sub

End Class
