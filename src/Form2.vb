Option Strict Off

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel
Imports System.Security.Cryptography

Public Class Form2
    ''' <summary>
    ''' Helper used for every query, parameter read and write, log line and crypt call in this form.
    ''' It is replaced with a new instance after license entry, so its log box and log file must be
    ''' set again at that point.
    ''' </summary>
    Public clsMIROLIX As New MIROLIXClass
    Dim runFLAG, DayFlag As Boolean
    ''' <summary>
    ''' An empty value means edit mode: Load builds the program list and Closing saves settings. Any
    ''' other value makes Load minimize the form, run MainExec and close.
    ''' </summary>
    Private _ExecMode As String
    Private _workerID As Integer
    Private _statusLock As New ReaderWriterLock()
    ''' <summary>
    ''' Maps a worker thread's GetHashCode to the Id of the worker it is running, with 0 meaning
    ''' idle. It is guarded by _threadListLock.
    ''' </summary>
    Private _threadList As New Hashtable
    ''' <summary>
    ''' _completeWorkerList holds every worker from creation until WorkerEnd. _activeWorkerList
    ''' holds only those between WorkerStart and WorkerEnd.
    ''' </summary>
    Private _completeWorkerList As New ArrayList
    Private _activeWorkerList As New ArrayList
    ''' <summary>
    ''' Writer lock shared by all three worker collections. ReaderWriterLock lets the owning thread
    ''' take the writer lock again, which WorkerStart and WorkerEnd rely on when they call
    ''' UpDateThreadView while holding it.
    ''' </summary>
    Private _threadListLock As New System.Threading.ReaderWriterLock
    Private _strData As New ArrayList
    Private PGID As String = "FDAT"
    ''' <summary>
    ''' Working table filled by GetDTMain with OLDNAME and TAG already decoded to plain text.
    ''' btnFolder_Shori appends unregistered files to it as FILENAME "NEW" rows.
    ''' </summary>
    Dim _dtMain As New DataTable
    ''' <summary>
    ''' Launcher programs, one row per ListBox2 entry, with PGNAME numbered from 1 (for example
    ''' "1.viewer.exe"). The rows are in the same order as ContextMenuStrip2's items, so a menu
    ''' item's leading number is its row index plus one.
    ''' </summary>
    Dim pgList As New DataTable
    ''' <summary>
    ''' Key passed to RetCrypt and MakeCrypt for OLDNAME and TAG. It is set from outside through
    ''' _PassKey and swapped by Button5 during a password change.
    ''' </summary>
    Dim passKey As String = ""
    ''' <summary>
    ''' Target path chosen by an EXE button click. It is consumed and cleared when a launcher is
    ''' picked from ContextMenuStrip2.
    ''' </summary>
    Dim execFile As String = ""

    ''' <summary>
    ''' Return code of the last WNetAddConnection2 call made in Mount.
    ''' </summary>
    Private PBU_RCODE_LNG As Long   ' 関数コール後の値 
    ' ネットワークリスト用 
    Enum ResourceScope
        ''' <summary>
        ''' Values follow the Win32 RESOURCE_* scope constants used by the MPR network functions.
        ''' </summary>
        Connected = &H1
        Globalnet = &H2
        Rememberd = &H3
        Recent = &H4
        Context = &H5
    End Enum
    Enum ResourceType
        Any = &H0
        Disk = &H1
        Print = &H2
        Reserved = &H8
    End Enum
    Enum ResourceUsage
        Connectable = &H1
        Container = &H2
        NoLocalDevice = &H4
        Sibling = &H8
        Attached = &H10
        ''' <summary>
        ''' Combines 1, 2 and 16 into 19 (&amp;H13).
        ''' </summary>
        All = (Connectable Or Container Or Attached)
    End Enum
    Enum ResourceDisplayType
        Generic = &H0
        Domain = &H1
        Server = &H2
        Share = &H3
        File = &H4
        Group = &H5
        Network = &H6
        Root = &H7
        ShareAdmin = &H8
        Directory = &H9
        Tree = &HA
        NdsContainer = &HB
    End Enum
    ''' <summary>
    ''' Field order and types mirror the Win32 NETRESOURCE structure because it is marshaled by
    ''' reference to WNetAddConnection2, so reordering fields would corrupt the call. The LPTStr
    ''' strings pair with Declare Auto so the ANSI or Unicode entry point receives matching text.
    ''' </summary>
    Structure NetResource
        Public Scope As ResourceScope
        Public Type As ResourceType
        Public DisplayType As ResourceDisplayType
        Public Usage As ResourceUsage
        <MarshalAs(UnmanagedType.LPTStr)> Public LocalName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public RemoteName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Comment As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Provider As String
    End Structure

    Public Declare Auto Function WNetOpenEnum Lib "MPR.DLL" (ByVal Scope As ResourceScope, ByVal Type As ResourceType, ByVal Usage As ResourceUsage, <MarshalAs(UnmanagedType.AsAny)> ByVal NetResource As Object, ByRef EnumHandle As IntPtr) As Integer
    Public Declare Auto Function WNetCloseEnum Lib "MPR.DLL" (ByVal EnumHandle As IntPtr) As Integer
    Public Declare Auto Function WNetEnumResource Lib "MPR.DLL" (ByVal EnumHandle As IntPtr, ByRef Count As Integer, ByVal Buffer As IntPtr, ByRef BufferSize As Integer) As Integer
    Public Declare Auto Function WNetCancelConnection2 Lib "mpr.dll" (ByVal lpName As String, ByVal dwFlags As Integer, ByVal fForce As Integer) As Integer
    ''' <summary>
    ''' Mount passes 1 as the final dwFlags argument.
    ''' </summary>
    Public Declare Auto Function WNetAddConnection2 Lib "mpr.dll" (ByRef lpNetResource As NetResource, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer

    Private _isFileCheck As Boolean = False
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
    ''' <summary>
    ''' Must be set before the form loads, because Load calls GetDTMain, which decodes the stored
    ''' names with this key.
    ''' </summary>
    Public WriteOnly Property _PassKey() As String
        Set(ByVal value As String)
            passKey = value
        End Set
    End Property
    Public Sub DT_Show()
        ' Rebinds the grid to the current _dtMain. Callers run it after any reload or scan so the
        ' grid shows the table's present contents.
        clsMIROLIX.BindKK(_dtMain, DataGridView1, True, True, True)

    End Sub
    Private _dtList As New DataTable
    Private _dtCnt As Integer

    Private _formList As Formlist

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim filePath As String = ""

        Dim colName As String
        ' Only button columns react, and RowIndex -1 (the header) is ignored. The path joins
        ' OLDNAME's folder with FILENAME, which is the name the file has on disk after
        ' registration; for example, OLDNAME C:\d\a.txt with FILENAME x1 gives C:\d\x1. A "NEW"
        ' row's file still has its real name, so OLDNAME is used as is.
        If TypeOf (DataGridView1.Columns(e.ColumnIndex)) Is DataGridViewButtonColumn AndAlso (e.RowIndex <> -1) Then
            'クリックされた位置にあるセルのオブジェクトを取得します
            filePath = Path.Combine(Path.GetDirectoryName(DataGridView1.Rows(e.RowIndex).Cells("OLDNAME").Value), DataGridView1.Rows(e.RowIndex).Cells("FILENAME").Value)
            If Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("FILENAME").Value) = "NEW" Then
                filePath = DataGridView1.Rows(e.RowIndex).Cells("OLDNAME").Value
            End If

            colName = DataGridView1.Columns(e.ColumnIndex).Name
            Select Case colName

                ' Opens Explorer on the containing folder, not on the file itself.
                Case "SEL"
                    'フォルダを開く(仮)
                    Shell("explorer " & Path.GetDirectoryName(filePath), AppWinStyle.MinimizedFocus)
                Case "DEL"

                    ' The default button is No (Button2), so pressing Enter does not delete.
                    Dim dlg As DialogResult = MessageBox.Show("削除してもよろしいですか？", _
                                                              "削除確認", _
                                                              MessageBoxButtons.YesNo, _
                                                              MessageBoxIcon.Question, _
                                                              MessageBoxDefaultButton.Button2)

                    Try
                        If dlg = DialogResult.Yes Then
                            ' A missing file is not an error; the row is still soft-deleted in the
                            ' database below. The file goes to the Recycle Bin with the shell's
                            ' own dialogs, and cancelling those dialogs raises an exception that
                            ' the Catch below shows.
                            If System.IO.File.Exists(filePath) = True Then
                                FileIO.FileSystem.DeleteFile(filePath, FileIO.UIOption.AllDialogs, FileIO.RecycleOption.SendToRecycleBin)
                            End If
                            Dim sqlQuery As String = ""
                            Dim ErrMsg As String = ""
                            ' Soft delete: DELMARK='1' hides the row from GetDTMain, which only
                            ' reads rows whose DELMARK is NULL or empty. The match is on the
                            ' stored FILENAME with quotes doubled.
                            sqlQuery = "UPDATE FILEDATA SET DELMARK='1' "
                            sqlQuery &= " WHERE FILENAME='" & Replace(Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("FILENAME").Value), "'", "''") & "'"
                            clsMIROLIX.queryData(sqlQuery, ErrMsg, Nothing)
                            ' The grid row is removed from the bound view only when the update
                            ' reported no error, which keeps the grid and the database in step.
                            If ErrMsg = "" Then
                                CType(DataGridView1.Rows(e.RowIndex).DataBoundItem, DataRowView).Delete()
                            End If
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try

                Case "EXE"
                    ' The path is kept in execFile so ContextMenuStrip2_ItemClicked can pass it to
                    ' whichever program the user picks from the menu.
                    execFile = filePath
                    DataGridView1.Columns(e.ColumnIndex).ContextMenuStrip = ContextMenuStrip2

                    ' Turns the cursor's screen position into approximate form coordinates by
                    ' subtracting the form's Left and Top, then lifts the menu 20 pixels.
                    DataGridView1.Columns(e.ColumnIndex).ContextMenuStrip.Show(Me, Control.MousePosition.X - Me.Left, Control.MousePosition.Y - Me.Top - 20)

                    ContextMenuStrip2.Focus()

            End Select


        End If

    End Sub

    Private Sub CPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CPToolStripMenuItem.Click
        Dim selNo As Integer = 0
        ' Copies the OLDNAME of the row holding the first selected cell. If no OLDNAME column is
        ' found, colNo stays 0 and the first column's value is copied.
        If DataGridView1.SelectedCells.Count = 0 Then
            Exit Sub
        Else
            selNo = DataGridView1.SelectedCells(0).RowIndex
        End If
        Dim colNo As Integer = 0

        For i As Integer = 0 To DataGridView1.ColumnCount - 1
            If DataGridView1.Columns(i).Name = "OLDNAME" Then
                colNo = i
                Exit For
            End If
        Next

        My.Computer.Clipboard.SetText(DataGridView1.Item(colNo, selNo).Value.ToString)
    End Sub

    Private Sub ContextMenuStrip2_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip2.ItemClicked

        Dim itemName As String = e.ClickedItem.Text
        Dim pgNo As Integer
        ' Menu text has the form "n.program", as built from pgList, so the part before the first
        ' dot is the 1-based row number. For example, "2.viewer.exe" gives pgNo 2 and row index 1;
        ' Option Strict Off lets the string convert to Integer implicitly.
        If itemName.Split(".").Length > 1 Then
            pgNo = itemName.Split(".").GetValue(0)
        End If
        Dim exePG As String = pgList.Rows(pgNo - 1).Item("PGPATH").ToString
        If execFile <> "" Then
            Try
                ' The target is wrapped in double quotes so a path with spaces reaches the program
                ' as a single argument.
                Shell(exePG & " """ & execFile & """", AppWinStyle.NormalFocus)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            ' Cleared so that a later menu pick without a fresh EXE click launches nothing.
            execFile = ""
        End If
        ContextMenuStrip2.Close()
    End Sub

    Private Sub GetDTMain()


        Dim sqlQuery As String = ""
        Dim errMsg As String = ""

        Dim dtTemp As DataTable
        ' Creates the FILEDATA table on first use. The count query returns one row whose value is
        ' "0" when the table is absent.
        sqlQuery = "select count(*) from sqlite_master where type='table' and name='FILEDATA';"

        dtTemp = clsMIROLIX.queryData(sqlQuery, errMsg, Nothing)
        If dtTemp.Rows(0).Item(0).ToString = "0" Then
            sqlQuery = "CREATE TABLE FILEDATA ("
            sqlQuery &= "IID INTEGER PRIMARY KEY, "
            sqlQuery &= "FILENAME NVARCHAR(512), "
            sqlQuery &= "OLDNAME NVARCHAR(512), "
            sqlQuery &= "SIZE NVARCHAR(30), "
            sqlQuery &= "TAG NVARCHAR(1024),"
            sqlQuery &= " PASS1 NVARCHAR(128),"
            sqlQuery &= " DELMARK NVARCHAR(1),"
            sqlQuery &= "INDATE NVARCHAR(32),"
            sqlQuery &= "UDATE NVARCHAR(32))"
            clsMIROLIX.queryData(sqlQuery, errMsg, Nothing)
        End If

        If errMsg <> "" Then
            clsMIROLIX.AppendText("データベース処理エラー：" & Environment.NewLine & errMsg)
        Else
            clsMIROLIX.AppendText("データベース処理OK")
        End If

        ' Ordering by IID keeps a stable row order, and only rows not soft-deleted by the DEL
        ' button are read.
        sqlQuery = "SELECT FILENAME,OLDNAME,SIZE,TAG,PASS1,INDATE,IID FROM FILEDATA"
        sqlQuery &= " WHERE (DELMARK IS NULL OR DELMARK='')"
        sqlQuery &= " ORDER BY IID"
        ' Unlicensed runs show a warning and read only the first three rows.
        If MMirolix._Authr Then
            ライセンスキー入力ToolStripMenuItem.Enabled = False
        Else
            MessageBox.Show("ライセンスキー登録まで、３ファイルまでしか利用できません。", "制限中", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            sqlQuery &= " LIMIT 3 "
        End If

        _dtMain = clsMIROLIX.queryData(sqlQuery, errMsg, Nothing)
        If errMsg <> "" Then
            clsMIROLIX.AppendText("ファイルデータベース取得エラー・・・" & errMsg)
        Else
            clsMIROLIX.AppendText("ファイルデータベース件数・・・" & _dtMain.Rows.Count)
        End If


        ' OLDNAME and TAG are stored as space-separated hex bytes, as UpdateDB writes them. For
        ' example, "A FF 3" becomes bytes 10, 255 and 3, which RetCrypt turns back into text with
        ' passKey.
        For i As Integer = 0 To _dtMain.Rows.Count - 1

            Dim OLDNAME As String = _dtMain.Rows(i).Item("OLDNAME").ToString
            Dim itemTags As String = _dtMain.Rows(i).Item("TAG").ToString
            Dim bytes As String() = OLDNAME.Split(" ")
            Dim tagBytes As String() = itemTags.Split(" ")
            Dim vals As Byte() = New Byte(bytes.Length - 1) {}
            Dim idx As Integer
            For idx = 0 To bytes.Length - 1
                vals(idx) = Convert.ToInt32(bytes(idx), 16)
            Next
            Dim valsTag As Byte() = New Byte(tagBytes.Length - 1) {}

            ' An empty TAG splits into one empty token, so the loop stops at once and valsTag
            ' keeps a single zero byte.
            For idx = 0 To tagBytes.Length - 1
                If tagBytes(idx) = "" Then
                    Exit For
                End If
                valsTag(idx) = Convert.ToInt32(tagBytes(idx), 16)
            Next
            ' Overwrites the encoded columns in place, so from here on _dtMain holds plain paths
            ' and tags.
            _dtMain.Rows(i).Item("OLDNAME") = clsMIROLIX.RetCrypt(vals, passKey, True)
            _dtMain.Rows(i).Item("TAG") = clsMIROLIX.RetCrypt(valsTag, passKey, True)
        Next
    End Sub
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        clsMIROLIX.textBoxLog = txtSqlLog
        ' One log file per day, named from the current date as yyyyMMdd under the log folder
        ' beside the executable.
        clsMIROLIX.LogFileName = Application.StartupPath & "\log\log_" & Now.ToString("yyyyMMdd") & ".txt"

        ' A failure while loading is shown in a message, but Load still goes on to the mode check
        ' below.
        Try
            ' The license flag is True only when the stored MYDATA/CHECK parameter equals the
            ' fixed text that Form2_Closing writes back. It must be set before GetDTMain, which
            ' limits the rows when it is False.
            If clsMIROLIX.GetPARAM("MYDATA", "CHECK", "").ToString = "filedataex2018" Then
                MMirolix._Authr = True
            Else
                MMirolix._Authr = False
            End If


            GetDTMain()

            DT_Show()

        Catch ex As Exception
            MessageBox.Show("データベース作成失敗ex" & Environment.NewLine & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try


            ' A non-empty _ExecMode runs the form without showing it: minimized, hidden from the
            ' taskbar, MainExec called, then closed before the program list is built.
            If _ExecMode <> "" Then '通常モード
                Me.WindowState = FormWindowState.Minimized
                Me.ShowInTaskbar = False

                _isFileCheck = False
                MainExec()
                Me.Close()
                Exit Sub
            Else '編集モード
                Me.Text = "FileDataEx_PG Ver." & Application.ProductVersion

            End If
            Dim pgCnt As Integer = 1
            Dim pgName As String

            ListBox2.Items.Clear()

            pgCnt = 1

            ' Reads PG/P1, PG/P2 and so on until the first empty value, so a gap in the numbering
            ' ends the list there. PG/PATH, if set, is appended after them.
            Do
                pgName = clsMIROLIX.GetPARAM("PG", "P" & pgCnt, "")
                If pgName = "" Then
                    Exit Do
                End If

                ListBox2.Items.Add(pgName)

                pgCnt += 1

            Loop

            If clsMIROLIX.GetPARAM("PG", "PATH", "").ToString <> "" Then
                ListBox2.Items.Add(clsMIROLIX.GetPARAM("PG", "PATH", ""))
            End If
            If clsMIROLIX.GetPARAM("MYDATA", "FOLDER", "").ToString <> "" Then
                txtFilePath.Text = clsMIROLIX.GetPARAM("MYDATA", "FOLDER", "")
            End If

            ' Rebuilds pgList and the context menu from ListBox2 in the same order, keeping the
            ' "n." prefix aligned with row n-1. btnPGLoad_Click repeats this same rebuild.
            pgList.Clear()
            If pgList.Columns.Count = 0 Then
                pgList.Columns.Add("PGNAME")
                pgList.Columns.Add("PGPATH")
            End If
            Dim pgFullName As String
            Dim pgRow As DataRow
            For i As Integer = 0 To ListBox2.Items.Count - 1
                pgFullName = ListBox2.Items(i).ToString
                pgRow = pgList.NewRow

                pgRow("PGNAME") = i + 1 & "." & System.IO.Path.GetFileName(pgFullName)
                pgRow("PGPATH") = pgFullName
                pgList.Rows.Add(pgRow)

            Next


            ContextMenuStrip2.Items.Clear()
            For i As Integer = 0 To pgList.Rows.Count - 1

                ContextMenuStrip2.Items.Add(pgList.Rows(i).Item("PGNAME").ToString)

            Next

        Catch ex As Exception
            ' Any failure while building the lists closes the form.
            Me.Close()

        End Try

    End Sub

    Private Sub Form2_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only edit mode saves. All parameters are cleared with DelPARAM("") and then rewritten,
        ' so entries removed from ListBox2 disappear and the rest are renumbered P1..Pn in their
        ' current order.
        If _ExecMode = "" Then
            clsMIROLIX.DelPARAM("")
            Dim pgName As String

            For i As Integer = 0 To ListBox2.Items.Count - 1

                pgName = ListBox2.Items(i)
                clsMIROLIX.SetPARAM("PG", "P" & i + 1, pgName, "")

            Next

            clsMIROLIX.SetPARAM("SERVER", "STRING", sqlCon.ConnectionString, "")
            clsMIROLIX.SetPARAM("MYDATA", "FOLDER", txtFilePath.Text, "")
            ' Writes the same fixed text that Load compares against, so a licensed state survives
            ' a restart.
            If _Authr = True Then clsMIROLIX.SetPARAM("MYDATA", "CHECK", "filedataex" & 2018, "")
        End If

    End Sub
    Private Sub btnFolder_Shori()

        ' Reloads _dtMain from the database first, so repeated scans do not stack duplicate "NEW"
        ' rows.
        GetDTMain()

        ' Only files directly in the folder are listed, and subfolders are not searched. A folder
        ' that does not exist throws here.
        Dim Files As String() = System.IO.Directory.GetFiles(txtFilePath.Text)
        Dim targetStr2 As String
        For Each s As String In Files
            targetStr2 = Path.GetFileName(s)
            ' Quotes are doubled for the DataTable.Select filter; for example, a'b.txt becomes
            ' a''b.txt.
            targetStr2 = targetStr2.Replace("'", "''")
            Dim fi As New System.IO.FileInfo(s)

            ' A file whose on-disk name equals a stored FILENAME is already registered. Any other
            ' file becomes a "NEW" row with its full path in OLDNAME and an empty tag, ready for
            ' UpdateDB to encrypt.
            If _dtMain.Select("FILENAME='" & targetStr2 & "'").Length > 0 Then

            Else
                Dim addRow As DataRow = _dtMain.NewRow
                addRow.Item("FILENAME") = "NEW"
                addRow.Item("OLDNAME") = s
                addRow.Item("SIZE") = fi.Length
                addRow.Item("TAG") = ""
                addRow.Item("INDATE") = fi.CreationTime
                _dtMain.Rows.Add(addRow)
            End If

        Next
        DT_Show()
    End Sub

    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder.Click

        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            'チェックするフォルダを取得
            Dim targetFolder As String = FolderBrowserDialog1.SelectedPath


            txtFilePath.Text = targetFolder
            btnFolder_Shori()

        End If
    End Sub

    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then


            'チェックするフォルダを取得
            Dim targetFile As String = OpenFileDialog1.FileName

            txtFilePath.Text = targetFile
        End If

    End Sub

    Private Sub Mount(ByVal deleteFile As String, ByVal UserName As String, ByVal Passwd As String)
        Dim udtNetRes As New NetResource

        ' **************************************************************** 
        ' * ネットワーク接続構造体への値の設定 
        ' **************************************************************** 
        With udtNetRes
            ' Describes a remote resource with no local drive letter, so the connection is made to
            ' RemoteName, the path passed in, using the supplied credentials.
            .Scope = ResourceScope.Globalnet
            .Usage = ResourceUsage.All
            .DisplayType = ResourceDisplayType.Share
            .Type = ResourceType.Any
            .Provider = ""
            .LocalName = ""
            .Comment = ""
            .RemoteName = deleteFile
        End With

        '* 関数コール後の値を取得

        PBU_RCODE_LNG = WNetAddConnection2( _
                                udtNetRes, _
                                Passwd, _
                                UserName, _
                                1)

    End Sub
    ''' <summary>
    ''' strData has the form "path,user,password". Fewer than three comma parts, a path shorter than
    ''' two characters, or any failure while mounting or deleting is swallowed by the empty Catch.
    ''' </summary>
    Public Sub MainThread1(ByVal strData As String)
        Try
            Dim targetOldName As String = ""
            Dim UserName As String = ""
            Dim Passwd As String = ""
            targetOldName = strData.Split(",").GetValue(0)
            UserName = strData.Split(",").GetValue(1)
            Passwd = strData.Split(",").GetValue(2)

            ' UNC paths are connected with the given credentials before the existence checks,
            ' which could otherwise fail on a share the process has not authenticated to.
            If targetOldName.Substring(0, 2) = "\\" Then
                Mount(targetOldName, UserName, Passwd)
            End If
            ' The path may name a file or a directory; a directory is removed together with all
            ' its contents.
            If My.Computer.FileSystem.FileExists(targetOldName) = True Then
                My.Computer.FileSystem.DeleteFile(targetOldName)
            End If
            If My.Computer.FileSystem.DirectoryExists(targetOldName) = True Then

                My.Computer.FileSystem.DeleteDirectory(targetOldName, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Creates a worker and registers it under the lock, then runs it synchronously via Go on the
    ''' calling thread. WorkerStart and WorkerEnd are the callbacks that track it.
    ''' </summary>
    Public Sub ExecThread(ByVal strData As String)

        Dim workerObject As New ThreadClass()

        ' Every worker gets the current _workerID as its Id and a SleepPeriod of 300.
        workerObject.Id = _workerID
        ' 操作が行われるインターバル (秒)
        workerObject.SleepPeriod = 300 ' シミュレーション
        workerObject.Owner = Me
        ' デリゲート変数を設定
        workerObject.OnWorkerStart = New ThreadClass.WorkerStart(AddressOf Me.WorkerStart)
        workerObject.OnWorkerEnd = New ThreadClass.WorkerEnd(AddressOf Me.WorkerEnd)
        workerObject.strData = strData

        ' 処理スレッドの all-workes コレクションに登録
        _threadListLock.AcquireWriterLock(Timeout.Infinite)
        Me._completeWorkerList.Add(workerObject)
        _threadListLock.ReleaseWriterLock()

        ' このスレッド上で workeObject を実行 
        workerObject.Go()

    End Sub
    Public Sub WorkerStart(ByVal workerObject As ThreadClass, ByVal workerThread As System.Threading.Thread)
        ' Holds the writer lock across the map update, the list add and the view refresh, so other
        ' workers see them as one step.
        _threadListLock.AcquireWriterLock(Timeout.Infinite)

        ' Hashtable.Add throws on a duplicate key when a thread's hash is seen again, so the Catch
        ' overwrites the existing entry instead.
        Try
            ' all-worker を処理している現在のスレッドを _treadList に追加
            ' 追加されたスレッドが all-worker コレクションのどのオブジェクトを処理しているか

            _threadList.Add(workerThread.GetHashCode(), workerObject.Id)
        Catch exp As Exception
            _threadList(workerThread.GetHashCode()) = workerObject.Id
        End Try
        ' worker コレクションに追加
        _activeWorkerList.Add(workerObject)

        Me.UpDateThreadView()
        _threadListLock.ReleaseWriterLock()
    End Sub
    ''' <summary>
    ''' The thread's entry is set to 0 rather than removed, so the thread stays listed as idle. The
    ''' worker is removed from both lists.
    ''' </summary>
    Public Sub WorkerEnd(ByVal workerObject As ThreadClass, ByVal workerThread As System.Threading.Thread)
        _threadListLock.AcquireWriterLock(Timeout.Infinite)

        ' _threadList から未使用の スレッドを削除
        _threadList(workerThread.GetHashCode()) = 0

        ' all-workers から処理済みのワーカーを削除
        Me._completeWorkerList.Remove(workerObject)

        ' Active-Workers から処理済みのワーカーを削除
        Me._activeWorkerList.Remove(workerObject)

        Me.UpDateThreadView()

        _threadListLock.ReleaseWriterLock()

    End Sub
    ''' <summary>
    ''' Builds one line per thread in _threadList: "idle" when the mapped Id is 0, otherwise the
    ''' worker Id. It takes the writer lock again, which works because ReaderWriterLock writer locks
    ''' are reentrant for the owning thread.
    ''' </summary>
    Public Sub UpDateThreadView()
        _threadListLock.AcquireWriterLock(Timeout.Infinite)
        ' 処理キュー変数を設定
        Dim thread As System.Object
        For Each thread In _threadList.Keys

            Dim threadDisplayString As String
            threadDisplayString = "ｽﾚｯﾄﾞ" & thread.ToString()

            If CInt(_threadList(thread)) <> 0 Then
                threadDisplayString = threadDisplayString & _
                   "はワーカー " & _
                   _threadList(thread).ToString() & "を処理中"
            Else
                threadDisplayString &= "はアイドル状態"
            End If

        Next
        _threadListLock.ReleaseWriterLock()
    End Sub


    Private Function MainExec() As Boolean


    End Function

    ''' <summary>
    ''' Same as ExecThread, except that the worker's data is prefixed with "###".
    ''' </summary>
    Public Sub ExecThread2(ByVal strData As String)

        Dim workerObject As New ThreadClass()

        workerObject.Id = _workerID
        ' 操作が行われるインターバル (秒)
        workerObject.SleepPeriod = 300 ' シミュレーション
        workerObject.Owner = Me
        ' デリゲート変数を設定
        workerObject.OnWorkerStart = New ThreadClass.WorkerStart(AddressOf Me.WorkerStart)
        workerObject.OnWorkerEnd = New ThreadClass.WorkerEnd(AddressOf Me.WorkerEnd)
        workerObject.strData = "###" & strData

        ' 処理スレッドの all-workes コレクションに登録
        _threadListLock.AcquireWriterLock(Timeout.Infinite)
        Me._completeWorkerList.Add(workerObject)
        _threadListLock.ReleaseWriterLock()

        ' このスレッド上で workeObject を実行 
        workerObject.Go()

    End Sub

    ''' <summary>
    ''' Parses the same "path,user,password" string as MainThread1 and mounts UNC paths the same
    ''' way. It then enumerates the files of the path when it is a directory; all errors are
    ''' swallowed.
    ''' </summary>
    Public Sub MainThreadFileCheck(ByVal strData As String)
        Try

            Dim targetOldName As String = ""
            Dim UserName As String = ""
            Dim Passwd As String = ""
            targetOldName = strData.Split(",").GetValue(0)
            UserName = strData.Split(",").GetValue(1)
            Passwd = strData.Split(",").GetValue(2)

            If targetOldName.Substring(0, 2) = "\\" Then
                Mount(targetOldName, UserName, Passwd)
            End If
            If My.Computer.FileSystem.DirectoryExists(targetOldName) = True Then

                For Each sFileDirectory As String In My.Computer.FileSystem.GetFiles(targetOldName)

                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds a chosen executable to ListBox2. It then rebuilds pgList and the context menu, even
    ''' when the dialog was cancelled.
    ''' </summary>
    Private Sub btnPGLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPGLoad.Click
        With OpenFileDialog1
            .Filter = "exeファイル|*.exe|すべてのファイル|*.*"
            .Title = "ファイルを確認するときに起動するプログラムを選択してください。"
            .FileName = ""

            Dim checkFile As String
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                checkFile = OpenFileDialog1.FileName
                ListBox2.Items.Add(checkFile)
            Else
            End If


        End With

        pgList.Clear()
        If pgList.Columns.Count = 0 Then
            pgList.Columns.Add("PGNAME")
            pgList.Columns.Add("PGPATH")
        End If
        Dim pgFullName As String
        Dim pgRow As DataRow
        For i As Integer = 0 To ListBox2.Items.Count - 1
            pgFullName = ListBox2.Items(i).ToString
            pgRow = pgList.NewRow

            pgRow("PGNAME") = i + 1 & "." & System.IO.Path.GetFileName(pgFullName)
            pgRow("PGPATH") = pgFullName
            pgList.Rows.Add(pgRow)

        Next


        ContextMenuStrip2.Items.Clear()
        For i As Integer = 0 To pgList.Rows.Count - 1

            ContextMenuStrip2.Items.Add(pgList.Rows(i).Item("PGNAME").ToString)

        Next

    End Sub


    Private Sub ListBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox2.KeyDown


        ' Delete removes the selected program. pgList and the menu are not rebuilt here, so they
        ' keep the old entries until the next rebuild, while Closing saves the new ListBox2
        ' contents.
        If e.KeyCode = Keys.Delete And ListBox2.SelectedIndex > -1 Then
            ListBox2.Items.RemoveAt(ListBox2.SelectedIndex)

        End If
    End Sub

    Private Sub txtChecKFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            clsMIROLIX.NextFocus(Me, sender)
        End If
    End Sub

    Private Sub txtChecKFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Writes the grid's rows to FILEDATA. With isPassChg False, only new files and changed tags
    ''' are written; with True, every processed row is rewritten, including OLDNAME re-encrypted
    ''' with the current passKey.
    ''' </summary>
    Private Sub UpdateDB(ByVal isPassChg As Boolean)

        Dim sqlQuery As String = ""
        Dim errMsg As String = ""

        Dim dtTemp As DataTable
        ' Works on the grid's DataSource, which must be a DataTable with the FILEDATA columns.
        dtTemp = DataGridView1.DataSource

        Me.ProgressBar1.Maximum = dtTemp.Rows.Count
        For i As Integer = 0 To dtTemp.Rows.Count - 1
            ' Unlicensed runs stop after rows 0, 1 and 2.
            If _Authr = False AndAlso i = 3 Then Exit For
            ' The progress bar is refreshed every tenth row: i=0 sets 1 and i=10 sets 11, so with
            ' 25 rows the bar ends at 21.
            If i Mod 10 = 0 Then
                Me.ProgressBar1.Value = i + 1
                Me.Refresh()
            End If

            Dim NEWName As String = ""
            Dim md5Name As String = ""
            Dim OLDName As String = ""
            NEWName = dtTemp.Rows(i).Item("FILENAME").ToString
            OLDName = dtTemp.Rows(i).Item("OLDNAME").ToString

            '既に登録済みのタグデータを取得

            Dim newTag As String = ""
            Dim quotedOldName As String = ""
            quotedOldName = OLDName.Replace("'", "''")
            Dim dtQ As DataRow()

            ' Looks up the row in _dtMain by its plain OLDNAME. newTag is filled only when the
            ' stored tag differs from the grid's, so an unchanged tag leaves it empty.
            dtQ = _dtMain.Select("OLDNAME='" & quotedOldName & "'")
            If dtQ.Length > 0 Then
                If dtQ(0).Item("TAG") <> dtTemp.Rows(i).Item("TAG").ToString Then
                    newTag = dtTemp.Rows(i).Item("TAG").ToString
                End If
            End If

            ' Registered rows are skipped when their tag is unchanged, unless this is a password
            ' change; in that case the tag is always rewritten and the existing FILENAME kept.
            If NEWName <> "NEW" Then
                If isPassChg Then
                    newTag = dtTemp.Rows(i).Item("TAG").ToString
                Else
                    If dtQ.Length = 0 OrElse dtQ(0).Item("TAG") = dtTemp.Rows(i).Item("TAG").ToString Then
                        Continue For
                    End If
                End If
                md5Name = NEWName
            Else
                ' New files get a name from EncryptString of the base name, optionally keeping the
                ' extension. If that name already exists in the table, "_" is appended to the
                ' input and the name is generated again (report, report_, report__ and so on)
                ' until it is unique.
                Dim inputKey As String = ""
                inputKey = System.IO.Path.GetFileNameWithoutExtension(OLDName)

                Dim nameFilter As String = ""
                Do
                    md5Name = clsMIROLIX.EncryptString(inputKey)
                    If CheckBox1.Checked Then md5Name &= IO.Path.GetExtension(OLDName)
                    nameFilter = "FILENAME='" & md5Name & "'"
                    If dtTemp.Select(nameFilter).Length = 0 Then
                        Exit Do
                    End If
                    inputKey &= "_"
                Loop
                ' The generated name is written back to the row, so later rows in the same run see
                ' it in the uniqueness check.
                dtTemp.Rows(i).Item("FILENAME") = md5Name

            End If


            ' Both values become space-separated uppercase hex without leading zeros; for example,
            ' bytes 10 and 255 become "A FF", the form that GetDTMain parses back.
            Dim tagRet As Byte()
            tagRet = clsMIROLIX.MakeCrypt(newTag, passKey, True)
            '16進に変換
            Dim tagTemp As String = ""
            For i2 As Integer = 0 To tagRet.Length - 1
                tagTemp &= Hex(tagRet(i2)) & " "
            Next


            Dim result As Byte()
            result = clsMIROLIX.MakeCrypt(OLDName, passKey, True)
            '16進に変換
            Dim sumTemp As String = ""
            For i2 As Integer = 0 To result.Length - 1
                sumTemp &= Hex(result(i2)) & " "
            Next
            ' An empty newTag stores an empty TAG rather than the encrypted form of an empty
            ' string.
            If newTag <> "" Then
                tagTemp = tagTemp.TrimEnd
            Else
                tagTemp = ""
            End If

            sumTemp = sumTemp.TrimEnd

            ' Existence is checked by IID. "NEW" rows have no IID, so WHERE IID='' finds nothing
            ' and those rows are inserted.
            sqlQuery = "SELECT * FROM FILEDATA"
            sqlQuery &= " WHERE IID='" & dtTemp.Rows(i).Item("IID").ToString & "'"


            Dim dtHantei As DataTable
            dtHantei = clsMIROLIX.queryData(sqlQuery, errMsg, Nothing)
            If dtHantei.Rows.Count > 0 Then '更新処理の場合
                sqlQuery = "UPDATE FILEDATA SET TAG='" & tagTemp & "'"
                ' Registered rows write FILENAME back as md5Name, which is the name they already
                ' carry.
                If NEWName <> "NEW" Then
                    sqlQuery &= " , FILENAME='" & Replace(md5Name, "'", "''") & "' "
                End If

                If isPassChg Then
                    sqlQuery &= " , OLDNAME='" & sumTemp & "' "
                End If
                sqlQuery &= " WHERE IID='" & dtTemp.Rows(i).Item("IID").ToString & "'"


            Else
                '新規追加の場合 '登録処理
                sqlQuery = "INSERT INTO FILEDATA ("
                sqlQuery &= "OLDNAME,FILENAME,SIZE,INDATE,TAG) VALUES ("
                sqlQuery &= "'" & sumTemp & "',"
                sqlQuery &= "'" & Replace(md5Name, "'", "''") & "',"
                sqlQuery &= "'" & dtTemp.Rows(i).Item("SIZE").ToString & "',"
                sqlQuery &= "'" & dtTemp.Rows(i).Item("INDATE").ToString & "',"
                sqlQuery &= "'" & tagTemp & "')"

            End If
            clsMIROLIX.queryData(sqlQuery, errMsg, Nothing)
            ' The file is renamed only after the database write reported no error, so a failed
            ' write leaves the file under its original name.
            If errMsg = "" Then


                '登録が完了したら、ファイル名変更

                Try
                    If NEWName = "NEW" Then
                        Dim NewFileName As String = ""

                        ' The new name stays in the same folder. A rename failure is shown in a
                        ' message and the loop carries on with the next row.
                        NewFileName = IO.Path.GetDirectoryName(OLDName) & "\" & md5Name
                        System.IO.File.Move(OLDName, NewFileName)
                        System.IO.File.Delete(OLDName)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try

            End If
        Next


    End Sub
    ''' <summary>
    ''' Warns unlicensed users and asks for confirmation, then runs the encryption and tag update
    ''' followed by a rescan.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If _Authr = False Then
            MessageBox.Show("ライセンスキー登録まで、３ファイルまでしか利用できません。３ファイル以上は処理しません。", "制限中", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If
        If MessageBox.Show("ファイル名の暗号化およびタグの登録を行います。" & Environment.NewLine & "すでに暗号化済みの場合はタグの更新のみ実行されます。よろしいですか？", "実行確認", System.Windows.Forms.MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then

            UpdateDB(False)
            ' The rescan reloads _dtMain, so renamed files now match their stored FILENAME instead
            ' of appearing as "NEW".
            btnFolder_Shori()

        End If

    End Sub

    Private Sub Form2_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    Private Sub txtFilePath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilePath.TextChanged

    End Sub

    Private Sub txtFilePath_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilePath.KeyDown
        ' Pressing Enter rescans the typed folder.
        If e.KeyCode = Keys.Enter AndAlso txtFilePath.Text <> "" Then
            btnFolder_Shori()
        End If

    End Sub

    ''' <summary>
    ''' Reverses registration for every grid row: the encrypted file is renamed back to OLDNAME. The
    ''' row is deleted only when that move succeeded, because an exception skips the DELETE.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sqlQuery As String = ""
        Dim errMsg As String = ""
        If MessageBox.Show("ファイル登録解除を行います。" & Environment.NewLine & "データベースを初期化します。よろしいですか？", "実行確認", System.Windows.Forms.MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
        Else
            Exit Sub
        End If

        Dim dtTemp As DataTable
        dtTemp = DataGridView1.DataSource

        For i As Integer = 0 To dtTemp.Rows.Count - 1

            Dim NEWName As String = ""
            Dim OLDName As String = ""
            NEWName = dtTemp.Rows(i).Item("FILENAME").ToString
            OLDName = dtTemp.Rows(i).Item("OLDNAME").ToString


            sqlQuery = "DELETE FROM FILEDATA"
            sqlQuery &= " WHERE IID='" & dtTemp.Rows(i).Item("IID").ToString & "'"

            'ファイル名をもとに戻せたら、登録を解除する

            Try
                ' The on-disk name is OLDNAME's folder plus FILENAME, mirroring the rename done in
                ' UpdateDB.
                System.IO.File.Move(IO.Path.GetDirectoryName(OLDName) & "\" & NEWName, OLDName)
                clsMIROLIX.queryData(sqlQuery, errMsg, Nothing)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        Next
        ' After the rescan, restored files show as "NEW" again.
        btnFolder_Shori()


    End Sub

    ''' <summary>
    ''' Filters _dtMain in memory; an empty search box shows every row.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        '画面が更新された場合に、登録されているデータから絞り込み処理(SQLの記述)
        Dim sqlQuery As String = ""

        If txtTag.Text = "" Then
            clsMIROLIX.BindKK(_dtMain, DataGridView1, True, True, True)
            Return
        End If

        ' Words are split on spaces and empty tokens are skipped; RadioButton1 selects AND,
        ' otherwise OR is used. For example, "tax 2018" with AND gives TAG LIKE '%#tax%' AND TAG
        ' LIKE '%#2018%', so a tag only matches words written with a leading #.
        Dim words As String() = txtTag.Text.Split(" ")

        For i As Integer = 0 To words.Length - 1

            If words(i) <> "" Then
                If sqlQuery <> "" Then
                    If RadioButton1.Checked Then
                        sqlQuery &= " AND "
                    Else
                        sqlQuery &= " OR "
                    End If
                End If
                sqlQuery &= " TAG LIKE '%#" & words(i).Trim.Replace("'", "''") & "%'"
            End If
        Next
        Dim dt As DataTable
        ' Clone copies the schema only. The matching rows are imported, so the grid gets a
        ' separate table and _dtMain stays unfiltered.
        dt = _dtMain.Clone
        Dim sRows As DataRow()
        sRows = _dtMain.Select(sqlQuery)
        For i As Integer = 0 To sRows.Length - 1
            dt.ImportRow(sRows(i))
        Next
        clsMIROLIX.BindKK(dt, DataGridView1, True, True, True)

    End Sub

    ''' <summary>
    ''' Reloads from the database, discarding unsaved "NEW" rows and any active filter.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        GetDTMain()
        DT_Show()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim sqlQuery As String = ""
        Dim errMsg As String = ""
        If txtNewPass.Text = "" Then
            MessageBox.Show("パスワードを入力してください。", "入力確認", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If


        Dim newKey As String
        ' newKey is the MD5 text of the new password and becomes the crypt key. PASSBK stores the
        ' password itself, encrypted with a fixed key and written as hex.
        Using md5Hash As MD5 = MD5.Create()
            newKey = clsMIROLIX.GetMd5Hash(md5Hash, txtNewPass.Text)

        End Using
        Dim result As Byte()
        result = clsMIROLIX.MakeCrypt(txtNewPass.Text, "0000", True)
        '16進に変換
        Dim sumTemp As String = ""
        For i As Integer = 0 To result.Length - 1
            sumTemp &= Hex(result(i)) & " "
        Next
        sumTemp = sumTemp.TrimEnd
        Dim oldKey As String = passKey
        ' The PASS update runs in a transaction that is committed only after UpdateDB has
        ' re-encrypted the rows.
        Dim trans As SQLite.SQLiteTransaction = sqlCon.BeginTransaction()
        sqlQuery = "UPDATE PASS SET PASS='" & newKey & "' ,PASSBK='" & sumTemp & "'"
        clsMIROLIX.queryData(sqlQuery, errMsg, trans)
        If errMsg = "" Then
            Try
                ' passKey must switch before UpdateDB(True), because MakeCrypt uses it there to
                ' re-encode OLDNAME and TAG. On failure it is restored to oldKey.
                passKey = newKey
                DT_Show()
                UpdateDB(True)
                trans.Commit()

                MessageBox.Show("変更しました。")
                btnFolder_Shori()
            Catch ex As Exception
                ' After Commit, a transaction's Connection is Nothing, so an error raised later
                ' (in btnFolder_Shori) skips the rollback and the message.
                If trans.Connection IsNot Nothing Then
                    trans.Rollback()
                    passKey = oldKey
                    MessageBox.Show("エラー発生です！　パスワードを変更を取り消します。")
                End If
            End Try
        Else
            ' A failed PASS update is rolled back and leaves passKey unchanged.
            trans.Rollback()
        End If


    End Sub

    ''' <summary>
    ''' Shows Form3 modally, then builds a fresh helper and reattaches the log box and daily log
    ''' file before rereading the license parameter. When licensed, the table is reloaded without
    ''' the three-row limit and this menu item is disabled.
    ''' </summary>
    Private Sub ライセンスキー入力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ライセンスキー入力ToolStripMenuItem.Click
        Dim frm As New Form3
        frm.ShowDialog()
        frm.Dispose()
        clsMIROLIX = New MIROLIXClass
        clsMIROLIX.textBoxLog = txtSqlLog
        clsMIROLIX.LogFileName = Application.StartupPath & "\log\log_" & Now.ToString("yyyyMMdd") & ".txt"

        If clsMIROLIX.GetPARAM("MYDATA", "CHECK", "").ToString = "filedataex2018" Then
            MMirolix._Authr = True


            GetDTMain()

            DT_Show()
            ライセンスキー入力ToolStripMenuItem.Enabled = False
        Else
            MMirolix._Authr = False
        End If
    End Sub

End Class
