Imports System.Data.SQLite

Public Class MIROLIXClass

    ''' <summary>
    ''' Default settings file in the program's folder. GetPARAM, SetPARAM and DelPARAM fall back to
    ''' it whenever their file argument is empty, and the XMLFile property can replace it.
    ''' </summary>
    Dim _XMLFile As String = Application.StartupPath + "\Settei.xml"
    Dim DT As DataTable
    ''' <summary>
    ''' Cache of loaded settings files, one XmlData per path. NewXmlData keeps one unused slot at
    ''' the end: it fills the last slot and then grows the array by one. Starting from length 1, the
    ''' first loaded file lands in slot 0 and the array becomes length 2.
    ''' </summary>
    Dim XmlDatas(0) As XmlData
    Dim xmlCnt As Integer

    ''' <summary>
    ''' Reverses MakeCrypt. The bytes are first XORed with 255 if isXor is set. Then the cycling key
    ''' byte is subtracted at even positions and added at odd positions, wrapping into 0–255, and
    ''' the result is decoded as Shift-JIS text. Input shorter than three bytes gives an empty
    ''' string, and Nothing gives Nothing.
    ''' </summary>
    Public Function RetCrypt(ByVal mes() As Byte, ByVal keys As String, ByVal isXor As Boolean) As String

        Dim pass() As Byte
        Dim wmes() As Byte
        Dim dmy As Integer
        Dim i As Integer
        Dim j As Integer


        If mes Is Nothing Then
            Return Nothing
        End If
        If mes.Length < 3 Then
            Return ""
        End If
        ' wmes is the same array object as mes, so the caller's byte array is overwritten with the
        ' decoded bytes.
        wmes = mes


        ' The inversion comes before the key arithmetic here because MakeCrypt applies it last.
        If isXor Then
            For i = 0 To mes.Length - 1
                wmes(i) = wmes(i) Xor 255    '反転
            Next
        End If

        pass = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetBytes(keys)

        ''ループ
        For i = 0 To mes.Length - 1

            ' j is the key cursor. It starts at 0 and wraps after the last key byte, so a 3-byte
            ' key is applied as key(0), key(1), key(2), key(0), and so on over the message.
            dmy = pass(j)

            j = j + 1
            If j >= pass.Length Then
                j = 0
            End If

            Dim x As Integer = wmes(i)
            ' Example: with key byte 10, MakeCrypt turned 250 at an even index into 4 (260 - 256).
            ' Here 4 - 10 = -6 wraps to 250, restoring the original.
            If i Mod 2 = 0 Then
                x = x - dmy
                If x < 0 Then
                    x = x + 256
                End If
            Else
                x = x + dmy
                If x > &HFF Then
                    x = x - 256
                End If
            End If


            wmes(i) = x

        Next

        Return System.Text.Encoding.GetEncoding("SHIFT-JIS").GetString(wmes)

    End Function
    ''' <summary>
    ''' Encodes text as Shift-JIS bytes and scrambles them with the key. Each key byte, cycled, is
    ''' added at even positions and subtracted at odd positions modulo 256, then every byte is XORed
    ''' with 255 if isXor is set. RetCrypt with the same key and flag undoes it; for example, key
    ''' byte 10 at an odd index turns 5 into 251 (5 - 10 + 256).
    ''' </summary>
    Public Function MakeCrypt(ByVal mes As String, ByVal keys As String, ByVal isXor As Boolean) As Byte()

        Dim pass() As Byte
        Dim wmes() As Byte
        Dim i As Integer
        Dim j As Integer

        Dim dmy As Byte
        pass = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetBytes(keys)
        wmes = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetBytes(mes)

        For i = 0 To wmes.Length - 1

            dmy = pass(j)


            j = j + 1
            If j >= pass.Length Then
                j = 0
            End If


            Dim x As Integer = wmes(i)
            If i Mod 2 = 0 Then
                x = x + dmy
                If x > &HFF Then
                    x = x - 256
                End If
            Else
                x = x - dmy
                If x < 0 Then
                    x = x + 256
                End If
            End If

            ' x has already been folded back into 0–255, so CByte cannot overflow.
            wmes(i) = CByte(x)
        Next

        If isXor Then
            For i = 0 To wmes.Length - 1
                wmes(i) = wmes(i) Xor 255    '反転
            Next
        End If

        Return wmes

    End Function


    ''' <summary>
    ''' Produces an MD5 hex digest of the text joined with today's long date string. The same input
    ''' gives the same value for the rest of the day and a different one on another day.
    ''' </summary>
    Public Function EncryptString(ByVal strData As String)
        Using md5Hash As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()

            Dim hash As String = GetMd5Hash(md5Hash, strData + DateAndTime.Now.ToLongDateString)

            If hash.Length > 32 Then
                Return hash.Substring(0, 31)
            Else
                Return hash

            End If

        End Using
    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of input and writes each of the 16 digest bytes as two lowercase hex
    ''' digits, giving a 32-character string.
    ''' </summary>
    Public Function GetMd5Hash(ByVal md5Hash As System.Security.Cryptography.MD5, ByVal input As String) As String

        Dim data As Byte() = md5Hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(input))

        Dim sBuilder As New System.Text.StringBuilder()

        Dim i As Integer
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        Return sBuilder.ToString()

    End Function
    ''' <summary>
    ''' Copies the FILENAME, OLDNAME, SIZE, TAG, INDATE and IID columns of dmyDT into a new
    ''' all-string table. It binds that table through GridBind with False as the default read-only
    ''' flag, sorting enabled and no check column. Any exception is shown in an error box rather
    ''' than thrown.
    ''' </summary>
    Public Sub BindKK(ByVal dmyDT As DataTable, ByVal DG As DataGridView, ByVal isSEL As Boolean, ByVal isDEL As Boolean, ByVal isEXE As Boolean)

        ' Oversized working array. The six entries filled below leave i at 6, and the ReDim trims
        ' the array to indexes 0–5.
        Dim cols(99) As ColData
        Dim i As Integer
        Try
            cols(i).setProperty("FILENAME", "暗号化名称", 120, ColData.TYPES.str, True, True, False)
            i = i + 1
            cols(i).setProperty("OLDNAME", "もと名称", 300, ColData.TYPES.str, False, True, False)
            i = i + 1
            cols(i).setProperty("SIZE", "ファイルサイズ", 80, ColData.TYPES.int, True, True, False)
            i = i + 1
            cols(i).setProperty("TAG", "タグ", 600, ColData.TYPES.str, False, True, False)
            i = i + 1
            cols(i).setProperty("INDATE", "ファイル日付", 120, ColData.TYPES.str, True, True, False)
            i = i + 1
            cols(i).setProperty("IID", "ID", 50, ColData.TYPES.int, True, True, False)
            i = i + 1

            ReDim Preserve cols(i - 1)

            ' Lst holds each column's display spec, which GridBind splits on commas, and LstPName
            ' holds the matching field name, so positions in both arrays must line up.
            Dim Lst(cols.Length - 1) As String
            Dim LstPName(cols.Length - 1) As String
            Dim tmpCnt As Integer = 0
            Dim meiDT As New DataTable
            For i = 0 To cols.Length - 1
                Lst(tmpCnt) = cols(i).GetColText
                LstPName(tmpCnt) = cols(i).COLNAME
                tmpCnt = tmpCnt + 1
                meiDT.Columns.Add(cols(i).COLNAME)
            Next

            For i = 0 To dmyDT.Rows.Count - 1
                Dim NewROW As DataRow = meiDT.NewRow
                NewROW.Item("FILENAME") = dmyDT.Rows(i).Item("FILENAME").ToString
                NewROW.Item("OLDNAME") = dmyDT.Rows(i).Item("OLDNAME").ToString
                NewROW.Item("SIZE") = dmyDT.Rows(i).Item("SIZE").ToString
                NewROW.Item("TAG") = dmyDT.Rows(i).Item("TAG").ToString
                NewROW.Item("INDATE") = dmyDT.Rows(i).Item("INDATE").ToString
                NewROW.Item("IID") = dmyDT.Rows(i).Item("IID").ToString

                meiDT.Rows.Add(NewROW)

            Next

            ' Passing LstPName makes GridBind copy values by column name, so meiDT's column order
            ' does not need to match the grid's.
            GridBind(meiDT, DG, Lst, isSEL, False, LstPName, isDEL, isEXE, False, False)
        Catch ex As Exception
            ErrMsg(ex.Message, "エラー")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns and binds it to a fresh table. Each colName entry is a
    ''' comma-separated spec: header text (anything after a colon dropped), width, type letter,
    ''' read-only flag, visible flag and auto-size flag; only the first two are required. Columns
    ''' appear in the order EXE, SEL, CHK, spec columns, DEL, and each button column appears only
    ''' when its flag is set.
    ''' </summary>
    Public Sub GridBind(ByVal dt As DataTable, ByRef DGV As DataGridView, ByVal colName As String(), Optional ByVal isSELUSE As Boolean = True, Optional ByVal ReadOnlyFlg As Boolean = True, Optional ByVal DataPName As String() = Nothing, Optional ByVal isDELUSE As Boolean = True, Optional ByVal isEXEUSE As Boolean = True, Optional ByVal isCHKUSE As Boolean = False, Optional ByVal isNotSort As Boolean = True)

        Dim dtDMY As New DataTable

        Dim i As Integer = 0
        Dim rWk As DataRow
        Dim j As Integer = 0

        ''DATAGRIDVIEW列設定
        DGV.DataSource = Nothing
        ' Clearing DataSource and columns first and disabling auto-generation means only the
        ' columns defined here are shown, even if the bound table has others.
        DGV.Columns.Clear()
        DGV.AutoGenerateColumns = False

        If isEXEUSE = True Then
            dtDMY.Columns.Add("EXE")
            Dim colEXE As New DataGridViewButtonColumn()
            Dim styEXE As New DataGridViewCellStyle
            styEXE.Alignment = DataGridViewContentAlignment.MiddleCenter
            styEXE.Font = New System.Drawing.Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            styEXE.ForeColor = Color.Green
            styEXE.SelectionBackColor = Color.FromArgb(192, 255, 255)
            styEXE.SelectionForeColor = Color.Navy

            colEXE.DataPropertyName = "EXE"
            colEXE.DefaultCellStyle = styEXE
            colEXE.HeaderText = "実行"
            colEXE.Name = "EXE"
            colEXE.ReadOnly = True
            colEXE.Width = 45

            DGV.Columns.Add(colEXE)
        End If

        If isSELUSE = True Then
            dtDMY.Columns.Add("SEL")
            Dim colSEL As New DataGridViewButtonColumn
            Dim stySEL As New DataGridViewCellStyle
            stySEL.Alignment = DataGridViewContentAlignment.MiddleCenter
            stySEL.Font = New System.Drawing.Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            stySEL.ForeColor = Color.Blue
            stySEL.SelectionBackColor = Color.FromArgb(192, 255, 255)
            stySEL.SelectionForeColor = Color.Navy

            colSEL.DataPropertyName = "SEL"
            colSEL.DefaultCellStyle = stySEL
            colSEL.HeaderText = "選択"
            colSEL.Name = "SEL"
            colSEL.ReadOnly = True
            colSEL.Width = 45

            DGV.Columns.Add(colSEL)
        End If

        If isCHKUSE = True Then
            dtDMY.Columns.Add("CHK")
            Dim colCHK As New DataGridViewCheckBoxColumn

            colCHK.DataPropertyName = "CHK"
            colCHK.HeaderText = "ﾁｪｯｸ"
            colCHK.Name = "CHK"
            colCHK.ReadOnly = False
            colCHK.Width = 45
            colCHK.DefaultCellStyle.NullValue = False
            ' The check box stores "1" or "0" in the CHK string column instead of Boolean values.
            colCHK.TrueValue = "1"
            colCHK.FalseValue = "0"
            DGV.Columns.Add(colCHK)
        End If

        For i = 0 To colName.Length - 1
            If colName(i) IsNot Nothing Then
                'CHKカラム処理
                If DataPName IsNot Nothing AndAlso DataPName(i) = "CHK" And isCHKUSE Then
                    Continue For
                End If

                Dim colWk As New DataGridViewColumn
                Dim celsty As New DataGridViewCellStyle

                ' Example: the spec "金額:amount,80,I" yields header 金額, width 80, and a Long column
                ' with right alignment and the "#,##0" format.
                colWk.HeaderText = colName(i).Split(",").GetValue(0).ToString.Split(":").GetValue(0)

                If colName(i).Split(",").Length > 2 Then
                    If colName(i).Split(",").GetValue(2) = "I" Then

                        celsty.Alignment = DataGridViewContentAlignment.MiddleRight
                        celsty.Format = "#,##0"

                        If DataPName Is Nothing OrElse DataPName(i) Is Nothing Then
                            ' Without a field name, the column is named Col plus its 1-based
                            ' position, so the third spec becomes Col3; the row-copy loop below
                            ' uses the same naming.
                            dtDMY.Columns.Add("Col" & (i + 1).ToString, GetType(Long))
                        Else
                            dtDMY.Columns.Add(DataPName(i), GetType(Long))
                        End If

                    ElseIf colName(i).Split(",").GetValue(2) = "S" Then

                        celsty.Alignment = DataGridViewContentAlignment.MiddleRight
                        celsty.Format = "#,##0.##"

                        If DataPName Is Nothing OrElse DataPName(i) Is Nothing Then
                            dtDMY.Columns.Add("Col" & (i + 1).ToString, GetType(Decimal))
                        Else
                            dtDMY.Columns.Add(DataPName(i), GetType(Decimal))
                        End If

                    ElseIf colName(i).Split(",").GetValue(2) = "W" Then

                        celsty.Alignment = DataGridViewContentAlignment.MiddleRight

                        If DataPName Is Nothing OrElse DataPName(i) Is Nothing Then
                            dtDMY.Columns.Add("Col" & (i + 1).ToString, GetType(System.String))
                        Else
                            dtDMY.Columns.Add(DataPName(i), GetType(System.String))
                        End If
                    Else
                        celsty.Alignment = DataGridViewContentAlignment.MiddleLeft

                        If DataPName Is Nothing OrElse DataPName(i) Is Nothing Then
                            dtDMY.Columns.Add("Col" & (i + 1).ToString, GetType(System.String))
                        Else
                            dtDMY.Columns.Add(DataPName(i), GetType(System.String))
                        End If

                    End If

                Else
                    celsty.Alignment = DataGridViewContentAlignment.MiddleLeft
                    If DataPName Is Nothing OrElse DataPName(i) Is Nothing Then
                        dtDMY.Columns.Add("Col" & (i + 1).ToString, GetType(System.String))
                    Else
                        dtDMY.Columns.Add(DataPName(i), GetType(System.String))
                    End If

                End If

                celsty.Font = New System.Drawing.Font("MS UI Gothic", 9, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                celsty.WrapMode = DataGridViewTriState.True

                If DataPName Is Nothing OrElse DataPName(i) Is Nothing Then
                    colWk.DataPropertyName = "Col" & (i + 1).ToString
                    colWk.Name = "Col" & (i + 1).ToString

                Else
                    colWk.DataPropertyName = DataPName(i)
                    colWk.Name = DataPName(i)
                End If

                If colName(i).Split(",").Length > 3 Then
                    ' The fourth, fifth and sixth spec fields are text such as True or False,
                    ' converted implicitly to Boolean.
                    colWk.ReadOnly = colName(i).Split(",").GetValue(3)
                Else
                    colWk.ReadOnly = ReadOnlyFlg
                End If

                If colName(i).Split(",").Length > 4 Then
                    colWk.Visible = colName(i).Split(",").GetValue(4)
                Else
                    colWk.Visible = True
                End If

                If colName(i).Split(",").Length > 5 Then
                    If colName(i).Split(",").GetValue(5) Then
                        colWk.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    End If
                End If

                colWk.DefaultCellStyle = celsty
                If isNotSort Then
                    colWk.SortMode = DataGridViewColumnSortMode.NotSortable
                Else
                    colWk.SortMode = DataGridViewColumnSortMode.Automatic
                End If

                Dim cWKSTY As New DataGridViewCellStyle
                cWKSTY.Alignment = DataGridViewContentAlignment.MiddleCenter
                cWKSTY.Font = New System.Drawing.Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
                colWk.HeaderCell.Style = cWKSTY
                Dim popWK2 As New DataGridViewTextBoxCell
                colWk.CellTemplate = popWK2

                ' The width field must be numeric text; it is converted implicitly to Integer.
                colWk.Width = colName(i).Split(",").GetValue(1)

                DGV.Columns.Add(colWk)
                colWk = Nothing
                popWK2 = Nothing

            End If
        Next

        If isDELUSE = True Then
            dtDMY.Columns.Add("DEL")
            Dim colDEL As New DataGridViewButtonColumn
            Dim styDEL As New DataGridViewCellStyle
            styDEL.Alignment = DataGridViewContentAlignment.MiddleCenter
            styDEL.Font = New System.Drawing.Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            styDEL.ForeColor = Color.Red
            styDEL.SelectionBackColor = Color.FromArgb(255, 192, 192)
            styDEL.SelectionForeColor = Color.FromArgb(192, 0, 0)

            colDEL.DataPropertyName = "DEL"
            colDEL.DefaultCellStyle = styDEL
            colDEL.HeaderText = "削除"
            colDEL.Name = "DEL"
            colDEL.ReadOnly = True
            colDEL.Width = 50

            DGV.Columns.Add(colDEL)
        End If

        ' Each source row becomes one row of dtDMY, with button captions filled in so the button
        ' columns show their labels.
        If dt IsNot Nothing Then
            For i = 0 To dt.Rows.Count - 1
                rWk = dtDMY.NewRow

                For j = 0 To colName.Length - 1
                    ' The j < dt.Columns.Count test limits copying to as many specs as the source
                    ' has columns, even when values are read by name.
                    If colName(j) IsNot Nothing AndAlso j < dt.Columns.Count Then
                        If DataPName Is Nothing OrElse DataPName(j) Is Nothing Then
                            ' Empty values are written only into string columns. Long and Decimal
                            ' columns are left as DBNull because an empty string cannot be stored
                            ' in them.
                            If dt.Rows(i).Item(j).ToString = "" Then
                                If dtDMY.Columns("Col" & (j + 1).ToString).DataType.Name = "String" Then
                                    rWk.Item("Col" & (j + 1).ToString) = ""
                                End If
                            Else
                                rWk.Item("Col" & (j + 1).ToString) = dt.Rows(i).Item(j).ToString

                            End If

                        Else
                            If dt.Rows(i).Item(DataPName(j)).ToString = "" Then
                                If dtDMY.Columns(DataPName(j)).DataType.Name = "String" Then
                                    rWk.Item(DataPName(j)) = ""
                                End If
                            Else
                                rWk.Item(DataPName(j)) = dt.Rows(i).Item(DataPName(j)).ToString
                            End If

                        End If
                    End If
                Next

                If isSELUSE = True Then
                    rWk.Item("SEL") = "選択"
                End If
                If isDELUSE = True Then
                    rWk.Item("DEL") = "削除"
                End If

                If isEXEUSE = True Then
                    rWk.Item("EXE") = "実行"
                End If
                dtDMY.Rows.Add(rWk)
            Next
        End If
        DGV.DataSource = dtDMY
    End Sub
    ''' <summary>
    ''' Runs strSql on the shared SQLite connection and always returns a DataTable. A leading SELECT
    ''' fills the table with the result rows. Any other first word runs as a non-query and returns
    ''' one row whose RESULT column holds the affected-row count. errMes is cleared on success and
    ''' set to the exception message on failure, which is also logged.
    ''' </summary>
    Public Function queryData(ByVal strSql As String, ByRef errMes As String, Optional ByVal Trans As SQLiteTransaction = Nothing) As DataTable

        Dim dtWK As New DataTable
        Dim da As New SQLiteDataAdapter
        Dim com As New SQLiteCommand
        Dim retInt As Integer

        Try
            ' If opening fails, errMes becomes NETERR unless it already held text, and an empty
            ' table is returned without running the statement.
            If sqlCon.State = ConnectionState.Closed Then
                conneOpen()
            End If
        Catch ex As Exception
            If errMes = "" Then
                errMes = "NETERR"
            End If
            If dtWK Is Nothing Then dtWK = New DataTable
            Return dtWK
        End Try


        com.Connection = sqlCon
        com.CommandText = strSql

        Try
            If Not Trans Is Nothing Then
                com.Transaction = Trans
            End If
            ' The first word is found by trimming leading whitespace, splitting on space, CR, LF
            ' or tab, and comparing in upper case, so "  select *" counts as a query. Statements
            ' starting with other keywords go to ExecuteNonQuery.
            If strSql.TrimStart.Split({" "c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab})(0).ToUpper = "SELECT" Then
                da.SelectCommand = com
                da.Fill(dtWK)
            Else
                dtWK.Clear()
                retInt = com.ExecuteNonQuery
                dtWK.Columns.Add("RESULT")
                Dim workROW As DataRow = dtWK.NewRow
                workROW.Item("RESULT") = retInt
                dtWK.Rows.Add(workROW)

            End If
            errMes = ""

        Catch ex As Exception
            errMes = ex.Message
            LogSave("ERR..clspts....." & ex.ToString & ":::" & strSql)
        Finally
            da.Dispose()
            com.Dispose()
            ' Reopens the connection if it was left closed, so later calls find it open.
            If sqlCon.State = ConnectionState.Closed Then
                sqlCon.Open()
            End If

        End Try
        Return dtWK

    End Function
    Public Property XMLFile() As String
        Get
            Return _XMLFile
        End Get
        Set(ByVal value As String)
            _XMLFile = value
        End Set
    End Property
    Dim FileName As String
    ''' <summary>
    ''' Path of the log file appended to by LogSave; LogSave returns False until a usable path is
    ''' set.
    ''' </summary>
    Public WriteOnly Property LogFileName
        Set(ByVal value)
            FileName = value
        End Set
    End Property

    Dim txtLog As TextBox
    Public WriteOnly Property textBoxLog() As TextBox
        Set(ByVal value As TextBox)
            txtLog = value
        End Set
    End Property

    Dim _lblSTATUS As Label
    Public WriteOnly Property StatusLabel() As Label
        Set(ByVal value As Label)
            _lblSTATUS = value
        End Set
    End Property

    ''' <summary>
    ''' Clears and then sets the status label text; StatusLabel must be assigned first.
    ''' </summary>
    Public Function Status_Show(ByVal mes As String)
        _lblSTATUS.Text = ""
        _lblSTATUS.Text = mes
    End Function

    ''' <summary>
    ''' Appends one line of the form timestamp::message to the log file in the system default
    ''' encoding and returns True. It returns False on any failure, such as an unset or unwritable
    ''' path. The writer is closed in Finally whether the write succeeds or not.
    ''' </summary>
    Public Function LogSave(ByVal mes As String) As Boolean

        Dim sw As System.IO.StreamWriter
        Dim dt As Date
        Try
            sw = New System.IO.StreamWriter(FileName, True, System.Text.Encoding.Default)

            dt = DateTime.Now
            sw.WriteLine(dt & "::" & mes)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Appends a line to the log text box assigned through textBoxLog and scrolls to it. Once the
    ''' text passes 95% of MaxLength, the oldest MaxLength / 2 characters are removed first. With
    ''' the default MaxLength of 32767, that happens past about 31,129 characters, and 16383.5 is
    ''' rounded to 16384 characters removed.
    ''' </summary>
    Public Sub AppendText(ByVal mes As String)

        If txtLog.Text.Length > txtLog.MaxLength * 0.95 Then
            '' 前半を消去
            txtLog.Text = txtLog.Text.Remove(0, txtLog.MaxLength / 2)

        End If

        txtLog.AppendText(mes)
        txtLog.AppendText(vbCrLf)
        txtLog.SelectionStart = txtLog.Text.Length
        ''//キャレットの位置までスクロール
        txtLog.ScrollToCaret()
        ' DoEvents lets the box repaint during long loops running on the UI thread.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Turns DBNull into NULLTEXT (empty by default) and anything else into its ToString text.
    ''' </summary>
    Public Function NZ(ByVal data As Object, Optional ByVal NULLTEXT As String = "") As String

        If IsDBNull(data) Then
            Return NULLTEXT
        Else
            Return data.ToString
        End If

    End Function

    Public Sub ErrMsg(ByVal msg As String, ByVal cap As String)
        MessageBox.Show(msg, cap, MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub
    ''' <summary>
    ''' Asks the user to confirm closing the form; returns True only when Yes is chosen.
    ''' </summary>
    Public Function CloseMsg() As Boolean
        If MessageBox.Show("フォームを閉じます。よろしいですか？", "終了確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Validates and completes a date typed into ctrl. Blank input passes unless HISSU is True.
    ''' Shortened input is padded on the left with digits of today's yyyyMMdd to make eight digits,
    ''' then checked as yyyy/MM/dd. On success ctrl.Text is replaced with that form; on failure an
    ''' error box is shown and the control, treated as a TextBox, is focused with its text selected.
    ''' </summary>
    Public Function YMDCHK(ByVal frm As Form, ByVal ctrl As Control, ByVal HISSU As Boolean) As Boolean
        Dim SyoriYMD As String = ctrl.Text ''インプット
        Dim calLn As Integer
        Dim YMDWork As String
        Dim Err As Boolean = False

        If SyoriYMD = "" Then
            If HISSU Then
                ErrMsg("入力省略できません", "エラー")
                Return False
            Else
                Return True
            End If

        Else
            ' Two characters are taken as a day of the current month. Otherwise slashes are
            ' removed, and numbers of up to eight digits are normalized to at least four digits,
            ' so 315 becomes 0315.
            If SyoriYMD.Length = 2 Then
                SyoriYMD = Now.ToString("yyyyMM") & SyoriYMD
            ElseIf IsNumeric(SyoriYMD.Replace("/", "")) AndAlso SyoriYMD.Replace("/", "").Length <= 8 Then
                SyoriYMD = CType(SyoriYMD.Replace("/", ""), Integer).ToString("0000")
            End If
        End If

        YMDWork = DateAndTime.Now.ToString("yyyyMMdd")

        If Not IsNumeric(SyoriYMD) Then
            ErrMsg("数字で入力してください", "入力エラー")
            Err = True
        ElseIf SyoriYMD.Length > 8 Then
            ErrMsg("日付が不正です", "入力エラー")
            Err = True

        Else
            calLn = SyoriYMD.Length
            ' Example: after normalizing to 0315 the length is 4, so the first four digits of
            ' today (the year) are prefixed, giving yyyy0315, which is then formatted as
            ' yyyy/03/15.
            YMDWork = DateAndTime.Now.ToString("yyyyMMdd").Substring(0, 8 - calLn)
            YMDWork = YMDWork & SyoriYMD

            '区切り文字の追加
            YMDWork = YMDWork.Substring(0, 4) & "/" & YMDWork.Substring(4, 2) & "/" & YMDWork.Substring(6, 2)

            '日付のチェック
            If Not IsDate(YMDWork) Then
                ErrMsg("日付が不正です", "入力エラー")
                Err = True
            End If
        End If

        If Err Then
            CType(ctrl, TextBox).Focus()
            CType(ctrl, TextBox).SelectAll()

        Else
            ctrl.Text = YMDWork
        End If

        Return Not Err

    End Function

    ''' <summary>
    ''' Makes ctrl active and moves focus to the next tab-stop control after it, wrapping around at
    ''' the end of the form's tab order.
    ''' </summary>
    Public Function NextFocus(ByVal frm As Form, ByVal ctrl As Control)
        frm.ActiveControl = ctrl
        frm.SelectNextControl(ctrl, True, True, True, True)
    End Function

    ''' <summary>
    ''' One loaded settings file: its path and a PARAM table with one row per setting. The file is
    ''' read as root element, then section elements, then key elements. Each key becomes a row with
    ''' OYA set to the section name, KO to the key name and DATA to its inner text.
    ''' </summary>
    Private Structure XmlData
        Public DT As DataTable
        Public XmlFileName As String

        Public Sub New(ByVal lXmlFileName As String)
            DT = New DataTable
            XmlFileName = lXmlFileName

            ' DT was just created with no columns, so the PARAM table with its three columns is
            ' always built here.
            If DT Is Nothing OrElse DT.Columns.Count = 0 Then
                DT = New DataTable("PARAM")
                DT.Columns.Add("OYA")
                DT.Columns.Add("KO")
                DT.Columns.Add("DATA")
            End If

            Dim rowWk As DataRow

            Dim xmlDoc As New System.Xml.XmlDocument
            ' With no resolver, loading does not fetch external DTDs or entities.
            xmlDoc.XmlResolver = Nothing
            Try
                xmlDoc.Load(lXmlFileName)

                For Each WorkNode In xmlDoc.ChildNodes
                    ' A child that is not an element, such as a text or comment node, fails the
                    ' XmlElement cast. The inner Catch then skips the rest of that top-level node
                    ' and continues with the next one.
                    Try
                        For Each workElm As System.Xml.XmlElement In WorkNode.ChildNodes
                            For Each workIbElm As System.Xml.XmlElement In workElm.ChildNodes

                                rowWk = DT.NewRow
                                rowWk.Item("OYA") = workElm.Name
                                rowWk.Item("KO") = workIbElm.Name
                                rowWk.Item("DATA") = workIbElm.InnerText

                                DT.Rows.Add(rowWk)
                            Next
                        Next
                    Catch ex As Exception

                    End Try

                Next
                xmlDoc = Nothing

            Catch ex As Exception
                ' A missing or unreadable file leaves DT empty but with its columns, so lookups
                ' simply find nothing.
                MessageBox.Show("設定ファイル読み込みエラーです。" & vbCrLf & "破損しているか、プログラムのフォルダに存在しません。" & ex.Message)

            End Try


        End Sub
    End Structure

    ''' <summary>
    ''' Returns the DATA value stored under section OYA and key KO, or an empty string if none
    ''' exists. The file is loaded into XmlDatas on first use, and the recursive call then finds it
    ''' cached. Later reads use the cache until NewXmlData reloads the file.
    ''' </summary>
    Public Function GetPARAM(ByVal OYA As String, ByVal KO As String, Optional ByVal XmlFile As String = "") As String

        Dim i As Integer
        Dim FindFlg As Boolean = False
        Dim dv As DataView

        Dim workDT As New DataTable

        If XmlFile = "" Then
            XmlFile = _XMLFile
        End If

        For i = 0 To XmlDatas.Length - 1
            If XmlDatas(i).XmlFileName = XmlFile Then
                workDT = XmlDatas(i).DT
                FindFlg = True
                Exit For
            End If
        Next

        If FindFlg = False Then
            NewXmlData(XmlFile)

            Return GetPARAM(OYA, KO, XmlFile)
        Else

            dv = New DataView
            dv.Table = workDT

            ' OYA and KO are placed in the filter between single quotes, and the first matching
            ' row wins.
            dv.RowFilter = "OYA='" & OYA & "' AND KO='" & KO & "'"


            If dv.Count > 0 Then
                Return dv.Item(0).Item("DATA")
            Else
                Return ""
            End If

        End If

    End Function
    ''' <summary>
    ''' Reloads FilePath into the slot already holding it, or stores it in the spare last slot and
    ''' adds a new spare.
    ''' </summary>
    Private Sub NewXmlData(ByVal FilePath As String)

        Dim i As Integer = 0

        For i = 0 To XmlDatas.Length - 1
            If XmlDatas(i).XmlFileName = FilePath Then
                XmlDatas(i) = New XmlData(FilePath)

                Exit Sub
            End If
        Next

        XmlDatas(XmlDatas.Length - 1) = New XmlData(FilePath)
        ReDim Preserve XmlDatas(XmlDatas.Length)

    End Sub

    ''' <summary>
    ''' Stores Data under OYA and KO and rewrites the whole file. The XML is first written to
    ''' Setteidummy.xml in the program folder and then copied over the target, and Finally reloads
    ''' the cache from disk. Write errors are shown in an error box, and the reload means an
    ''' in-memory change that was not written is discarded.
    ''' </summary>
    Public Sub SetPARAM(ByVal OYA As String, ByVal KO As String, ByVal Data As String, Optional ByVal XmlFile As String = "")

        Dim writer As System.Xml.XmlTextWriter
        Dim TMPXML As String = Application.StartupPath & "\Setteidummy.xml"
        Dim i As Integer
        If XmlFile = "" Then
            XmlFile = _XMLFile
        End If
        Dim WorkOYA As String = ""

        Try
            Dim dv As New DataView
            Dim FindFlg As Boolean = False
            Dim FirstFlg As Boolean = False
            Dim workDT As New DataTable

            For i = 0 To XmlDatas.Length - 1
                If XmlDatas(i).XmlFileName = XmlFile Then
                    workDT = XmlDatas(i).DT
                    FindFlg = True
                    Exit For
                End If
            Next

            ' An uncached file that exists is loaded and the call repeated. One that does not
            ' exist yet is created holding only this single setting.
            If FindFlg = False Then
                If Not System.IO.File.Exists(XmlFile) Then
                    FirstFlg = True
                Else
                    NewXmlData(XmlFile)
                    SetPARAM(OYA, KO, Data, XmlFile)
                    Exit Sub
                End If
            End If


            writer = New System.Xml.XmlTextWriter(TMPXML, System.Text.Encoding.GetEncoding("Shift_JIS"))
            writer.Formatting = System.Xml.Formatting.Indented

            writer.WriteStartDocument()
            writer.WriteStartElement("SETTEI")

            If FirstFlg Then
                '初回

                writer.WriteStartElement(OYA, Nothing)

                writer.WriteElementString(KO, Data)
            Else
                dv.Table = workDT

                dv.RowFilter = "OYA='" & OYA & "' AND KO='" & KO & "'"
                If dv.Count > 0 Then
                    ' Existing key: the cached row is updated in place, then all rows are written
                    ' back.
                    dv.Item(0).BeginEdit()
                    dv.Item(0).Item("DATA") = Data
                    dv.Item(0).EndEdit()

                    Dim rowcnt As Integer = workDT.Rows.Count - 1
                    For i = 0 To rowcnt
                        ' Rows are grouped by OYA: a section element opens whenever OYA changes
                        ' and closes before it changes again. This depends on rows of one section
                        ' being adjacent, which is how loading produces them.
                        If Not WorkOYA = workDT.Rows(i).Item("OYA") Then
                            writer.WriteStartElement(workDT.Rows(i).Item("OYA"), Nothing)
                        End If


                        writer.WriteElementString(workDT.Rows(i).Item("KO"), workDT.Rows(i).Item("DATA"))

                        WorkOYA = workDT.Rows(i).Item("OYA")

                        If i = workDT.Rows.Count - 1 OrElse Not WorkOYA = workDT.Rows(i + 1).Item("OYA") Then
                            writer.WriteEndElement()
                        End If

                    Next
                Else
                    ' New key: existing rows are copied, and the new key is written just before
                    ' its section closes. Example: with rows (A,x), (A,y), (B,z), setting (A,w)
                    ' writes A holding x, y, w and then B holding z. Setting (C,v) instead leaves
                    ' A and B as they were and adds section C with v after them.
                    Dim bFindOYA As Boolean = False
                    Dim rowcnt As Integer = workDT.Rows.Count - 1
                    For i = 0 To rowcnt

                        If Not WorkOYA = workDT.Rows(i).Item("OYA") Then
                            writer.WriteStartElement(workDT.Rows(i).Item("OYA"), Nothing)
                        End If

                        writer.WriteElementString(workDT.Rows(i).Item("KO"), workDT.Rows(i).Item("DATA"))

                        WorkOYA = workDT.Rows(i).Item("OYA")

                        If OYA = workDT.Rows(i).Item("OYA") Then
                            bFindOYA = True
                        End If

                        If i = workDT.Rows.Count - 1 OrElse Not WorkOYA = workDT.Rows(i + 1).Item("OYA") Then
                            If bFindOYA AndAlso OYA = WorkOYA Then
                                writer.WriteElementString(KO, Data)
                            End If

                            writer.WriteEndElement()

                        End If

                    Next

                    If Not bFindOYA Then  '' OYA を書いてない場合
                        writer.WriteStartElement(OYA, Nothing)

                        writer.WriteElementString(KO, Data)
                    End If

                End If


            End If


            ' Closes the section opened for a first or new-section write, or otherwise the root;
            ' XmlTextWriter.Close then ends any element still open.
            writer.WriteEndElement()

            writer.Flush()
            writer.Close()
            ' Copying the finished temporary file over the target leaves the target untouched if
            ' writing failed before this point.
            System.IO.File.Copy(TMPXML, XmlFile, True)

        Catch ex As Exception
            ErrMsg("設定ファイル書き込みエラーです。" & vbCrLf & ex.Message, "エラー")
        Finally
            If writer IsNot Nothing AndAlso writer.WriteState <> System.Xml.WriteState.Closed _
                Then
                writer.Close()
            End If

            NewXmlData(XmlFile)

        End Try

    End Sub
    ''' <summary>
    ''' Clears every setting by replacing the file with an empty SETTEI root, written through the
    ''' same temporary file as SetPARAM. Nothing is written when the file is neither cached nor on
    ''' disk, but Exit Sub inside Try still runs Finally, which reloads the cache for that path.
    ''' </summary>
    Public Sub DelPARAM(Optional ByVal XmlFile As String = "")

        Dim writer As System.Xml.XmlTextWriter
        Dim TMPXML As String = Application.StartupPath & "\Setteidummy.xml"
        Dim i As Integer

        If XmlFile = "" Then
            XmlFile = _XMLFile
        End If


        Try
            Dim dv As New DataView
            Dim FindFlg As Boolean = False

            Dim workDT As New DataTable

            For i = 0 To XmlDatas.Length - 1
                If XmlDatas(i).XmlFileName = XmlFile Then
                    workDT = XmlDatas(i).DT
                    FindFlg = True
                    Exit For
                End If
            Next

            If FindFlg = False Then
                If Not System.IO.File.Exists(XmlFile) Then
                    Exit Sub
                End If
            End If

            writer = New System.Xml.XmlTextWriter(TMPXML, System.Text.Encoding.GetEncoding("Shift_JIS"))
            writer.Formatting = System.Xml.Formatting.Indented

            writer.WriteStartDocument()
            writer.WriteStartElement("SETTEI")

            writer.WriteEndElement()

            writer.Flush()
            writer.Close()

            System.IO.File.Copy(TMPXML, XmlFile, True)

        Catch ex As Exception
            ErrMsg("設定ファイル書き込みエラーです。" & vbCrLf & ex.Message, "エラー")
        Finally
            If writer IsNot Nothing AndAlso writer.WriteState <> System.Xml.WriteState.Closed _
            Then
                writer.Close()
            End If
            NewXmlData(XmlFile)
        End Try

    End Sub


    ''' <summary>
    ''' Delegate matching SetText so the call can be marshalled through Invoke.
    ''' </summary>
    Public Delegate Sub SetTextCallback(ByVal text As String, ByVal lstBox As ListBox)
    Public _frm As Form
    ''' <summary>
    ''' Adds text to lstBox from any thread. Off the UI thread, the call is sent through
    ''' _frm.Invoke, which waits while SetText runs again on the form's thread, where InvokeRequired
    ''' is False and the item is added. _frm must be set before a background thread calls this.
    ''' </summary>
    Public Sub SetText(ByVal text As String, ByVal lstBox As ListBox)
        ' InvokeRequiredプロパティがTrueの場合、異なるスレッドからコントロールを操作している
        If lstBox.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            _frm.Invoke(d, New Object() {text, lstBox})
        Else
            lstBox.Items.Add(text)
        End If
    End Sub


End Class
