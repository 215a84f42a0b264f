''' <summary>
''' Yes/No dialog: loading binds the buttons to Yes and No results, and showing plays the
''' exclamation sound and draws a warning icon at (20, 20).
''' </summary>
Public Class FormConfirm


    Private Sub FormConfirm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btnYes.DialogResult = DialogResult.Yes
        btnNo.DialogResult = DialogResult.No
    End Sub

    Private Sub FormConfirm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        System.Media.SystemSounds.Exclamation.Play()
        Dim g As Graphics = Me.CreateGraphics()
        g.DrawIcon(SystemIcons.Warning, 20, 20)
        g.Dispose()
    End Sub

End Class
