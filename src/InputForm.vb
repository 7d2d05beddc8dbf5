''' <summary>
''' Collects an input path, picked through an open dialog, and an output path, named through a save
''' dialog, then passes both to RunProcess when Button1 is clicked. The dialogs only fill the text
''' boxes, so typed paths work too.
''' </summary>
Public Class InputForm

    Private Sub InputForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.txt_Version.Text = My.Application.Info.Version.ToString
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Reads the text boxes at click time, so a hand-typed path counts the same as a chosen
        ' one.
        RunProcess(tbx_ShpFilePath.Text, tbx_AATFilePath.Text)
    End Sub

    Private Sub btn_ShpFileChooser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ShpFileChooser.Click
        ' The ShowDialog result is ignored; the path is copied in the FileOk handler, which runs
        ' only when a file is accepted.
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub btn_AATFileChooser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AATFileChooser.Click
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Me.tbx_ShpFilePath.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Me.tbx_AATFilePath.Text = SaveFileDialog1.FileName
    End Sub

End Class
