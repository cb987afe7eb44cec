Imports System.IO

''' <summary>One test a feature of the program, through the forms as the program builds them.</summary>
Public Class FeatureTests
    ''' <summary>
    ''' This notice is shown when no licence key is registered, and the handlers then work on at
    ''' most three files.
    ''' </summary>
    Private Const Restricted As String = "ライセンスキー登録まで、３ファイルまでしか利用できません。"

    ''' <summary>
    ''' The first login on a fresh database stores the MD5 hex of the password in PASS and hands the
    ''' same key to Form2. The dialog callback reads that key from Form2's passKey field while Form2
    ''' is shown modally.
    ''' </summary>
    <Fact>
    Public Sub FirstLoginRegistersThePasswordAndOpensForm2WithItsKey()
        Reset()
        Dim handedKey As String = Nothing
        Dim login As New Form1
        login.Show()
        login.txtPass.Text = "pw1"
        ' Returning True marks the Form2 dialog as handled, and the helper closes it. ShowDialog
        ' then returns, and btnOK_Click can go on to close Form1.
        OnDialog = Function(d)
                       If Not d.Text.StartsWith("FileDataEx_PG") Then Return False
                       handedKey = CStr(Field(d, "passKey"))
                       Return True
                   End Function
        login.btnOK.PerformClick()

        Assert.Equal(Key("pw1"), handedKey)
        Dim pass = Sql("SELECT PASS, PASSBK FROM PASS")
        Assert.Equal(1, pass.Rows.Count)
        Assert.Equal(Key("pw1"), pass.Rows(0)("PASS"))
        ' PASSBK reads back as the typed password when "0000" is used as the key.
        Assert.Equal("pw1", Plain(pass.Rows(0)("PASSBK"), "0000"))
        Assert.True(login.IsDisposed)
    End Sub

    ''' <summary>
    ''' Form2's load reads FILEDATA and decrypts OLDNAME and TAG with the pass key for the grid. It
    ''' takes the program list and the folder from Settei.xml.
    ''' </summary>
    <Fact>
    Public Sub LoadCreatesFiledataAndShowsRecordsProgramsAndFolder()
        Reset("<PG><P1>/usr/bin/viewer</P1></PG><MYDATA><FOLDER>/srv/files</FOLDER></MYDATA>")
        Dim f = OpenForm2("pw")
        ' On a new database the table starts empty, so the log shows a count of 0. With no licence
        ' registered, the three-file notice is shown as well.
        Assert.Contains("データベース処理OK", f.txtSqlLog.Text)
        Assert.Contains("ファイルデータベース件数・・・0", f.txtSqlLog.Text)
        Assert.Contains(Restricted, Messages)
        f.Close()
        ' The row is written straight into the database. OLDNAME and TAG are encrypted under the
        ' key of "pw", as the program stores them, while FILENAME and SIZE stay plain.
        Sql("INSERT INTO FILEDATA (FILENAME, OLDNAME, SIZE, TAG, INDATE) VALUES ('f1', @p0, '5', @p1, '2026/12/01')",
            Enc("/srv/files/本.txt", Key("pw")), Enc("#red", Key("pw")))

        f = OpenForm2("pw")
        Assert.Contains("ファイルデータベース件数・・・1", f.txtSqlLog.Text)
        Assert.Equal("/srv/files/本.txt", Grid(f.DataGridView1).Rows(0)("OLDNAME"))
        Assert.Equal("#red", Grid(f.DataGridView1).Rows(0)("TAG"))
        Assert.Equal({"/usr/bin/viewer"}, f.ListBox2.Items.Cast(Of String)())
        ' Each program gets a menu item named by its position and its file name, so
        ' /usr/bin/viewer as the first entry becomes "1.viewer".
        Assert.Equal("1.viewer", f.ContextMenuStrip2.Items(0).Text)
        Assert.Equal("/srv/files", f.txtFilePath.Text)
        f.Close()
    End Sub

    ''' <summary>
    ''' Enter in the folder box lists each file of the folder that has no FILEDATA row. Such a row
    ''' gets FILENAME "NEW", its full path as OLDNAME, its byte length as SIZE (the three bytes
    ''' "abc" give "3") and its creation time as INDATE.
    ''' </summary>
    <Fact>
    Public Sub EnterInTheFolderBoxListsUnregisteredFilesAsNew()
        Reset()
        Dim file = NewFile("a b.txt", "abc")
        Dim f = OpenForm2("pw")
        f.txtFilePath.Text = Data
        Press(f.txtFilePath, Keys.Enter)

        Dim row = Grid(f.DataGridView1).Rows(0)
        Assert.Equal("NEW", row("FILENAME"))
        Assert.Equal(file, row("OLDNAME"))
        Assert.Equal("3", row("SIZE"))
        Assert.Equal(New FileInfo(file).CreationTime.ToString, row("INDATE"))
        f.Close()
    End Sub

    ''' <summary>
    ''' Button2 renames each new file to a stored name made of 32 lowercase hex digits, here keeping
    ''' ".txt" with CheckBox1 checked. It records the original path and the tag, both encrypted
    ''' under the pass key.
    ''' </summary>
    <Fact>
    Public Sub EncryptRenamesNewFilesStoresThemEncryptedAndUpdatesTags()
        Reset()
        Dim file = NewFile("a b.txt")
        Dim f = OpenForm2("pw")
        f.CheckBox1.Checked = True
        Register(f, "a b.txt", "#red")

        Dim row = Sql("SELECT FILENAME, OLDNAME, TAG FROM FILEDATA").Rows(0)
        Assert.Matches("^[0-9a-f]{32}\.txt$", row("FILENAME").ToString)
        Assert.True(IO.File.Exists(Path.Combine(Data, row("FILENAME").ToString)))
        Assert.False(IO.File.Exists(file))
        Assert.Equal(file, Plain(row("OLDNAME"), Key("pw")))
        Assert.Equal("#red", Plain(row("TAG"), Key("pw")))

        ' Changing a tag in the grid and pressing Button2 again rewrites the stored tag. An empty
        ' tag is stored as empty text, not as ciphertext.
        Grid(f.DataGridView1).Rows(0)("TAG") = "#blue"
        f.Button2.PerformClick()
        Assert.Equal("#blue", Plain(Sql("SELECT TAG FROM FILEDATA").Rows(0)("TAG"), Key("pw")))
        Grid(f.DataGridView1).Rows(0)("TAG") = ""
        f.Button2.PerformClick()
        Assert.Equal("", Sql("SELECT TAG FROM FILEDATA").Rows(0)("TAG"))

        ' the same name again, and two names that give the same MD5 name without the extension
        NewFile("a b.txt") : NewFile("a b.log")
        ' Three files have been registered in all: one "a b.txt" earlier, then "a b.txt" and "a
        ' b.log". Each must still get its own stored name and its own stored file.
        f.CheckBox1.Checked = False
        Register(f)
        Assert.Equal(3, Sql("SELECT DISTINCT FILENAME FROM FILEDATA").Rows.Count)
        Assert.Equal(3, Directory.GetFiles(Data).Count(Function(p) Not Path.GetFileName(p).StartsWith("a b")))
        f.Close()
    End Sub

    ''' <summary>
    ''' Button1 moves each stored file back to its original path and deletes the rows of the files
    ''' it restored. A row whose stored file has gone is kept.
    ''' </summary>
    <Fact>
    Public Sub RestoreGivesTheNamesBackAndDropsOnlyTheRowsOfRestoredFiles()
        Reset()
        Dim file = NewFile("a.txt")
        Dim gone = NewFile("b.txt")
        Dim f = OpenForm2("pw")
        Register(f)
        Assert.False(IO.File.Exists(file))
        ' The stored copy of b.txt is removed first, so only a.txt can be restored.
        IO.File.Delete(Path.Combine(Data, Grid(f.DataGridView1).Select("OLDNAME='" & gone & "'")(0)("FILENAME").ToString))

        f.Button1.PerformClick()
        Assert.True(IO.File.Exists(file))
        Assert.Equal(gone, Plain(Sql("SELECT OLDNAME FROM FILEDATA").Rows.Cast(Of DataRow)().Single()("OLDNAME"), Key("pw")))
        f.Close()
    End Sub

    ''' <summary>
    ''' Tags are matched by words typed without "#". RadioButton1 keeps rows that have every word
    ''' and RadioButton2 keeps rows that have any of them, so "red big" gives 1.txt alone, then
    ''' 1.txt and 2.txt.
    ''' </summary>
    <Fact>
    Public Sub TagFilterKeepsRowsWithAllOrAnyOfTheWords()
        Reset()
        NewFile("1.txt") : NewFile("2.txt") : NewFile("3.txt")
        Dim f = OpenForm2("pw")
        Register(f, "1.txt", "#red #big", "2.txt", "#red", "3.txt", "#blue")
        Dim shown = Function() Grid(f.DataGridView1).Rows.Cast(Of DataRow)().Select(Function(r) Path.GetFileName(r("OLDNAME").ToString)).OrderBy(Function(n) n).ToArray()

        f.txtTag.Text = "red big"
        f.RadioButton1.Checked = True
        f.Button3.PerformClick()
        Assert.Equal({"1.txt"}, shown())
        f.RadioButton2.Checked = True
        f.Button3.PerformClick()
        Assert.Equal({"1.txt", "2.txt"}, shown())
        ' Scrolling the grid to its right end runs the scroll handler before the next filter. An
        ' empty filter must still show every row afterwards.
        Dim bar = f.DataGridView1.Controls.OfType(Of HScrollBar)().First()
        bar.Value = bar.Maximum - bar.LargeChange
        Raise(bar, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, bar.Value))
        f.txtTag.Text = ""
        f.Button3.PerformClick()
        Assert.Equal({"1.txt", "2.txt", "3.txt"}, shown())
        f.Close()
    End Sub

    ''' <summary>
    ''' Button4 fills the grid from FILEDATA again, so a row inserted outside the form appears,
    ''' decrypted.
    ''' </summary>
    <Fact>
    Public Sub ReloadReadsTheGridAgainFromTheDatabase()
        Reset()
        Dim f = OpenForm2("pw")
        Assert.Equal(0, Grid(f.DataGridView1).Rows.Count)
        Sql("INSERT INTO FILEDATA (FILENAME, OLDNAME, SIZE, TAG) VALUES ('f1', @p0, '1', '')", Enc("/srv/x.txt", Key("pw")))

        f.Button4.PerformClick()
        Assert.Equal("/srv/x.txt", Grid(f.DataGridView1).Rows(0)("OLDNAME"))
        f.Close()
    End Sub

    ''' <summary>
    ''' Button5 refuses an empty new password. Given a new one, it stores the new key in PASS and
    ''' re-encrypts every record, including records that the tag filter has hidden from the grid.
    ''' </summary>
    <Fact>
    Public Sub PasswordChangeUpdatesPassAndReencryptsTheRecords()
        Reset()
        Login("old")
        Dim file = NewFile("a.txt")
        Dim other = NewFile("b.txt")
        Dim f = OpenForm2("old")
        Register(f, "a.txt", "#red", "b.txt", "#blue")

        f.txtNewPass.Text = ""
        f.Button5.PerformClick()
        Assert.Contains("パスワードを入力してください。", Messages)
        ' Filtering by "red" leaves only a.txt in the grid, yet b.txt must still come out readable
        ' under the new key.
        f.txtTag.Text = "red"
        f.Button3.PerformClick()
        f.txtFilePath.Text = ""
        f.txtNewPass.Text = "new"
        f.Button5.PerformClick()
        Assert.Contains("変更しました。", Messages)
        f.Close()

        Assert.Equal(Key("new"), Sql("SELECT PASS FROM PASS").Rows(0)("PASS"))
        Dim rows = Sql("SELECT OLDNAME, TAG FROM FILEDATA").Rows
        Assert.Equal({file, other}, rows.Cast(Of DataRow)().Select(Function(r) Plain(r("OLDNAME"), Key("new"))).OrderBy(Function(n) n))
        Assert.Equal("#red", Plain(rows.Cast(Of DataRow)().Single(Function(r) Plain(r("OLDNAME"), Key("new")) = file)("TAG"), Key("new")))
    End Sub

    ''' <summary>
    ''' Recorder puts scripts named explorer and viewer first on PATH. Starting those programs then
    ''' writes their arguments to a file the test can read.
    ''' </summary>
    <Fact>
    Public Sub GridButtonsOpenTheFolderDeleteTheFileAndRunAProgramOnIt()
        Dim explorer = Recorder("explorer")
        Dim viewer = Recorder("viewer")
        Reset("<PG><P1>" & viewer & "</P1></PG>")
        NewFile("a.txt") : NewFile("b.txt")
        Dim f = OpenForm2("pw")
        Register(f)
        Dim stored = Path.Combine(Data, Grid(f.DataGridView1).Rows(0)("FILENAME").ToString)
        ' This value is captured before the delete, because DEL shifts the second row up to index
        ' 0.
        Dim other = f.DataGridView1.Rows(1).Cells("OLDNAME").Value

        ' SEL opens the stored file's folder, and EXE followed by the first menu item runs the
        ' program on the stored file. DEL deletes that file, drops the grid row and sets DELMARK
        ' to '1' on the database row instead of deleting the row.
        ClickCell(f.DataGridView1, "SEL", 0)
        Assert.Equal(Data, Recorded(explorer))
        ClickCell(f.DataGridView1, "EXE", 0)
        PickMenu(f.ContextMenuStrip2, 0)
        Assert.Equal(stored, Recorded(viewer))
        ClickCell(f.DataGridView1, "DEL", 0)
        Assert.False(IO.File.Exists(stored))
        Assert.Equal(1, f.DataGridView1.Rows.Count)
        Assert.Equal(other, f.DataGridView1.Rows(0).Cells("OLDNAME").Value)
        Assert.Equal(1, Sql("SELECT * FROM FILEDATA WHERE DELMARK='1' AND FILENAME=@p0", Path.GetFileName(stored)).Rows.Count)
        f.Close()
    End Sub

    ''' <summary>
    ''' Copying gives the original full path from OLDNAME, even when the current cell is on the
    ''' stored FILENAME.
    ''' </summary>
    <Fact>
    Public Sub CopyPutsTheOriginalFullNameOnTheClipboard()
        Reset()
        Dim file = NewFile("a.txt")
        Dim f = OpenForm2("pw")
        Register(f)
        f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("FILENAME")

        f.CPToolStripMenuItem.PerformClick()
        Assert.Equal(file, Clipboard.GetText())
        f.Close()
    End Sub

    ''' <summary>
    ''' btnPGLoad adds the program picked in the open file dialog to ListBox2 and ContextMenuStrip2.
    ''' Pressing Delete on the selected list item removes it.
    ''' </summary>
    <Fact>
    Public Sub ProgramsJoinTheListAndMenuAndTheDeleteKeyRemovesThem()
        Reset()
        Dim program = NewFile("viewer.exe")
        Dim f = OpenForm2("pw")
        OnDialog = Function(d) PickFile(d, program)
        f.OpenFileDialog1.InitialDirectory = Data
        f.btnPGLoad.PerformClick()

        Assert.Equal({program}, f.ListBox2.Items.Cast(Of String)())
        Assert.Equal("1.viewer.exe", f.ContextMenuStrip2.Items(0).Text)
        f.ListBox2.SelectedIndex = 0
        Press(f.ListBox2, Keys.Delete)
        Assert.Equal(0, f.ListBox2.Items.Count)
        f.Close()
    End Sub

    ''' <summary>
    ''' Closing Form2 writes the program list, the connection string and the folder to Settei.xml
    ''' beside the program, and the next Form2 reads them back.
    ''' </summary>
    <Fact>
    Public Sub ClosingForm2KeepsTheSettingsForTheNextStart()
        Reset()
        Dim f = OpenForm2("pw")
        f.ListBox2.Items.Add("/usr/bin/viewer")
        f.txtFilePath.Text = Data
        f.Close()

        Dim settei = XDocument.Load(Path.Combine(Application.StartupPath, "Settei.xml")).Root
        Assert.Equal("/usr/bin/viewer", settei.<PG>.<P1>.Value)
        Assert.Equal("Data Source=" & DbFile, settei.<SERVER>.<STRING>.Value)
        Assert.Equal(Data, settei.<MYDATA>.<FOLDER>.Value)
        f = OpenForm2("pw")
        Assert.Equal({"/usr/bin/viewer"}, f.ListBox2.Items.Cast(Of String)())
        Assert.Equal(Data, f.txtFilePath.Text)
        f.Close()
    End Sub

    ''' <summary>
    ''' Form3 refuses a key that does not match. _Authr stays False, and the menu item stays enabled
    ''' for another try.
    ''' </summary>
    <Fact>
    Public Sub AWrongLicenceKeyIsRefusedAndTheProgramStaysRestricted()
        Reset()
        Dim f = OpenForm2("pw")
        OnDialog = Function(d)
                       Dim licence = CType(d, Form3)
                       licence.TextBox1.Text = "WRONG-KEY"
                       licence.btnOK.PerformClick()
                       Return True
                   End Function
        f.ライセンスキー入力ToolStripMenuItem.PerformClick()

        Assert.Contains("ライセンスキーが正しくありません。", Messages)
        Assert.False(_Authr)
        Assert.True(f.ライセンスキー入力ToolStripMenuItem.Enabled)
        f.Close()
    End Sub

    ''' <summary>
    ''' Formlist shows a table of PATH and SIZE, with the size grouped in thousands (1234567 as
    ''' "1,234,567"). Its SEL, EXE, copy and DEL act on the path in column 0. DEL on a file that is
    ''' already gone reports the file name and keeps the row.
    ''' </summary>
    <Fact>
    Public Sub SearchResultScreenListsFilesAndItsButtonsWork()
        Dim explorer = Recorder("explorer")
        Dim viewer = Recorder("viewer")
        Reset()
        Dim file = NewFile("a b.txt")
        Dim programs As New DataTable
        programs.Columns.Add("PGNAME") : programs.Columns.Add("PGPATH")
        programs.Rows.Add("1.viewer", viewer)
        Dim found As New DataTable
        found.Columns.Add("PATH") : found.Columns.Add("SIZE")
        found.Rows.Add(file, 1234567)
        Dim other = NewFile("b.txt")
        found.Rows.Add(other, 1)
        Dim list As New Formlist With {.PGPath = programs}
        list.Show()
        list.DT_Show(found)

        Assert.Equal(file, list.DataGridView1.Rows(0).Cells(0).Value)
        Assert.Equal("1,234,567", list.DataGridView1.Rows(0).Cells(1).FormattedValue)
        Assert.Contains("1.viewer", list.lblPGNAME.Text)
        ClickCell(list.DataGridView1, "SEL", 0)
        Assert.Equal(Data, Recorded(explorer))
        ClickCell(list.DataGridView1, "EXE", 0)
        PickMenu(list.ContextMenuStrip2, 0)
        Assert.Equal(file, Recorded(viewer))
        list.DataGridView1.CurrentCell = list.DataGridView1.Rows(0).Cells(1)
        list.CPToolStripMenuItem.PerformClick()
        Assert.Equal(file, Clipboard.GetText())
        ClickCell(list.DataGridView1, "DEL", 0)
        Assert.False(IO.File.Exists(file))
        Assert.Equal(1, list.DataGridView1.Rows.Count)
        Assert.Equal(other, list.DataGridView1.Rows(0).Cells(0).Value)
        IO.File.Delete(other)
        ClickCell(list.DataGridView1, "DEL", 0)
        Assert.Contains(Messages, Function(m) m.Contains("b.txt"))
        Assert.Equal(1, list.DataGridView1.Rows.Count)
        list.Close()
    End Sub

    ''' <summary>
    ''' ExecThread takes "path,user,password" and deletes a file or folder on a worker thread.
    ''' ExecThread2 marks its data with "###", so the worker only checks the path and the folder
    ''' stays.
    ''' </summary>
    <Fact>
    Public Sub WorkerThreadsDeleteOrOnlyCheckOnAThreadOfTheirOwn()
        Reset()
        Dim file = NewFile("a.txt")
        Dim folder = Path.Combine(Data, "sub")
        Directory.CreateDirectory(folder)
        Dim f As New Form2
        Dim workers = CType(Field(f, "_completeWorkerList"), ArrayList)
        Dim threads = CType(Field(f, "_threadList"), Hashtable)

        f.ExecThread(file & ",user,password")
        WaitFor(Function() Not IO.File.Exists(file) AndAlso workers.Count = 0)
        f.ExecThread2(folder & ",user,password")
        WaitFor(Function() workers.Count = 0)
        Assert.True(Directory.Exists(folder))
        f.ExecThread(folder & ",user,password")
        WaitFor(Function() Not Directory.Exists(folder) AndAlso workers.Count = 0)

        ' Each worker thread is recorded in _threadList under its hash code with the value 0, and
        ' none of them is the test's own thread. _completeWorkerList empties once the workers end.
        Assert.NotEmpty(threads)
        Assert.All(threads.Values.Cast(Of Integer)(), Sub(id) Assert.Equal(0, id))
        Assert.DoesNotContain(Threading.Thread.CurrentThread.GetHashCode(), threads.Keys.Cast(Of Integer)())
    End Sub

    ''' <summary>
    ''' GetMd5Hash gives lowercase hex, so "abc" yields the standard MD5 digest. EncryptString
    ''' yields 32 hex digits that differ for "a" and "b". NZ turns DBNull into the given default and
    ''' other values into text.
    ''' </summary>
    <Fact>
    Public Sub MirolixHelpersDoWhatTheirNamesSay()
        Reset()
        Using md5 = Security.Cryptography.MD5.Create()
            Assert.Equal("900150983cd24fb0d6963f7d28e17f72", clsMIROLIX.GetMd5Hash(md5, "abc"))
        End Using
        Assert.Matches("^[0-9a-f]{32}$", clsMIROLIX.EncryptString("a").ToString)
        Assert.NotEqual(clsMIROLIX.EncryptString("a"), clsMIROLIX.EncryptString("b"))
        Assert.Equal("-", clsMIROLIX.NZ(DBNull.Value, "-"))
        Assert.Equal("5", clsMIROLIX.NZ(5))

        ' LogSave writes a line ending in "::" followed by the text to LogFileName, then returns
        ' True.
        Dim log = Path.Combine(Data, "log.txt")
        clsMIROLIX.LogFileName = log
        Assert.True(clsMIROLIX.LogSave("written"))
        Assert.EndsWith("::written", File.ReadAllText(log).TrimEnd())

        Dim form As New Form
        Dim box As New TextBox, status As New Label, items As New ListBox
        form.Controls.AddRange({box, status, items})
        form.Show()
        clsMIROLIX.textBoxLog = box
        clsMIROLIX.AppendText("line")
        Assert.Equal("line" & vbCrLf, box.Text)
        clsMIROLIX.StatusLabel = status
        clsMIROLIX.Status_Show("busy")
        Assert.Equal("busy", status.Text)
        ' SetText, when called from another thread, reaches the list box through _frm. WaitFor
        ' pumps messages with DoEvents, so the call can run on the form's thread.
        clsMIROLIX._frm = form
        Dim worker As New Threading.Thread(Sub() clsMIROLIX.SetText("from a thread", items))
        worker.Start()
        WaitFor(Function() items.Items.Count = 1)
        Assert.Equal("from a thread", items.Items(0))
        form.Close()
    End Sub
End Class
