Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography

''' <summary>
''' Test helpers: a first start's state (Settei.xml beside the program, as it reads it, and a new
''' database file), answers to the message boxes and dialogs that a handler shows, and the
''' protected or private members that the controls and forms reach.
''' </summary>
Module Helpers
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "FileDatEx.Tests")
    Public Data As String
    Public DbFile As String
    ''' <summary>The texts of the message boxes answered; each is answered with its first button (OK or Yes).</summary>
    Public Messages As New List(Of String)
    ''' <summary>Called for an open modal form other than a message box; True when it is done with it.</summary>
    Public OnDialog As Func(Of Form, Boolean)
    Private WithEvents answerTimer As Timer
    Private handled As New List(Of Form)
    Private busy As Boolean
    Private runs As Integer

    Sub Reset(Optional settei As String = "")
        conneClose()
        runs += 1
        Data = Path.Combine(Work, "data " & runs)
        DbFile = Path.Combine(Work, "db" & runs & ".sqlite")
        If Directory.Exists(Data) Then Directory.Delete(Data, True)
        Directory.CreateDirectory(Data)
        File.Delete(DbFile)
        File.WriteAllText(Path.Combine(Application.StartupPath, "Settei.xml"),
            "<?xml version=""1.0""?><SETTEI><SERVER><STRING>Data Source=" & DbFile & "</STRING></SERVER>" & settei & "</SETTEI>")
        clsMIROLIX = New MIROLIXClass
        _Authr = False
        Messages.Clear()
        handled.Clear()
        OnDialog = Nothing
        busy = False
        If answerTimer IsNot Nothing Then answerTimer.Stop()
        answerTimer = New Timer With {.Interval = 50}
        answerTimer.Start()
    End Sub

    Private Sub answerTimer_Tick(sender As Object, e As EventArgs) Handles answerTimer.Tick
        Dim forms = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not handled.Contains(f)).ToList()
        Dim box = forms.FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
        If box IsNot Nothing Then
            handled.Add(box)
            Messages.Add(CStr(Field(box, "msgbox_text")))
            box.BeginInvoke(New Action(AddressOf box.Controls.OfType(Of Button)().First().PerformClick))
        ElseIf Not busy AndAlso OnDialog IsNot Nothing AndAlso forms.Count > 0 Then
            Dim dlg = forms.Last()
            busy = True
            dlg.BeginInvoke(New Action(Sub()
                                           If OnDialog(dlg) Then
                                               handled.Add(dlg)
                                               If dlg.DialogResult = DialogResult.None Then dlg.Close()
                                           End If
                                           busy = False
                                       End Sub))
        End If
    End Sub

    ''' <summary>Picks a file in an open file dialog, as a user types its name and clicks Open.</summary>
    Function PickFile(dlg As Form, fileName As String) As Boolean
        dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
        dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
        Return True
    End Function

    Sub WaitFor(condition As Func(Of Boolean))
        Dim limit = Now.AddSeconds(20)
        While Not condition() AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    Function Field(obj As Object, name As String) As Object
        Dim t = obj.GetType()
        While t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance) Is Nothing
            t = t.BaseType
        End While
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    ''' <summary>Calls a control's protected On... method, which raises the event that the form handles.</summary>
    Sub Raise(control As Object, method As String, e As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    Sub Press(control As Control, key As Keys)
        Raise(control, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    Sub ClickCell(grid As DataGridView, column As String, row As Integer)
        Raise(grid, "OnCellContentClick", New DataGridViewCellEventArgs(grid.Columns(column).Index, row))
    End Sub

    Sub PickMenu(menu As ContextMenuStrip, index As Integer)
        Raise(menu, "OnItemClicked", New ToolStripItemClickedEventArgs(menu.Items(index)))
    End Sub

    Function Key(password As String) As String
        Return clsMIROLIX.GetMd5Hash(MD5.Create(), password)
    End Function

    Function Enc(text As String, passKey As String) As String
        Return String.Join(" ", clsMIROLIX.MakeCrypt(text, passKey, True).Select(Function(b) Hex(b)))
    End Function

    Function Plain(hexText As Object, passKey As String) As String
        Return clsMIROLIX.RetCrypt(hexText.ToString.Split(" "c).Select(Function(h) Convert.ToByte(h, 16)).ToArray(), passKey, True)
    End Function

    Function Sql(text As String, ParamArray values() As Object) As DataTable
        If sqlCon.State = ConnectionState.Closed Then conneOpen()
        Dim dt As New DataTable
        Using com As New SQLiteCommand(text, sqlCon)
            For i = 0 To values.Length - 1
                com.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Using da As New SQLiteDataAdapter(com)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Function NewFile(name As String, Optional text As String = "data") As String
        Dim p = Path.Combine(Data, name)
        File.WriteAllText(p, text)
        Return p
    End Function

    ''' <summary>A program that writes the arguments it was started with to its .out file.</summary>
    Function Recorder(name As String) As String
        Dim bin = Path.Combine(Work, "bin")
        Directory.CreateDirectory(bin)
        Dim p = Path.Combine(bin, name)
        File.Delete(p & ".out")
        File.WriteAllText(p, "#!/bin/sh" & vbLf & "echo ""$*"" > ""$0.out""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & p & """").WaitForExit()
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(bin) Then
            Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        Return p
    End Function

    Function Recorded(program As String) As String
        WaitFor(Function() File.Exists(program & ".out") AndAlso File.ReadAllText(program & ".out") <> "")
        Return File.ReadAllText(program & ".out").TrimEnd()
    End Function

    Function OpenForm2(password As String) As Form2
        Dim f As New Form2
        f._PassKey = Key(password)
        f.Show()
        Return f
    End Function

    Function Grid(view As DataGridView) As DataTable
        Return CType(view.DataSource, DataTable)
    End Function

    ''' <summary>Reads the folder in Form2, gives each file its tag and presses 暗号化実行＆タグ保存.</summary>
    Sub Register(f As Form2, ParamArray fileAndTag() As String)
        f.txtFilePath.Text = Data
        Press(f.txtFilePath, Keys.Enter)
        For i = 0 To fileAndTag.Length - 1 Step 2
            Grid(f.DataGridView1).Select("OLDNAME='" & Path.Combine(Data, fileAndTag(i)) & "'")(0)("TAG") = fileAndTag(i + 1)
        Next
        f.Button2.PerformClick()
    End Sub

    ''' <summary>Logs in through Form1 and closes Form2 once it has loaded.</summary>
    Sub Login(password As String)
        Dim form As New Form1
        form.Show()
        form.txtPass.Text = password
        OnDialog = Function(d) TypeOf d Is Form2 AndAlso d.Text.StartsWith("FileDataEx_PG")
        form.btnOK.PerformClick()
        OnDialog = Nothing
    End Sub
End Module
