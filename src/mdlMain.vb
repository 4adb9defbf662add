' Indexes the folders of a drive, and optionally their files, into a .mdb database through OLE DB,
' and holds the shared helpers the main form uses. Main sets the data file path and connection
' string, applies settings, then runs the main form. A scan calls GetAllDirs with OverwriteData
' True, which copies an empty template into a temporary ".$$$" file, opens it with InitMDB and
' creates the shared command. Recursive calls reuse that command and the module-level counter, so
' only the outermost call may pass True. SwitchMDB then closes the connection and copies the
' temporary file over the data file; other members read and write the registry, open folders in
' Explorer and owner-draw menu items.
Option Strict On
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports System.Data.OleDb
Imports System.Management
Imports Microsoft.VisualBasic

Module mdlMain

    'System settings
    Public gRegPath As String = "SOFTWARE\\fdf2"

    Public Structure AppConfig_Str
        Public MinimizeToTray As Boolean
    End Structure

    Public AppConfig As AppConfig_Str
    ''' <summary>
    ''' Replaced by a new instance in Main; sbText writes to this instance, so it must be the form
    ''' passed to Application.Run.
    ''' </summary>
    Public fMainForm As New frmMain()
    Public DataFilename As String
    Public mdbConnString As String

    Private oConn As OleDbConnection
    Private oCmd As OleDbCommand

    ''' <summary>
    ''' GetAllDirs polls this thread's state between folders to stop early, and QuitProgram aborts
    ''' it if it is still alive.
    ''' </summary>
    Public t As New Thread(AddressOf frmMain.IndexNewData) 'Used for database updating

    ''' <summary>
    ''' Minimum width and fixed height, in pixels, used by MeasureMenuItem.
    ''' </summary>
    Private Const MENU_WID As Long = 60
    Private Const MENU_HGT As Long = 16
    Private Const FONT_NAME As String = "MS Sans Serif"
    Private Const FONT_SIZE As Single = 8.25
    Private Const FONT_STYLE As FontStyle = FontStyle.Regular

    ''' <summary>
    ''' The values match the DriveType numbers of the WMI Win32_LogicalDisk class, so GetDriveType
    ''' can parse the number straight into this enum.
    ''' </summary>
    Public Enum DriveType
        Unknown = 0
        NoRootDirectory = 1
        RemoveableDisk = 2
        LocalDisk = 3
        NetworkDrive = 4
        CompactDisk = 5
        RamDisk = 6
    End Enum

    ''' <summary>
    ''' LaunchFolder acts only on Method_MyComputer and Method_Explorer; any other value opens
    ''' nothing.
    ''' </summary>
    Public Enum LaunchMethodType
        Method_Default = 1
        Method_MyComputer = 2
        Method_Explorer = 3
        Method_CMD = 4
        Method_4dos4nt = 5
        Method_Customized = 6
    End Enum

    ''' <summary>
    ''' GetAllDirs tests only for Mode_GetFiles, so the two folder modes behave the same there.
    ''' </summary>
    Public Enum GetMode
        Mode_GetFolders = 1
        Mode_GetFolders_Fast = 2
        Mode_GetFiles = 3
    End Enum

    ''' <summary>
    ''' VolumeSerial passes zero for every buffer and size, so only the serial number is asked for
    ''' and it comes back through the ByRef argument.
    ''' </summary>
    Declare Function GetVolumeSerialNumber Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As Long, ByVal nVolumeNameSize As Long, ByRef lpVolumeSerialNumber As Long, ByVal lpMaximumComponentLength As Long, ByVal lpFileSystemFlags As Long, ByVal lpFileSystemNameBuffer As Long, ByVal nFileSystemNameSize As Long) As Long

    ''' <summary>
    ''' Only the first two characters are used, so "C:\Temp" binds the WMI instance "C:"; a
    ''' DriveType of 3 parses to LocalDisk.
    ''' </summary>
    Public Function GetDriveType(ByVal strDrive As String) As DriveType
        ' Bind to the specified drive.
        strDrive = "Win32_LogicalDisk='" & strDrive.Substring(0, 2) & "'"
        Dim mo As New ManagementObject(strDrive)
        ' Retrieve the DriveType property of the drive.
        GetDriveType = CType([Enum].Parse(GetType(DriveType), mo("DriveType").ToString()), DriveType)
    End Function

    ''' <summary>
    ''' Builds the connection string before the form exists, because the form's handlers rely on
    ''' these module fields.
    ''' </summary>
    <STAThread()> Public Sub Main()

        DataFilename = Application.StartupPath & "\Data.mdb"

        mdbConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataFilename & ";User ID=Admin;Password="

        LoadSetup()

        fMainForm = New frmMain
        Application.Run(fMainForm)
    End Sub

    ''' <summary>
    ''' Sets MinimizeToTray to True; nothing is read from the registry here.
    ''' </summary>
    Function LoadSetup() As Object
        AppConfig.MinimizeToTray = True
    End Function

    ''' <summary>
    ''' Opens the shared oConn on the given file and returns True only if it reached the Open state;
    ''' on an exception it shows the error and returns False, leaving oConn assigned but not open.
    ''' </summary>
    Function InitMDB(ByVal mdbName As String) As Boolean
        Dim ConnStr As String

        ConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mdbName & ";User ID=Admin;Password="

        oConn = New OleDbConnection(ConnStr)

        Try
            oConn.Open()
            If oConn.State = ConnectionState.Open Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Requires a prior InitMDB, since oConn is used without a null check.
    ''' </summary>
    Sub CloseMDB()
        oCmd = Nothing
        If oConn.State <> ConnectionState.Closed Then
            oConn.Close()
        End If
        oConn = Nothing
        Return
    End Sub

    ''' <summary>
    ''' The connection is closed first so the temporary file is released before it is copied over
    ''' the data file and deleted; "Data.mdb" maps to "Data.$$$".
    ''' </summary>
    Function SwitchMDB() As Boolean
        Dim MDBCopyFilename As String

        CloseMDB()
        MDBCopyFilename = Replace(DataFilename, ".mdb", ".$$$")

        FileCopy(MDBCopyFilename, DataFilename)
        Kill(MDBCopyFilename)
    End Function

    ''' <summary>
    ''' Running DirID shared across recursive GetAllDirs calls, reset only when OverwriteData is
    ''' True; each tblFiles row takes the value of its folder.
    ''' </summary>
    Dim iCount As Integer

    ''' <summary>
    ''' Returns the running folder count when it finishes, and 0 if setup fails, the root cannot be
    ''' listed or the scan thread asks to stop.
    ''' </summary>
    Public Function GetAllDirs(ByVal GM As GetMode, ByVal RootDrivePath As String, ByVal OverwriteData As Boolean) As Integer
        Dim dirArray() As String, iPos As Integer
        Dim FileEnum As IEnumerator, DirEnum As IEnumerator
        Dim CurDir As String, CurDrive As String, FileNames() As String
        Dim FullPath As String, FolderName As String, FileExt As String, FileName As String
        Dim SQLCmd As String
        Dim Result As Boolean
        Dim DataTempFilename As String = Replace(DataFilename, ".mdb", ".$$$")

        If OverwriteData = True Then
            iCount = 0

            Try
                FileCopy(Application.StartupPath & "\Empty.mdb", DataTempFilename)
            Catch ex As Exception
                MsgBox("Could not copy data file", MsgBoxStyle.Critical)
                Return 0
            End Try

            Result = InitMDB(DataTempFilename)

            If Result = False Then Return 0

            oCmd = New OleDbCommand("", oConn)
        End If

        Try
            ' If the folder's subfolders cannot be listed, this level returns before writing any
            ' row.
            dirArray = Directory.GetDirectories(RootDrivePath)
            DirEnum = dirArray.GetEnumerator

        Catch ex As Exception
            Console.WriteLine("Error: " & ex.ToString)
            Return 0
        End Try

        ' A length of 3 means a drive root such as "C:\", which only the outermost call receives;
        ' deeper calls get subfolders whose rows the parent loop already wrote. For "C:\" the last
        ' separator is at 3, so FolderName takes zero characters.
        If Microsoft.VisualBasic.Len(RootDrivePath) = 3 Then
            iCount = iCount + 1
            CurDir = RootDrivePath
            sbText(CurDir)
            FullPath = CurDir
            CurDrive = Microsoft.VisualBasic.Left(CurDir, 1)
            iPos = InStrRev(CurDir, Path.DirectorySeparatorChar, Microsoft.VisualBasic.Len(CurDir))
            FolderName = Microsoft.VisualBasic.Right(CurDir, Microsoft.VisualBasic.Len(CurDir) - iPos)

            SQLCmd = "INSERT INTO tblDirs (DirID, DriveLetter, FullPath, FolderName) "
            SQLCmd = SQLCmd & "Values (" & iCount & ", '" & CurDrive & "', '" & Replace(FullPath, "'", "''") & "', '" & Replace(FolderName, "'", "''") & "')"

            Try
                oCmd.CommandText = SQLCmd
                oCmd.ExecuteNonQuery()
            Catch ex As Exception
                Console.WriteLine("Coult not execute: " & SQLCmd & " (" & ex.ToString & ")")
            End Try

            If GM = GetMode.Mode_GetFiles Then
                Try
                    FileNames = Directory.GetFiles(FullPath)
                    FileEnum = FileNames.GetEnumerator

                    While FileEnum.MoveNext
                        FullPath = CStr(FileEnum.Current)
                        iPos = InStrRev(FullPath, Path.DirectorySeparatorChar)

                        FileName = Microsoft.VisualBasic.Right(FullPath, Microsoft.VisualBasic.Len(FullPath) - iPos)

                        FileName = Replace(FileName, "'", "''")
                        ' The extension is whatever follows the last dot: "readme.txt" has its dot
                        ' at 7 of 10, giving "txt"; with no dot iPos is 0 and the whole name is
                        ' stored as the extension.
                        iPos = InStrRev(FileName, ".", Microsoft.VisualBasic.Len(FileName))
                        FileExt = Microsoft.VisualBasic.Right(FileName, Microsoft.VisualBasic.Len(FileName) - iPos)

                        SQLCmd = "INSERT INTO tblFiles (DirID, Filename, FileExt) "
                        SQLCmd = SQLCmd & "Values (" & iCount & ", '" & FileName & "', '" & FileExt & "')"
                        oCmd.CommandText = SQLCmd
                        oCmd.ExecuteNonQuery()
                    End While
                Catch ex As Exception
                    Console.WriteLine("Error: " & ex.ToString)
                End Try
            End If
        End If

        ' Pumps messages only when the clock's millisecond is below 500, so roughly half of the
        ' folder visits let the status text repaint.
        If Now.Millisecond < 500 Then
            Application.DoEvents()
        End If

        ' Depth-first walk: each subfolder takes the next iCount, gets its row and file rows, then
        ' is descended into, so for C:\ with A\X and B the IDs are C:\ 1, A 2, X 3, B 4.
        While DirEnum.MoveNext
            iCount = iCount + 1
            CurDir = CStr(DirEnum.Current)
            sbText(CurDir)
            FullPath = CurDir
            CurDrive = Microsoft.VisualBasic.Left(CurDir, 1)
            iPos = InStrRev(CurDir, Path.DirectorySeparatorChar, Microsoft.VisualBasic.Len(CurDir))
            ' For "C:\Games\Doom" the last separator is at 9 of 13, so FolderName is the last 4
            ' characters, "Doom".
            FolderName = Microsoft.VisualBasic.Right(CurDir, Microsoft.VisualBasic.Len(CurDir) - iPos)

            SQLCmd = "INSERT INTO tblDirs (DirID, DriveLetter, FullPath, FolderName) "
            SQLCmd = SQLCmd & "Values (" & iCount & ", '" & CurDrive & "', '" & Replace(FullPath, "'", "''") & "', '" & Replace(FolderName, "'", "''") & "')"
            oCmd.CommandText = SQLCmd
            oCmd.ExecuteNonQuery()

            If GM = GetMode.Mode_GetFiles Then
                Try
                    FileNames = Directory.GetFiles(FullPath)
                    FileEnum = FileNames.GetEnumerator

                    While FileEnum.MoveNext
                        FullPath = CStr(FileEnum.Current)
                        iPos = InStrRev(FullPath, Path.DirectorySeparatorChar)

                        FileName = Microsoft.VisualBasic.Right(FullPath, Microsoft.VisualBasic.Len(FullPath) - iPos)

                        FileName = Replace(FileName, "'", "''")
                        iPos = InStrRev(FileName, ".", Microsoft.VisualBasic.Len(FileName))
                        FileExt = Microsoft.VisualBasic.Right(FileName, Microsoft.VisualBasic.Len(FileName) - iPos)

                        SQLCmd = "INSERT INTO tblFiles (DirID, Filename, FileExt) "
                        SQLCmd = SQLCmd & "Values (" & iCount & ", '" & FileName & "', '" & FileExt & "')"
                        Try
                            oCmd.CommandText = SQLCmd
                            oCmd.ExecuteNonQuery()
                        Catch ex As Exception
                            Console.WriteLine("SQL Error: " & ex.ToString)
                        End Try
                    End While
                Catch ex As Exception
                    Console.WriteLine("File Error: " & ex.ToString)
                End Try
            End If

            ' Checked after each folder's rows are written and before descending; this level
            ' returns 0 and each enclosing level stops at its own next check.
            If t.ThreadState = System.Threading.ThreadState.AbortRequested Or t.ThreadState = System.Threading.ThreadState.SuspendRequested Then
                GetAllDirs = 0
                sbText("Aborting...")
                Exit Function
            End If

            Try
                ' Passing False keeps the counter, connection and command from the outer call; the
                ' returned count is not used because iCount already holds it.
                GetAllDirs(GM, CurDir, False)
            Catch ex As Exception
                Console.WriteLine("Could not fetch next dir, quitting. " & Err.Description)
                Exit Function
            End Try
        End While

        GetAllDirs = iCount
    End Function


    ''' <summary>
    ''' A letter such as "c" becomes the root path "C:\" that the API expects.
    ''' </summary>
    Public Function VolumeSerial(ByVal DriveLetter As String) As Long
        Dim Drive As String, VolSerial As Long

        DriveLetter = UCase(DriveLetter)
        Drive = DriveLetter & ":\"
        Call GetVolumeSerialNumber(Drive, 0, 0, VolSerial, 0, 0, 0, 0)
        VolumeSerial = VolSerial
    End Function

    ''' <summary>
    ''' Shows the text in the first panel of the main form's status bar.
    ''' </summary>
    Sub sbText(ByVal sText As String)
        fMainForm.sbMain.Panels.Item(0).Text = sText
    End Sub

    ''' <summary>
    ''' The key is opened writable; if it is missing the call throws, the catch yields an empty
    ''' string, and the failed Close is only logged.
    ''' </summary>
    Public Function GetReg(ByVal KeyName As String) As Object

        Dim myreg As RegistryKey = Registry.LocalMachine.OpenSubKey(gRegPath, True)

        Try
            GetReg = myreg.GetValue(KeyName)
        Catch myException As System.Exception
            GetReg = ""
        End Try

        Try
            myreg.Close()
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
        End Try

    End Function

    Public Function PutReg(ByVal KeyName As String, ByVal KeyValue As Object) As Boolean
        Dim RegKey As RegistryKey

        ' CreateSubKey opens the key if it exists, otherwise creates it.
        RegKey = Registry.LocalMachine.CreateSubKey(gRegPath)
        RegKey.SetValue(KeyName, KeyValue)

        RegKey.Close()

    End Function

    ''' <summary>
    ''' The folder is quoted so a path with spaces stays one argument; /E opens the Explorer view
    ''' with the folder tree, and Shell returns without waiting.
    ''' </summary>
    Public Sub LaunchFolder(ByVal FolderName As String, ByVal LaunchMethod As LaunchMethodType)

        Select Case LaunchMethod
            Case LaunchMethodType.Method_MyComputer
                Shell("Explorer.exe """ & FolderName & """", AppWinStyle.NormalFocus, False)

            Case LaunchMethodType.Method_Explorer
                Shell("Explorer.exe /E """ & FolderName & """", AppWinStyle.NormalFocus, False)
        End Select

    End Sub

    ''' <summary>
    ''' Mnemonic "&amp;" markers are removed before drawing; the labels File, Setup and Help count
    ''' as top-level and get the control colour, other items the menu colour. Text starts 18 pixels
    ''' in, matching the indent in MeasureMenuItem.
    ''' </summary>
    Public Sub DrawMenuBackground(ByVal menu_text As String, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim font = New System.Drawing.Font(FONT_NAME, FONT_SIZE, FONT_STYLE)
        Dim htext As String = Replace(menu_text, "&", "")

        Dim bIsTopMenu As Boolean
        Dim bg_brush As Drawing.Brush

        If htext = "File" Or htext = "Setup" Or htext = "Help" Then
            bIsTopMenu = True
        Else
            bIsTopMenu = False
        End If

        If bIsTopMenu = True Then
            bg_brush = SystemBrushes.Control
        Else
            bg_brush = SystemBrushes.Menu
        End If

        ' State is a set of flags, so masking with Selected tests only that bit.
        If (e.State And DrawItemState.Selected) > 0 Then
            e.DrawBackground()
            e.Graphics.DrawString(htext, font, Brushes.AliceBlue, e.Bounds.X + 18, e.Bounds.Y)
        Else
            ' use gray background with black text
            e.Graphics.FillRectangle(bg_brush, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            e.Graphics.DrawString(htext, font, Drawing.Brushes.Black, e.Bounds.X + 18, e.Bounds.Y)
        End If
        ' The font is created per call, so it is disposed here to free its handle.
        font.Dispose()

    End Sub

    ''' <summary>
    ''' Sizes an owner-drawn menu item: MENU_WID wide, or as wide as its label with the 18 pixels of indent on each side, and MENU_HGT high.
    ''' </summary>
    Public Sub MeasureMenuItem(ByVal menu_text As String, ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        Dim font = New System.Drawing.Font(FONT_NAME, FONT_SIZE, FONT_STYLE)
        Dim TextWidth As Integer = CInt(e.Graphics.MeasureString(Replace(menu_text, "&", ""), font).Width) + 18 * 2

        ' A label measuring 30 pixels gives 30 + 36 = 66, wider than 60, so 66 is used; a 20-pixel
        ' label gives 56 and the 60 minimum applies.
        e.ItemWidth = CInt(Math.Max(MENU_WID, TextWidth))
        e.ItemHeight = CInt(MENU_HGT)
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Aborts the scan thread only if it is still running, tells the user, then End stops the
    ''' process at once without the forms closing in the usual way.
    ''' </summary>
    Public Sub QuitProgram()
        If t.IsAlive Then
            t.Abort()
            t = Nothing
            MsgBox("Scan process has been stopped.", MsgBoxStyle.Information)
        End If
        End
    End Sub

End Module
