''' <summary>
''' On load, reads FilePath, uses its first 16 bytes as the IV and decrypts the rest with EncKey. It
''' writes the plaintext to FilePath minus its last four characters and reports success. A
''' CryptographicException, such as a padding failure from a wrong key, shows the wrong-password
''' message instead and writes no file.
''' </summary>
Public Class Form2
    Inherits Form

    Friend Label1 As New Label With {.AutoSize = True}

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = title
        Controls.Add(Label1)
        Dim data = IO.File.ReadAllBytes(FilePath) '先頭16バイトがIV、残りがAES-256-CBCの暗号文
        Dim aes = System.Security.Cryptography.Aes.Create
        Try
            data = aes.CreateDecryptor(EncKey, data.Take(16).ToArray).TransformFinalBlock(data, 16, data.Length - 16)
            IO.File.WriteAllBytes(Mid(FilePath, 1, Len(FilePath) - 4), data)
            Label1.Text = "復号化が完了しました。"
        Catch ex As System.Security.Cryptography.CryptographicException
            Label1.Text = "パスワードが違います。"
        End Try
    End Sub

End Class
