''' <summary>
''' Tests drive the dialogs through a timer that checks the first open form. For Form1, it types the
''' stored password and clicks OK. For any other form, it records Form2's label text or the form's
''' caption, closes the form and stops. Decrypt encrypts {1, 2, 3} with the SHA-256 of "秘密",
''' prefixes the IV, and saves the result as test.txt.esa. It deletes test.txt, points FilePath at
''' the encrypted file, runs Main and returns the recorded text. Dropping ".esa" recreates test.txt
''' only when the password is right.
''' </summary>
Public Class Form2Test

    ReadOnly data As Byte() = {1, 2, 3}
    ReadOnly path As String = IO.Path.GetTempPath & "test.txt"
    WithEvents Timer1 As New Timer With {.Enabled = True}
    Dim password, label As String

    Sub Timer1_Tick() Handles Timer1.Tick
        Dim f = Application.OpenForms(0)
        If TypeOf f Is Form1 Then
            CType(f, Form1).TextBox1.Text = password
            CType(f, Form1).Button1.PerformClick()
        Else
            label = If(TypeOf f Is Form2, CType(f, Form2).Label1.Text, f.Text)
            f.Close()
            Timer1.Stop()
        End If
    End Sub

    Function Decrypt(password As String) As String
        Me.password = password
        Dim iv(15) As Byte
        Dim key = Security.Cryptography.SHA256.Create.ComputeHash(Text.Encoding.UTF8.GetBytes("秘密"))
        IO.File.WriteAllBytes(path & ".esa", iv.Concat(Security.Cryptography.Aes.Create.CreateEncryptor(key, iv).TransformFinalBlock(data, 0, data.Length)).ToArray)
        IO.File.Delete(path)
        FilePath = path & ".esa"
        Main()
        Return label
    End Function

    <Fact>
    Sub ShowsUsageWithoutFile()
        FilePath = ""
        Main()
        Assert.Equal(title, label)
    End Sub

    <Fact>
    Sub DecryptsWithRightPassword()
        Assert.Equal("復号化が完了しました。", Decrypt("秘密"))
        Assert.Equal(data, IO.File.ReadAllBytes(path))
    End Sub

    <Fact>
    Sub RefusesWrongPassword()
        Assert.Equal("パスワードが違います。", Decrypt("違う"))
        Assert.False(IO.File.Exists(path))
    End Sub

End Class
