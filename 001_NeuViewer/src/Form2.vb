''' <summary>
''' Asks which kind of search to run for an unavailable page and leaves the answer, "Text",
''' "Images" or "Videos", in GoogleSearchOk.txt for GoogleSearch to read. Closing it any other way
''' leaves no file, and the address is loaded again unchanged.
''' </summary>
Public Class Form2

    Private ReadOnly Property strChoiceFile As String
        Get
            Return Begin.Form.strApplicationDataFolder & "\GoogleSearchOk.txt"
        End Get
    End Property

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FileIO.FileSystem.FileExists(strChoiceFile) Then FileIO.FileSystem.DeleteFile(strChoiceFile)
    End Sub

    Private Sub ButtonChoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonText.Click, ButtonImages.Click, ButtonVideos.Click
        FileIO.FileSystem.WriteAllText(strChoiceFile, CType(sender, Button).Tag.ToString(), False)
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
