<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelQuestion As System.Windows.Forms.Label
    Friend WithEvents ButtonText As System.Windows.Forms.Button
    Friend WithEvents ButtonImages As System.Windows.Forms.Button
    Friend WithEvents ButtonVideos As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelQuestion = New System.Windows.Forms.Label()
        Me.ButtonText = New System.Windows.Forms.Button()
        Me.ButtonImages = New System.Windows.Forms.Button()
        Me.ButtonVideos = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelQuestion
        '
        Me.LabelQuestion.Location = New System.Drawing.Point(12, 9)
        Me.LabelQuestion.Name = "LabelQuestion"
        Me.LabelQuestion.Size = New System.Drawing.Size(324, 30)
        Me.LabelQuestion.TabIndex = 0
        Me.LabelQuestion.Text = "The Web page You requested is unavailable.  Would You Like To Google It ?"
        '
        'ButtonText
        '
        Me.ButtonText.Location = New System.Drawing.Point(12, 45)
        Me.ButtonText.Name = "ButtonText"
        Me.ButtonText.Size = New System.Drawing.Size(75, 23)
        Me.ButtonText.TabIndex = 1
        Me.ButtonText.Tag = "Text"
        Me.ButtonText.Text = "&Text"
        '
        'ButtonImages
        '
        Me.ButtonImages.Location = New System.Drawing.Point(93, 45)
        Me.ButtonImages.Name = "ButtonImages"
        Me.ButtonImages.Size = New System.Drawing.Size(75, 23)
        Me.ButtonImages.TabIndex = 2
        Me.ButtonImages.Tag = "Images"
        Me.ButtonImages.Text = "&Images"
        '
        'ButtonVideos
        '
        Me.ButtonVideos.Location = New System.Drawing.Point(174, 45)
        Me.ButtonVideos.Name = "ButtonVideos"
        Me.ButtonVideos.Size = New System.Drawing.Size(75, 23)
        Me.ButtonVideos.TabIndex = 3
        Me.ButtonVideos.Tag = "Videos"
        Me.ButtonVideos.Text = "&Videos"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(261, 45)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Cancel"
        '
        'Form2
        '
        Me.AcceptButton = Me.ButtonText
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(348, 80)
        Me.Controls.Add(Me.LabelQuestion)
        Me.Controls.Add(Me.ButtonText)
        Me.Controls.Add(Me.ButtonImages)
        Me.Controls.Add(Me.ButtonVideos)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Google It ?"
        Me.ResumeLayout(False)

    End Sub
End Class
