Imports System.IO

''' <summary>The rules, branches and error paths that the features rest on.</summary>
Public Class RuleTests

    ''' <summary>
    ''' An empty password and a wrong one each get their own message, open no Form2 and leave Form1
    ''' open. The registered password then opens Form2 without adding a second PASS row.
    ''' </summary>
    <Fact>
    Public Sub Login_RefusesAnEmptyOrWrongPasswordAndTakesTheRegisteredOne()
        Reset()
        Login("pw1")
        Messages.Clear()
        Dim opened = False
        OnDialog = Function(d)
                       opened = True
                       Return True
                   End Function
        Dim form As New Form1
        form.Show()
        form.btnOK.PerformClick()
        form.txtPass.Text = "other"
        form.btnOK.PerformClick()
        Assert.Equal({"パスワードを入力してください。", "パスワードが正しくありません。"}, Messages)
        Assert.False(opened)
        Assert.False(form.IsDisposed)

        form.txtPass.Text = "pw1"
        form.btnOK.PerformClick()
        Assert.True(opened)
        Assert.Equal(1, Sql("SELECT * FROM PASS").Rows.Count)
    End Sub

    ''' <summary>
    ''' On a row still marked "NEW", the buttons use the file's own path in OLDNAME, since no stored
    ''' name exists yet.
    ''' </summary>
    <Fact>
    Public Sub GridButtons_OnANewRowUseTheFilesOwnPath()
        Dim explorer = Recorder("explorer")
        Dim viewer = Recorder("viewer")
        Reset("<PG><P1>" & viewer & "</P1></PG>")
        Dim file = NewFile("my doc.txt")
        Dim f = OpenForm2("pw")
        f.txtFilePath.Text = Data
        Press(f.txtFilePath, Keys.Enter)

        ClickCell(f.DataGridView1, "SEL", 0)
        Assert.Equal(Data, Recorded(explorer))
        ClickCell(f.DataGridView1, "EXE", 0)
        PickMenu(f.ContextMenuStrip2, 0)
        Assert.Equal(file, Recorded(viewer))
        ClickCell(f.DataGridView1, "DEL", 0)
        Assert.False(IO.File.Exists(file))
        f.Close()
    End Sub

    ''' <summary>
    ''' Without a licence, Button2 registers only three of the four files and shows a warning. With
    ''' CheckBox1 clear, the stored names do not end in ".txt", so the one .txt file left is the
    ''' unregistered one. Loading likewise shows only three rows when four are stored.
    ''' </summary>
    <Fact>
    Public Sub RestrictedMode_RegistersAndLoadsNoMoreThanThreeFiles()
        Reset()
        For i = 1 To 4
            NewFile(i & ".txt")
        Next
        Dim f = OpenForm2("pw")
        Register(f)
        Assert.Contains("ライセンスキー登録まで、３ファイルまでしか利用できません。３ファイル以上は処理しません。", Messages)
        Assert.Equal(3, Sql("SELECT * FROM FILEDATA").Rows.Count)
        Assert.Single(Directory.GetFiles(Data), Function(p) p.EndsWith(".txt"))
        f.Close()

        Sql("INSERT INTO FILEDATA (FILENAME, OLDNAME, SIZE, TAG) VALUES ('f4', @p0, '1', '')", Enc("/srv/4.txt", Key("pw")))
        f = OpenForm2("pw")
        Assert.Equal(3, Grid(f.DataGridView1).Rows.Count)
        f.Close()
    End Sub

    ''' <summary>
    ''' MakeCrypt and RetCrypt round-trip Shift-JIS text in both modes, the sealed bytes differ from
    ''' the plain ones, and a wrong key gives other text. "#a", which is two bytes in Shift-JIS,
    ''' comes back empty, and Nothing stays Nothing.
    ''' </summary>
    <Fact>
    Public Sub Crypt_RoundTripsShiftJisTextAndDropsInputsShorterThanThreeBytes()
        Dim text = "C:\書類\見積書 2026.xlsx"
        For Each isXor In {True, False}
            Dim sealed = clsMIROLIX.MakeCrypt(text, "k3y", isXor)
            Assert.NotEqual(System.Text.Encoding.GetEncoding("SHIFT-JIS").GetBytes(text), sealed)
            Assert.Equal(text, clsMIROLIX.RetCrypt(sealed, "k3y", isXor))
        Next
        Assert.NotEqual(text, clsMIROLIX.RetCrypt(clsMIROLIX.MakeCrypt(text, "k3y", True), "other", True))
        Assert.Equal("", clsMIROLIX.RetCrypt(clsMIROLIX.MakeCrypt("#a", "k3y", True), "k3y", True))
        Assert.Null(clsMIROLIX.RetCrypt(Nothing, "k3y", True))
    End Sub

    ''' <summary>
    ''' SetPARAM adds a group or key as needed and replaces an existing value, so A/K1 reads "uno".
    ''' A missing key reads "", DelPARAM leaves nothing to read, and a missing file reads "" after a
    ''' read-error message.
    ''' </summary>
    <Fact>
    Public Sub Params_SetAddsGroupsAndKeysReplacesValuesAndDelEmptiesTheFile()
        Reset()
        Dim xml = Path.Combine(Data, "p.xml")
        Dim params As New MIROLIXClass
        params.SetPARAM("A", "K1", "one", xml)
        params.SetPARAM("A", "K2", "two", xml)
        params.SetPARAM("B", "K1", "three", xml)
        params.SetPARAM("A", "K1", "uno", xml)

        Dim reread As New MIROLIXClass
        Assert.Equal({"uno", "two", "three", ""}, {reread.GetPARAM("A", "K1", xml), reread.GetPARAM("A", "K2", xml), reread.GetPARAM("B", "K1", xml), reread.GetPARAM("B", "K2", xml)})
        params.DelPARAM(xml)
        Assert.Equal("", New MIROLIXClass().GetPARAM("A", "K1", xml))
        Assert.Empty(Messages)

        Assert.Equal("", params.GetPARAM("A", "K1", Path.Combine(Data, "missing.xml")))
        Assert.StartsWith("設定ファイル読み込みエラーです。", Messages.Single())
    End Sub

    ''' <summary>
    ''' queryData returns the selected rows for a SELECT and a single RESULT row otherwise, holding
    ''' "1" for the one-row insert. A failing statement puts the database's message, which names the
    ''' table, in errMes, and the next good call clears it.
    ''' </summary>
    <Fact>
    Public Sub QueryData_ReturnsRowsForSelectAResultRowOtherwiseAndTheErrorOnBadSql()
        Reset()
        Dim errMes = ""
        clsMIROLIX.queryData("CREATE TABLE T (V NVARCHAR(10))", errMes)
        Dim result = clsMIROLIX.queryData("INSERT INTO T (V) VALUES ('x')", errMes)
        Assert.Equal("1", result.Rows(0)("RESULT"))
        Assert.Equal("x", clsMIROLIX.queryData("SELECT V FROM T", errMes).Rows(0)("V"))
        Assert.Equal("", errMes)

        clsMIROLIX.queryData("SELECT * FROM NOTABLE", errMes)
        Assert.Contains("NOTABLE", errMes)
        clsMIROLIX.queryData("SELECT V FROM T", errMes)
        Assert.Equal("", errMes)
    End Sub

    ''' <summary>
    ''' YMDCHK fills in the current year and month, so "15" becomes yyyy/MM/15 and "0315" becomes
    ''' yyyy/03/15, while a valid full date is kept. Empty text passes only when the date is not
    ''' required. Letters, an impossible date such as 2023-02-30 and eleven digits fail with a
    ''' message, and the bad date stays as typed.
    ''' </summary>
    <Fact>
    Public Sub Ymdchk_CompletesShortDatesAndRefusesEmptyTextAndBadDates()
        Reset()
        Dim form As New Form
        Dim box As New TextBox
        form.Controls.Add(box)
        Dim check = Function(text As String, required As Boolean)
                        box.Text = text
                        Return clsMIROLIX.YMDCHK(form, box, required)
                    End Function

        Assert.True(check("15", True))
        Assert.Equal(Now.ToString("yyyy/MM") & "/15", box.Text)
        Assert.True(check("0315", True))
        Assert.Equal(Now.ToString("yyyy") & "/03/15", box.Text)
        Assert.True(check("2024/02/29", True))
        Assert.Equal("2024/02/29", box.Text)
        Assert.True(check("", False))
        Assert.Empty(Messages)

        Assert.False(check("", True))
        Assert.False(check("1a", True))
        Assert.False(check("20230230", True))
        Assert.Equal("20230230", box.Text)
        Assert.False(check("12345678901", True))
        Assert.Equal({"入力省略できません", "数字で入力してください", "日付が不正です", "日付が不正です"}, Messages)
    End Sub

    ''' <summary>
    ''' Each spec is "caption,width,type". With these arguments, a SEL button column labelled "選択"
    ''' comes first, the data columns become Col1 and Col2, and the "I" column turns into Long with
    ''' "#,##0" formatting.
    ''' </summary>
    <Fact>
    Public Sub GridBind_MakesNumericColumnsAndTheButtonsAskedFor()
        Dim view As New DataGridView
        Dim dt As New DataTable
        dt.Columns.Add("A") : dt.Columns.Add("B")
        dt.Rows.Add("x", "1234")
        clsMIROLIX.GridBind(dt, view, {"名前,100,M", "数,50,I"}, True, True, Nothing, False, False)

        Assert.Equal({"SEL", "Col1", "Col2"}, view.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name))
        Assert.Equal(GetType(Long), Grid(view).Columns("Col2").DataType)
        Assert.Equal("#,##0", view.Columns("Col2").DefaultCellStyle.Format)
        Assert.Equal("選択", Grid(view).Rows(0)("SEL"))
    End Sub
End Class
