Public Class PaintDataTest

    ''' <summary>
    ''' One entry's cells, each split into its five fields: text, target, colour, X and Y.
    ''' </summary>
    Private Function Cells(ByVal Entry As String) As List(Of String())
        Dim Result As List(Of String()) = Entry.Split("#"c).Select(Function(c) c.Split("@"c)).ToList
        Assert.All(Result, Sub(c) Assert.Equal(5, c.Length))
        Return Result
    End Function

    Private Function Find(ByVal Cells As List(Of String()), ByVal Text As String, ByVal Target As String) As String()
        Return Cells.Single(Function(c) c(0) = Text AndAlso c(1) = Target)
    End Function

    <Fact>
    Public Sub FractionsAreStackedInTheirColoursAndEqualSignsLineUp()
        Dim Data As List(Of String) = New FractionOnlyBuildPaintData(New List(Of String) From {
            "①分数の部分を通分します。" & vbCr & "2&ó3/5ð-ò[10ó÷2ð]/[24ó÷2ð]",
            "10/24=7/9" & vbCr & "?=5/12"}).Result
        Assert.Equal(2, Data.Count)
        Dim First As List(Of String()) = Cells(Data(0))
        Dim Second As List(Of String()) = Cells(Data(1))

        Assert.Equal({"①分数の部分を通分します。", "text", "ð"}, First(0).Take(3))
        Dim Whole = Find(First, "2", "whole")
        Dim Nume = Find(First, "3", "numerator")
        Dim Deno = Find(First, "5", "denominator")
        Dim Bar = First.First(Function(c) c(1) = "bar")
        Assert.Equal({"ð", "ó", "ó", "ó"}, {Whole(2), Nume(2), Bar(2), Deno(2)})
        Assert.True(CSng(Nume(4)) < CSng(Bar(4)) AndAlso CSng(Bar(4)) < CSng(Deno(4)))
        Assert.Equal(Whole(4), Bar(4))
        Assert.True(CSng(Whole(3)) < CSng(Nume(3)))
        Assert.Equal(Nume(3), Deno(3))

        '括弧つきの分数：括弧は書かず、分子と分母の中でも色が変わる
        Assert.DoesNotContain(First, Function(c) c(0).Contains("[") OrElse c(0).Contains("]"))
        Assert.Equal("ò", Find(First, "10", "numerator")(2))
        Assert.Equal("ó", Find(First, "÷2", "denominator")(2))
        Assert.Equal("ð", Find(First, "24", "denominator")(2))

        Dim Equals = Second.Where(Function(c) c(0).StartsWith("=")).ToList
        Assert.Equal(2, Equals.Count)
        Assert.Equal(Equals(0)(3), Equals(1)(3))
        Assert.DoesNotContain(Second, Function(c) c(0).Contains("?"))

        Assert.True(CSng(Second.Min(Function(c) CSng(c(4)))) > First.Max(Function(c) CSng(c(4))))
        Assert.Equal(Second.Max(Function(c) CSng(c(4))), CSng(Second.Last()(4)))
    End Sub

    <Fact>
    Public Sub HintsTallerThanThePanelTurnTheScrollBarOn()
        Try
            Dim Form As FormMain = StartMain()
            Form.Marutsuke = False
            PlayStage(7, Sub(Stage)
                             Assert.False(Stage.VSBAdvice.Enabled)
                             '行の一番多い問題のアドバイスは、その行数に合わせた欄より高い
                             '（その問題の最後の行は答えない：５問目でもステージが終わらないように）
                             Dim Longest As Integer = Enumerable.Range(0, 5).OrderByDescending(Function(i) Rows(Form.Question(i)).Count).First
                             For Number As Integer = 0 To Longest
                                 PlayQuestion(Stage, Number, JudgeLast:=Number < Longest)
                             Next
                             Assert.True(Stage.VSBAdvice.Enabled)
                             Assert.Equal(Stage.VSBAdvice.Maximum, Stage.VSBAdvice.Value)
                             Raise(Stage, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 120))
                             Assert.Equal(Stage.VSBAdvice.Maximum - 5, Stage.VSBAdvice.Value)
                             Stage.Close()
                         End Sub)
        Finally
            Main().Dispose()
        End Try
    End Sub

End Class
