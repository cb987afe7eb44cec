' Lists files in a grid and offers a button on each row to open the file's folder, send the file
' to the recycle bin, or open it with a program picked from a context menu. The caller sets
' PGPath, a table with PGNAME and PGPATH columns, before the form loads, because Load turns each
' PGNAME into a menu item. DT_Show passes the caller's file table to GridBind, which copies it
' into a new table and binds that to the grid. The EXE button stores the row's path in execFile,
' and the menu click later launches the chosen program with it. The module below holds the shared
' SQLite connection and settings object.
Imports System.Data.SQLite

Public Class Formlist

    ''' <summary>
    ''' Starts as an empty table, so if PGPath is never set, Load adds no menu items and there is
    ''' nothing to launch.
    ''' </summary>
    Private _PgPathDT As DataTable = New DataTable

    ''' <summary>
    ''' Carries the file path from the EXE button click to the menu click that consumes it. An empty
    ''' string means no file is waiting.
    ''' </summary>
    Private execFile As String = ""

    Public Property PGPath As DataTable
        Get
            Return _PgPathDT
        End Get
        Set(value As DataTable)
            _PgPathDT = value
        End Set
    End Property

    Private Sub Formlist_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.lblPGNAME.Text = ""
        ' Items are added in row order, but ContextMenuStrip2_ItemClicked picks the row from the
        ' number at the start of the item text, not from the item's position.
        For ii As Integer = 0 To _PgPathDT.Rows.Count - 1
            ContextMenuStrip2.Items.Add(_PgPathDT.Rows(ii)("PGNAME").ToString)
            lblPGNAME.Text &= _PgPathDT.Rows(ii)("PGNAME").ToString & vbCrLf
        Next

    End Sub

    Private Sub ListBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Each spec is "header,width,type". The caller's table is mapped by position: its first column
    ''' fills the file-name column and its second fills the size column. The first column must hold
    ''' the full path, because the row buttons treat cell 0 as one.
    ''' </summary>
    Sub DT_Show(ByVal dt As DataTable)
        Dim colname(1) As String

        colname(0) = "ファイル名称,500,S"
        colname(1) = "ファイルサイズ,100,I"

        GridBind(dt, DataGridView1, colname)


    End Sub

    ''' <summary>
    ''' Builds columns Col1..ColN from the specs, followed by the SEL, DEL and EXE button columns.
    ''' Values from dt are copied by column position. Extra dt columns are ignored, and missing ones
    ''' leave the cell empty.
    ''' </summary>
    Public Sub GridBind(ByVal dt As DataTable, ByVal DGV As DataGridView, ByVal colName As String())
        Dim dtmain As New DataTable
        Dim ii As Integer = 0
        Dim ij As Integer = 0
        Dim dr As DataRow

        DGV.Columns.Clear()
        DGV.AutoGenerateColumns = False

        For ii = 0 To colName.Length - 1
            Dim dgvColumn As New DataGridViewColumn
            Dim dgvStyle As New DataGridViewCellStyle

            dgvStyle.Font = New Font("MS UI Gothic", 9, FontStyle.Regular, GraphicsUnit.Point, 128)
            dgvStyle.WrapMode = DataGridViewTriState.NotSet


            ' Every spec needs at least three comma-separated fields, or GetValue(2) throws. Type
            ' "I" creates a Long column shown right-aligned with thousands separators, so "2048"
            ' appears as "2,048". Every other letter is treated as left-aligned text.
            If colName(ii).Split(",").GetValue(2) = "I" Then
                dgvStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgvStyle.Format = "#,##0"
                dtmain.Columns.Add("Col" & (ii + 1), GetType(Long))
            Else
                dgvStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dtmain.Columns.Add("Col" & (ii + 1), GetType(String))
            End If

            '見出し中央
            Dim dgvtStyle As New DataGridViewCellStyle
            dgvtStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvtStyle.Font = New Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, 128)
            dgvColumn.HeaderCell.Style = dgvtStyle


            dgvColumn.HeaderText = colName(ii).Split(",").GetValue(0)
            Dim dgvtmp As New DataGridViewTextBoxCell
            dgvColumn.CellTemplate = dgvtmp
            dgvColumn.SortMode = DataGridViewColumnSortMode.Automatic
            dgvColumn.DataPropertyName = "Col" & (ii + 1)
            dgvColumn.DefaultCellStyle = dgvStyle
            dgvColumn.Name = "Col" & (ii + 1)
            dgvColumn.ReadOnly = True

            ' The width text is converted at run time, so "500" becomes 500 pixels. A non-numeric
            ' width throws here.
            dgvColumn.Width = colName(ii).Split(",").GetValue(1)

            DGV.Columns.Add(dgvColumn)
            dgvColumn = Nothing
            dgvtmp = Nothing
        Next ii

        ' The button captions come from these bound data columns, so each row's button shows the
        ' text written into its row below.
        dtmain.Columns.Add("SEL")
        dtmain.Columns.Add("DEL")
        dtmain.Columns.Add("EXE")

        Dim colSEL As New DataGridViewButtonColumn
        Dim colDEL As New DataGridViewButtonColumn
        Dim colEXE As New DataGridViewButtonColumn

        Dim stySEL As New DataGridViewCellStyle
        Dim styDEL As New DataGridViewCellStyle
        Dim styEXE As New DataGridViewCellStyle

        '見出し中央
        Dim styHeader As New DataGridViewCellStyle
        styHeader.Alignment = DataGridViewContentAlignment.MiddleCenter
        styHeader.Font = New Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, 128)

        '中央 ボタン1
        stySEL.Alignment = DataGridViewContentAlignment.MiddleCenter
        stySEL.Font = New Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, 128)
        stySEL.ForeColor = Color.Blue
        stySEL.SelectionBackColor = Color.FromArgb(192, 255, 255)
        stySEL.SelectionForeColor = Color.Navy
        colSEL.DataPropertyName = "SEL"
        colSEL.DefaultCellStyle = stySEL
        colSEL.HeaderCell.Style = styHeader
        colSEL.HeaderText = "表示"
        colSEL.Name = "SEL"
        colSEL.ReadOnly = True
        colSEL.Width = 50

        '中央 ボタン2
        styDEL.Alignment = DataGridViewContentAlignment.MiddleCenter
        styDEL.Font = New Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, 128)
        styDEL.ForeColor = Color.Red
        styDEL.SelectionBackColor = Color.FromArgb(255, 192, 192)
        styDEL.SelectionForeColor = Color.FromArgb(192, 0, 0)
        colDEL.DataPropertyName = "DEL"
        colDEL.DefaultCellStyle = styDEL
        colDEL.HeaderCell.Style = styHeader
        colDEL.HeaderText = "削除"
        colDEL.Name = "DEL"
        colDEL.ReadOnly = True
        colDEL.Width = 50

        '中央 ボタン3
        styEXE.Alignment = DataGridViewContentAlignment.MiddleCenter
        styEXE.Font = New Font("MS UI Gothic", 9, FontStyle.Bold, GraphicsUnit.Point, 128)
        styEXE.ForeColor = System.Drawing.Color.Green
        styEXE.SelectionBackColor = System.Drawing.Color.FromArgb(192, 192, 255)
        styEXE.SelectionForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        colEXE.DataPropertyName = "EXE"
        colEXE.DefaultCellStyle = styEXE
        colEXE.HeaderCell.Style = styHeader
        colEXE.HeaderText = "実行"
        colEXE.Name = "EXE"
        colEXE.ReadOnly = True
        colEXE.Width = 50

        DGV.Columns.Add(colSEL)
        DGV.Columns.Add(colDEL)
        DGV.Columns.Add(colEXE)

        For ii = 0 To dt.Rows.Count - 1
            dr = dtmain.NewRow

            For ij = 0 To colName.Length - 1

                ' This guard keeps a dt with fewer columns than specs from throwing. The text
                ' copied into an "I" column must parse as an integer.
                If ij < dt.Columns.Count Then
                    dr("Col" & (ij + 1)) = dt.Rows(ii).Item(ij).ToString
                End If
            Next

            dr("SEL") = "表示"
            dr("DEL") = "削除"
            dr("EXE") = "実行"

            dtmain.Rows.Add(dr)
        Next

        ' AutoGenerateColumns was turned off earlier, so only the columns defined above appear,
        ' even though dtmain is the data source.
        DGV.DataSource = dtmain

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

        ' Header clicks have RowIndex -1 and are skipped. Text columns are skipped by the type
        ' check, so only the three button columns react.
        If TypeOf DataGridView1.Columns.Item(e.ColumnIndex) Is DataGridViewButtonColumn AndAlso e.RowIndex <> -1 Then
            Dim fpath As String = ""
            fpath = DataGridView1.Rows(e.RowIndex).Cells(0).Value
            Dim fname As String = DataGridView1.Rows(e.RowIndex).Cells(1).Value
            Select Case DataGridView1.Columns(e.ColumnIndex).Name
                ' Opens Explorer on the folder that contains the path in cell 0, quoting it so
                ' folders with spaces still open.
                Case "SEL"
                    'フォルダを開く
                    'Windows エクスプローラでカレントフォルダを開く
                    Shell("explorer """ & System.IO.Path.GetDirectoryName(fpath) & """", vbMinimizedFocus)

                Case "DEL"
                    '該当レコードの削除
                    If MessageBox.Show("削除してもよろしいですか？", "削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        ' Cancelling the shell's delete dialog raises OperationCanceledException,
                        ' because the default cancel option throws; it is shown, and the row stays.
                        Try
                            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(fpath, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                            ' The grid row is removed only after DeleteFile returns. If deletion
                            ' fails or is cancelled, the exception skips this line and the row
                            ' stays.
                            CType(DataGridView1.Rows(e.RowIndex).DataBoundItem, DataRowView).Delete()
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End If

                Case "EXE"
                    ' The menu is attached to the EXE column and shown near the cursor.
                    ' Subtracting the form's Left and Top turns screen coordinates into
                    ' form-relative ones, and the extra 20 pixels lifts the menu above the
                    ' pointer.
                    execFile = fpath
                    DataGridView1.Columns(e.ColumnIndex).ContextMenuStrip = Me.ContextMenuStrip2
                    DataGridView1.Columns(e.ColumnIndex).ContextMenuStrip.Show(Me, MousePosition.X - Me.Left, MousePosition.Y - Me.Top - 20)

            End Select
        End If

    End Sub

    Private Sub CPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CPToolStripMenuItem.Click
        Dim selNo As Integer = 0

        ' Copies cell 0, the full path, of the row holding the first selected cell. Nothing
        ' happens if no cell is selected.
        If DataGridView1.SelectedCells.Count <> 0 Then
            selNo = DataGridView1.SelectedCells.Item(0).RowIndex
            My.Computer.Clipboard.SetText(DataGridView1.Item(0, selNo).Value.ToString)

        End If

    End Sub

    ''' <summary>
    ''' Item text must start with a 1-based number and a dot. For example, "2.xxx" runs PGPATH from
    ''' row 1. Without a dot, pgNo stays 0 and no valid row is addressed.
    ''' </summary>
    Private Sub ContextMenuStrip2_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip2.ItemClicked
        'クリックされた項目のテキスト
        Dim cmName As String = e.ClickedItem.Text
        Dim pgNo As Integer
        Dim execString As String = ""

        If cmName.Split(".").Length > 1 Then
            pgNo = CInt(cmName.Split(".").GetValue(0))
        End If
        execString = Me.PGPath.Rows(pgNo - 1)("PGPATH").ToString

        ' Once attached, the menu can also open from a right-click on the EXE column, when no file
        ' has been chosen. In that case execFile is empty and nothing runs.
        If execFile <> "" Then
            ' The command line is the program path, a space, and the file path in quotes. The
            ' program path itself is passed without quotes.
            Shell(execString & " """ & execFile & """", vbNormalFocus)
            ' Clearing the path stops a later menu click from reopening the same file without
            ' another EXE click.
            execFile = ""
        End If

        ContextMenuStrip2.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class


''' <summary>
''' There is one connection and one MIROLIXClass for the whole program.
''' </summary>
Module MMirolix
    Public sqlCon As New SQLiteConnection
    Public clsMIROLIX As New MIROLIXClass
    Public pubTANTOCD As String
    Public pubTANTONM As String
    Public pubLOCADATA As String
    Public pubPALETDATA As String

    Public _Authr As Boolean = False

    ''' <summary>
    ''' Describes one grid column. GetColText turns it into a spec string whose first three fields
    ''' match what GridBind reads.
    ''' </summary>
    Public Structure ColData

        Enum TYPES
            int
            singles
            str
            strRight
        End Enum

        Dim COLNAME As String
        Dim HeaderText As String
        Dim ColWidth As Integer
        Dim colType As TYPES
        Dim COLID As String
        Dim colNo As Integer
        Dim colReadOnly As Boolean
        Dim colVisible As Boolean
        Dim colAutoWidth As Boolean

        Public Sub setProperty(ByVal cname As String,
                               ByVal header As String,
                               ByVal cwidth As Integer,
                               ByVal cotype As TYPES,
                               Optional isReadOnly As Boolean = False,
                               Optional isVisible As Boolean = True,
                               Optional isAutoWidth As Boolean = False
                               )
            COLNAME = cname
            HeaderText = header
            ColWidth = cwidth
            colType = cotype
            colReadOnly = isReadOnly
            colVisible = isVisible
            colAutoWidth = isAutoWidth

        End Sub

        ''' <summary>
        ''' For example, setProperty("A", "名前", 120, TYPES.int) yields "名前,120,I,False,True,False".
        ''' Type str maps to "M" and strRight maps to "W", and GridBind shows both as left-aligned
        ''' text. COLNAME, COLID and colNo are not part of the string.
        ''' </summary>
        Public Function GetColText() As String
            Dim wstr As String = HeaderText & "," & ColWidth

            Select Case colType
                Case TYPES.strRight
                    wstr &= ",W"
                Case TYPES.int
                    wstr &= ",I"
                Case TYPES.singles
                    wstr &= ",S"
                Case Else
                    wstr &= ",M"
            End Select
            wstr &= "," & colReadOnly
            wstr &= "," & colVisible
            wstr &= "," & colAutoWidth

            Return wstr
        End Function


    End Structure

    ''' <summary>
    ''' Reads the connection string from the SERVER/STRING setting on every call but applies it only
    ''' while the connection is closed. Calling this on an already open connection leaves it
    ''' unchanged. Errors from Open propagate to the caller.
    ''' </summary>
    Public Function conneOpen() As Boolean

        Dim constring As String = clsMIROLIX.GetPARAM("SERVER", "STRING", "")


        If sqlCon.State = ConnectionState.Closed Then
            sqlCon.ConnectionString = constring
            sqlCon.Open()
        End If

    End Function

    ''' <summary>
    ''' Closes only an open connection, so a second call, or a call before conneOpen, does nothing.
    ''' </summary>
    Public Function conneClose() As Boolean

        If sqlCon.State = ConnectionState.Open Then
            sqlCon.Close()
        End If

    End Function

End Module
