''' <summary>
''' Checks that the main form lists eight titled stages and shows each stage's try count from
''' ChallengeTimes as marks.
''' </summary>
Public Class StartTest

    <Fact>
    Public Sub MainFormShowsTheStagesAndTheTriesOfEach()
        WriteChallengeTimes(3, 13, 0, 0, 0, 0, 0, 0)
        Try
            Dim Form As FormMain = StartMain()
            Dim Titles = Form.Controls.OfType(Of GroupBox).Single.Controls.OfType(Of Label).Where(Function(l) l.Name.StartsWith("Label"))
            Assert.Equal(8, Titles.Count)
            Assert.Equal("８．帯分数のひき算", StageLabel(Form, 8).Text)
            Dim Shown As List(Of String) = Marks(Form)
            Assert.Equal("●●●", Shown(0))
            ' Thirteen tries show two groups of five marks and then the number, while zero shows
            ' nothing.
            Assert.Equal("●●●●● ●●●●● 13", Shown(1))
            Assert.Equal("", Shown(2))
        Finally
            Main().Dispose()
            ClearParts()
        End Try
    End Sub

End Class
