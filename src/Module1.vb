''' <summary>
''' Program entry point: checks that the command line names one existing file ending in ".esa",
''' shows a warning and quits on any failure, then shows Form1 as a modal dialog and runs Form2 only
''' if it returns OK.
''' </summary>
Module Module1

    Friend EncKey As Byte()
    ''' <summary>
    ''' Command() gives all arguments as one string, so it is empty when the tool is double-clicked.
    ''' </summary>
    Friend FilePath As String = Command()
    Friend title As String = "ファイル復号化ツール"
    Private title2 As String = "ファイル復号化ツール"

    <STAThread>
    Public Sub Main()

        Application.EnableVisualStyles()

        If FilePath = "" Then
            MsgBox("ESAファイルを " & title2 & " で復号化するには、" & vbCrLf _
                   & title2 & " のアイコンへドラッグ＆ドロップします。" _
                   & vbCrLf & vbCrLf _
                   & title2 & " のアイコンをダブルクリックしないで下さい。", MsgBoxStyle.Exclamation, title)
            Exit Sub
        End If

        If Mid(FilePath, 1, 1) = """" Then
            ' Drops the first and last character, so "C:\a.esa" in quotes becomes C:\a.esa.
            FilePath = Mid(FilePath, 2, Len(FilePath) - 2) 'ファイルパスの前にダブルクオートが入る場合ある?
        End If

        If FilePath.Substring(FilePath.Length - 1) = "　" Then 'DVD-Writeで末尾が全角空白付加
            MsgBox("名前の末尾が空白のファイルは処理できません。", MsgBoxStyle.Exclamation, title)
            End
        End If

        If Not System.IO.File.Exists(FilePath) Then 'ファイルが存在しない場合の対処
            MsgBox("フォルダや複数ファイル、存在しないファイルが指定されました。", MsgBoxStyle.Exclamation, title)
            End
        End If

        ' Takes the last four characters, so "x.ESA" gives ".esa".
        If LCase(Mid(FilePath, Len(FilePath) - 3)) <> ".esa" Then 'ESAファイルを指定しなかった場合の対処
            MsgBox("ESAファイル以外が指定されました。" & vbCrLf & "ESAファイルを指定してください。", MsgBoxStyle.Exclamation, title)
            End
        End If

        Dim f1 As New Form1
        If f1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Application.Run(New Form2)
        End If

    End Sub

End Module
