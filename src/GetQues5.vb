''' <summary>
''' Builds five questions a/b+c/d+e/f of three proper reduced fractions with different
''' denominators from 2 to 9. Their common denominator stays under 100, so every step fits the
''' answer cells.
''' </summary>
Public Class GetQues5

    Private Question As New List(Of String)

    Public Sub New()
        Me.New("+")
    End Sub

    ''' <summary>
    ''' Ope "-" makes subtraction questions whose result is above zero.
    ''' </summary>
    Protected Sub New(ByVal Ope As String)
        GetQues(Ope)
    End Sub

    Public Function ResultQuestion() As List(Of String)
        Return Question
    End Function

    Private Sub GetQues(ByVal Ope As String)

        Dim rnd As New Random

        Dim a, b, c, d, e, f As Integer '計算式の{a/b+c/d+e/f}式化分子、分母

        For i = 1 To 5

            Do
                Do
                    b = rnd.Next(2, 10)
                    d = rnd.Next(2, 10)
                    f = rnd.Next(2, 10)
                Loop Until b <> d AndAlso d <> f AndAlso b <> f AndAlso LCM(LCM(b, d), f) < 100

                Do
                    a = rnd.Next(1, b)
                    c = rnd.Next(1, d)
                    e = rnd.Next(1, f)
                Loop Until GCD(a, b) = 1 AndAlso GCD(c, d) = 1 AndAlso GCD(e, f) = 1  '既約

            Loop Until Ope = "+" OrElse a * d * f - c * b * f - e * b * d > 0

            Dim q As String = CStr(a) & "/" & CStr(b) & Ope & CStr(c) & "/" & CStr(d) & Ope & CStr(e) & "/" & CStr(f)

            Question.Add(q)  ' 問題

        Next

    End Sub

    Public Function GCD(N1 As Integer, N2 As Integer) As Integer

        N1 = Math.Abs(N1)
        N2 = Math.Abs(N2)

        Dim result As Integer
        Dim max As Integer = Math.Max(N1, N2)

        For i = 1 To max
            If N1 Mod i = 0 AndAlso N2 Mod i = 0 Then
                result = i
            End If
        Next

        Return result

    End Function

    Public Function LCM(N1 As Integer, N2 As Integer) As Integer

        Return Math.Abs(N1 * N2 \ GCD(N1, N2))

    End Function

End Class
