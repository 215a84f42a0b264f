Imports System.IO

''' <summary>
''' Drives whole stages from the main form and checks scoring and record keeping: the score shown in
''' the try-again dialog, the lines written to result.txt and ChallengeTimes.txt, and what Yes and
''' No do after the last question. Each test opens the main form, then plays inside the PlayStage
''' callback against the stage form. The callback registers a dialog handler with WhenShown before
''' the last question, so the handler runs when the dialog appears.
''' </summary>
Public Class StageTest

    <Fact>
    Public Sub AStagePlayedToTheEndIsScoredAndCountedAndYesGoesBackToTheStages()
        WriteChallengeTimes(2, 0, 0, 0, 0, 0, 0, 0)
        File.WriteAllLines(PartsFile("result.txt"), {"3,4,5"})
        Dim RowCount As Integer = 0
        Try
            Dim Form As FormMain = StartMain()
            PlayStage(1, Sub(Stage)
                             '1問目の最初の行は、まちがえてから答えなおす
                             Stage.BtnQuestion.PerformClick()
                             Dim First As List(Of String) = Rows(Form.Question(0))
                             Stage.BtnNext.PerformClick()
                             ' Replacing each slash with 1/ makes the first row wrong, so one
                             ' failed check is recorded; the asserts after it show Judge stays
                             ' usable, Next is disabled and LabelEx marks appear.
                             AnswerRow(Stage, First(0).Replace("/", "1/"))
                             Assert.True(Stage.BtnJudge.Enabled)
                             Assert.False(Stage.BtnNext.Enabled)
                             Assert.NotEmpty(Stage.PicQuestionArea.Controls.OfType(Of LabelEx))
                             For Each Row As String In First
                                 ' Next is skipped only for the first row, which the earlier Next
                                 ' click already reached.
                                 If Row IsNot First(0) Then Stage.BtnNext.PerformClick()
                                 AnswerRow(Stage, Row)
                             Next
                             Assert.NotNull(Stage.PicQuestionArea.Image)
                             RowCount = First.Count
                             For Number As Integer = 1 To 3
                                 PlayQuestion(Stage, Number)
                                 RowCount += Rows(Form.Question(Number)).Count
                             Next
                             Dim Dialog As FormTryOrNot = 小５分数のたし算とひき算.My.MyProject.Forms.FormTryOrNot
                             WhenShown(Dialog, Sub()
                                                   ' One failed check costs one row: with 20 rows the
                                                   ' expected text is 100*19\20 = 95 点, and integer
                                                   ' division floors, so 7 rows give 600\7 = 85.
                                                   Assert.Contains(CStr(100 * (RowCount - 1) \ RowCount) & " 点", Dialog.LblMsg.Text)
                                                   Dialog.btnYes.PerformClick()
                                               End Sub)
                             ' Question 4's rows are added before it is played because the handler
                             ' above reads RowCount only when the dialog appears, and the expected
                             ' score must cover all five questions.
                             RowCount += Rows(Form.Question(4)).Count
                             PlayQuestion(Stage, 4)
                         End Sub)
            ' result.txt keeps its earlier line and gains stage, rows right and rows total; stage
            ' 1's tries go from 2 to 3, and Yes returns to the visible main form showing three
            ' marks.
            Assert.Equal({"3,4,5", $"1,{RowCount - 1},{RowCount}"}, File.ReadAllLines(PartsFile("result.txt")))
            Assert.Equal("1,3", File.ReadAllLines(PartsFile("ChallengeTimes.txt"))(0))
            Assert.True(Form.Visible)
            Assert.Equal("●●●", Marks(Form)(0))
        Finally
            ' Disposing the default My.Forms dialog makes the next access create a new one, so no
            ' test sees another test's dialog state.
            Main().Dispose()
            小５分数のたし算とひき算.My.MyProject.Forms.FormTryOrNot.Dispose()
            ClearParts()
        End Try
    End Sub

    <Fact>
    Public Sub MoreFailedChecksThanRowsScoreZeroAndNotBelow()
        Dim RowCount As Integer = 0
        Dim Message As String = ""
        Try
            Dim Form As FormMain = StartMain()
            Form.Marutsuke = False
            Form.Sound = False
            PlayStage(1, Sub(Stage)
                             ' All five questions' rows are counted first so the judging loop can
                             ' fail more times than there are rows.
                             RowCount = Form.Question.Sum(Function(q) Rows(q).Count)
                             Stage.BtnQuestion.PerformClick()
                             Dim First As List(Of String) = Rows(Form.Question(0))
                             Stage.BtnNext.PerformClick()
                             AnswerRow(Stage, First(0).Replace("/", "1/"))
                             ' RowCount failed checks exceed the rows, so a plain subtraction
                             ' would go negative; the asserts below require the score to stop at
                             ' 0.
                             For Attempt As Integer = 1 To RowCount
                                 Stage.BtnJudge.PerformClick()
                             Next
                             For Each Row As String In First
                                 If Row IsNot First(0) Then Stage.BtnNext.PerformClick()
                                 AnswerRow(Stage, Row)
                             Next
                             For Number As Integer = 1 To 3
                                 PlayQuestion(Stage, Number)
                             Next
                             Dim Dialog As FormTryOrNot = 小５分数のたし算とひき算.My.MyProject.Forms.FormTryOrNot
                             WhenShown(Dialog, Sub()
                                                   Message = Dialog.LblMsg.Text
                                                   Dialog.btnYes.PerformClick()
                                               End Sub)
                             PlayQuestion(Stage, 4)
                         End Sub)
            Assert.Contains("終わりだよ。 0 点です。", Message)
            Assert.Equal({$"1,0,{RowCount}"}, File.ReadAllLines(PartsFile("result.txt")))
        Finally
            Main().Dispose()
            小５分数のたし算とひき算.My.MyProject.Forms.FormTryOrNot.Dispose()
            ClearParts()
        End Try
    End Sub

    <Fact>
    Public Sub NoAfterTheLastQuestionEndsTheProgram()
        Try
            Dim Form As FormMain = StartMain()
            Form.Marutsuke = False
            PlayStage(8, Sub(Stage)
                             For Number As Integer = 0 To 3
                                 PlayQuestion(Stage, Number, Mixed:=True)
                             Next
                             Dim Dialog As FormTryOrNot = 小５分数のたし算とひき算.My.MyProject.Forms.FormTryOrNot
                             WhenShown(Dialog, Sub() Dialog.btnNo.PerformClick())
                             PlayQuestion(Stage, 4, Mixed:=True)
                             Stage.Close()
                         End Sub, Mixed:=True)
            ' DoEvents lets the queued closing work run before checking that No disposed the main
            ' form.
            Application.DoEvents()
            Assert.True(Form.IsDisposed)
            Assert.Equal("8,1", File.ReadAllLines(PartsFile("ChallengeTimes.txt"))(7))
        Finally
            Main().Dispose()
            小５分数のたし算とひき算.My.MyProject.Forms.FormTryOrNot.Dispose()
            ClearParts()
        End Try
    End Sub

End Class
