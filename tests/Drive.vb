Imports System.IO
Imports System.Reflection
Imports App = 小５分数のたし算とひき算.My.MyProject

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's own forms as a pupil does: the default instances that the program uses,
''' its files beside the program, and clicks raised on its controls.
''' </summary>
Module Drive

    Function Main() As FormMain
        Return App.Forms.FormMain
    End Function

    Function PartsFile(ByVal Name As String) As String
        Return Path.Combine(Application.StartupPath, "Parts", Name)
    End Function

    Sub WriteChallengeTimes(ParamArray Counts() As Integer)
        File.WriteAllLines(PartsFile("ChallengeTimes.txt"), Enumerable.Range(0, 8).Select(Function(i) $"{i + 1},{Counts(i)}"))
    End Sub

    ''' <summary>
    ''' Shows FormMain afresh, as the program starts it, with the given files in Parts.
    ''' </summary>
    Function StartMain() As FormMain
        Main().Show()
        Application.DoEvents()
        Return Main()
    End Function

    ''' <summary>
    ''' The marks label under each stage title, in stage order.
    ''' </summary>
    Function Marks(ByVal Form As FormMain) As List(Of String)
        Dim Box As Control = Form.Controls.OfType(Of GroupBox).Single
        Return Box.Controls.OfType(Of Label).Where(Function(l) l.AutoSize).OrderBy(Function(l) l.Top).Select(Function(l) l.Text).ToList
    End Function

    Function StageLabel(ByVal Form As FormMain, ByVal Stage As Integer) As Label
        Return Form.Controls.OfType(Of GroupBox).Single.Controls.OfType(Of Label).Single(Function(l) l.Name = "Label" & (Stage - 1).ToString)
    End Function

    Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {Args})
    End Sub

    ''' <summary>
    ''' Runs Action once the modal form is on screen; the action closes it.
    ''' </summary>
    Sub WhenShown(ByVal Form As Form, ByVal Action As Action)
        AddHandler Form.Shown, Sub() Action()
    End Sub

    ''' <summary>
    ''' Clicks a stage title; Play runs on FormStage once it is shown. Stages 7 and 8 first pick
    ''' the method in FormExplanation.
    ''' </summary>
    Sub PlayStage(ByVal Stage As Integer, ByVal Play As Action(Of FormStage), Optional ByVal Mixed As Boolean = False)
        If Stage >= 7 Then
            Dim Explanation As FormExplanation = App.Forms.FormExplanation
            WhenShown(Explanation, Sub() Call If(Mixed, Explanation.BtnMixedFraction, Explanation.BtnImproperFraction).PerformClick())
        End If
        Dim StageForm As FormStage = App.Forms.FormStage
        WhenShown(StageForm, Sub() Play(StageForm))
        Raise(StageLabel(Main(), Stage), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The answer cells' values by cell name, e.g. "2&amp;9/15－1&amp;5/15" gives CoA 2, NumeA 9,
    ''' DenoA 15, CoB 1, NumeB 5 and DenoB 15.
    ''' </summary>
    Function CellValues(ByVal Answer As String) As Dictionary(Of String, String)
        Dim Values As New Dictionary(Of String, String)
        Dim Terms() As String = Answer.Split("+"c, "－"c)
        For i As Integer = 0 To Terms.Length - 1
            Dim Suffix As String = "ABC".Substring(i, 1)
            Dim Parts() As String = Terms(i).Split("&"c)
            If Parts.Length = 2 OrElse Not Terms(i).Contains("/") Then Values("Co" & Suffix) = Parts(0)
            If Terms(i).Contains("/") Then
                Dim Fraction() As String = Parts.Last.Split("/"c)
                Values("Nume" & Suffix) = Fraction(0)
                Values("Deno" & Suffix) = Fraction(1)
            End If
        Next
        Return Values
    End Function

    ''' <summary>
    ''' Clicks the cell and types Digits on the number pad, after clearing what it holds with "←".
    ''' </summary>
    Sub TypeCell(ByVal Cell As LabelEx, ByVal Digits As String)
        Dim Pad As FormSoftwareKey = App.Forms.FormSoftwareKey
        WhenShown(Pad, Sub()
                           For i As Integer = 1 To Cell.Text.Length
                               Pad.BtnBack.PerformClick()
                           Next
                           For Each Digit As Char In Digits
                               DirectCast(Pad.Controls("BtnKey" & Digit), Button).PerformClick()
                           Next
                           Pad.BtnClose.PerformClick()
                       End Sub)
        Raise(Cell, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>
    ''' Fills the current row's cells with Answer through the pad and presses 答あわせ.
    ''' </summary>
    Sub AnswerRow(ByVal Stage As FormStage, ByVal Answer As String)
        Dim Values As Dictionary(Of String, String) = CellValues(Answer)
        For Each Cell As LabelEx In Stage.PicQuestionArea.Controls.OfType(Of LabelEx).ToList
            TypeCell(Cell, Values(Cell.Name))
        Next
        Stage.BtnJudge.PerformClick()
    End Sub

    ''' <summary>
    ''' The rows FormStage asks for a question, as it works them out.
    ''' </summary>
    Function Rows(ByVal Question As String, Optional ByVal Mixed As Boolean = False) As List(Of String)
        Return New HowToCalc(Question, If(Mixed, HowToCalc.CalcType.MixedFraction, HowToCalc.CalcType.ImproperFraction)).ResultRightAnswer
    End Function

    ''' <summary>
    ''' Answers one question from 問題 to its last row; without JudgeLast the last row is shown
    ''' but not answered, so that the question (and the stage) stays open.
    ''' </summary>
    Sub PlayQuestion(ByVal Stage As FormStage, ByVal Number As Integer, Optional ByVal Mixed As Boolean = False, Optional ByVal JudgeLast As Boolean = True)
        Stage.BtnQuestion.PerformClick()
        Dim Steps As List(Of String) = Rows(Main().Question(Number), Mixed)
        For i As Integer = 0 To Steps.Count - 1
            Stage.BtnNext.PerformClick()
            If JudgeLast OrElse i < Steps.Count - 1 Then AnswerRow(Stage, Steps(i))
        Next
    End Sub

    Sub ClearParts()
        For Each Name As String In {"result.txt", "ChallengeTimes.txt"}
            File.Delete(PartsFile(Name))
        Next
    End Sub

End Module
