''' <summary>
''' Unlocks a restriction with a license key. The OK button saves the key under the MYDATA/CHECK
''' setting through clsMIROLIX only when the text box matches the fixed key. On load, if that
''' setting already holds the key, the input and button are locked.
''' </summary>
Public Class Form3

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If TextBox1.Text = "LICENSE-KEY-PLACEHOLDER" Then
            clsMIROLIX.SetPARAM("MYDATA", "CHECK", "LICENSE-KEY-PLACEHOLDER", "")
            MessageBox.Show("制限解除しました。フォームを閉じます。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.Close()
        Else
            MessageBox.Show("ライセンスキーが正しくありません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' GetPARAM's third argument is the fallback. When nothing is stored yet, the comparison
        ' simply fails and the form stays editable.
        If clsMIROLIX.GetPARAM("MYDATA", "CHECK", "").ToString = "LICENSE-KEY-PLACEHOLDER" Then
            btnOK.Enabled = False
            TextBox1.Text = "*****"
            TextBox1.Enabled = False
            btnOK.Text = "制限解除済み"
        End If
    End Sub
End Class
