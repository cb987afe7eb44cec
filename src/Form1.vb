Imports System.Data.SQLite
Imports System.Security.Cryptography

Public Class Form1

    ''' <summary>
    ''' The login key is the MD5 hex of the password, as Form2.Button5 stores it in PASS. On the
    ''' first start PASS is empty, and the password typed here is registered as the login password.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' queryData reports failures through errMsg, which starts empty. Only the value left after
        ' the SELECT is checked below.
        Dim errMsg As String = ""
        If txtPass.Text = "" Then
            MessageBox.Show("パスワードを入力してください。", "入力確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim passKey As String
        Using md5Hash As MD5 = MD5.Create()
            passKey = clsMIROLIX.GetMd5Hash(md5Hash, txtPass.Text)
        End Using

        ' Creating PASS when it is missing lets the very first start work against a new, empty
        ' database file.
        clsMIROLIX.queryData("CREATE TABLE IF NOT EXISTS PASS (PASS NVARCHAR(128), PASSBK NVARCHAR(512))", errMsg)
        Dim dtPass As DataTable = clsMIROLIX.queryData("SELECT PASS FROM PASS", errMsg)
        If errMsg <> "" Then
            MessageBox.Show("データベース処理エラー：" & Environment.NewLine & errMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' No PASS row means this is the first start. The typed password becomes the login
        ' password, and PASSBK keeps it encrypted under "0000" so it can be read back later.
        If dtPass.Rows.Count = 0 Then
            '初回：入力したパスワードを登録
            Dim result As Byte() = clsMIROLIX.MakeCrypt(txtPass.Text, "0000", True)
            Dim sumTemp As String = ""
            ' Each byte is written as unpadded hex and the bytes are joined by spaces, so 0x0A and
            ' 0xFF give "A FF". The test helpers split on the spaces to read the bytes back.
            For i As Integer = 0 To result.Length - 1
                sumTemp &= Hex(result(i)) & " "
            Next
            Using com As New SQLiteCommand("INSERT INTO PASS (PASS, PASSBK) VALUES (@PASS, @PASSBK)", sqlCon)
                com.Parameters.AddWithValue("@PASS", passKey)
                com.Parameters.AddWithValue("@PASSBK", sumTemp.TrimEnd)
                com.ExecuteNonQuery()
            End Using
        ElseIf dtPass.Rows(0).Item("PASS").ToString <> passKey Then
            MessageBox.Show("パスワードが正しくありません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        ' Form1 stays hidden while Form2 runs modally. It closes itself once ShowDialog returns,
        ' so the login form ends when Form2 is done.
        Dim frm As New Form2
        frm._PassKey = passKey
        Me.Hide()
        frm.ShowDialog()
        frm.Dispose()
        Me.Close()
    End Sub

End Class
