''' <summary>
''' A password prompt with a masked text box and an OK button that Enter also triggers. Clicking OK
''' stores the SHA-256 hash of the UTF-8 text in EncKey and sets DialogResult to OK.
''' </summary>
Public Class Form1
    Inherits Form

    Friend TextBox1 As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Top = 30}

    Public Sub New()
        Text = title
        Controls.AddRange({TextBox1, Button1})
        AcceptButton = Button1
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        EncKey = System.Security.Cryptography.SHA256.Create.ComputeHash(System.Text.Encoding.UTF8.GetBytes(TextBox1.Text))
        DialogResult = DialogResult.OK
    End Sub

End Class
