''' <summary>
''' Builds five subtraction questions a/b-c/d whose denominators share a factor: the pairs that
''' GetQues3 picks, with the larger fraction first.
''' </summary>
Public Class GetQues4

    Private Question As New List(Of String)

    Public Sub New()
        GetQues()
    End Sub

    Public Function ResultQuestion() As List(Of String)
        Return Question
    End Function

    Private Sub GetQues()

        ' ** 問題-計算式設定 ***************************
        ' 与えられ 異分母分数の引き算
        ' **********************************************
        For Each Addition As String In New GetQues3().ResultQuestion

            Dim Terms() As String = Addition.Split("+"c)
            Dim ab() As String = Terms(0).Split("/"c)
            Dim cd() As String = Terms(1).Split("/"c)

            ' The denominators differ and both fractions are reduced, so they are never equal.
            If CInt(ab(0)) * CInt(cd(1)) < CInt(cd(0)) * CInt(ab(1)) Then
                Terms = {Terms(1), Terms(0)}
            End If

            Question.Add(Terms(0) & "-" & Terms(1))  ' 問題

        Next

    End Sub

End Class
