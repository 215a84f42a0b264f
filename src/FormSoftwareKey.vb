''' <summary>
''' The on-screen number pad. Each digit key appends its digit to the answer cell that FormStage
''' set in TargetLabelEx; "←" removes the last digit and "閉" closes the pad.
''' </summary>
Public Class FormSoftwareKey

    Private Sub FormSoftwareKey_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '数字キーを電卓の並びで作る（7 8 9 / 4 5 6 / 1 2 3 / 0 ← 閉）
        Dim KeySize As Size = BtnBack.Size
        Dim KeyPlace = Function(Column As Integer, Row As Integer) New Point(2 + Column * (KeySize.Width + 2), 2 + Row * (KeySize.Height + 2))
        For Digit As Integer = 0 To 9
            Dim Key As New Button
            Controls.Add(Key)
            With Key
                .Size = KeySize
                .Text = Digit.ToString
                .Name = "BtnKey" & Digit.ToString
                If Digit = 0 Then
                    .Location = KeyPlace(0, 3)
                Else
                    .Location = KeyPlace((Digit - 1) Mod 3, 2 - (Digit - 1) \ 3)
                End If
            End With
            AddHandler Key.Click, AddressOf Key_Click
        Next
        BtnBack.Location = KeyPlace(1, 3)
        BtnClose.Location = KeyPlace(2, 3)
        ClientSize = New Size(KeyPlace(3, 4))
    End Sub

    Private Sub Key_Click(sender As Object, e As EventArgs)
        FormStage.TargetLabelEx.Text &= DirectCast(sender, Button).Text
    End Sub

    Private Sub BtnBack_Click(sender As Object, e As EventArgs) Handles BtnBack.Click
        With FormStage.TargetLabelEx
            If .Text.Length > 0 Then .Text = .Text.Substring(0, .Text.Length - 1)
        End With
    End Sub

End Class
