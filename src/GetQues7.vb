''' <summary>
''' Builds five additions of two mixed numbers w&amp;n/d with whole parts from 1 to 4 and proper
''' reduced fractions. The denominators differ, from 2 to 9, and their common denominator is at
''' most 50, so numerator sums and borrowed numerators keep two digits.
''' </summary>
Public Class GetQues7

    Private Question As New List(Of String)

    Public Sub New()
        Me.New("+")
    End Sub

    ''' <summary>
    ''' Ope "-" makes subtractions whose first number has the larger whole part. Questions 1 and 2
    ''' subtract the fractional parts directly; 3 to 5 need the borrowing step.
    ''' </summary>
    Protected Sub New(ByVal Ope As String)
        GetQues(Ope)
    End Sub

    Public Function ResultQuestion() As List(Of String)
        Return Question
    End Function

    Private Sub GetQues(ByVal Ope As String)

        Dim rnd As New Random

        Dim w1, a, b, w2, c, d As Integer '計算式の{w1&a/b+w2&c/d}式化整数、分子、分母

        For i = 1 To 5

            Do
                Do
                    b = rnd.Next(2, 10)
                    d = rnd.Next(2, 10)
                Loop Until b <> d AndAlso LCM(b, d) <= 50

                Do
                    a = rnd.Next(1, b)
                    c = rnd.Next(1, d)
                Loop Until GCD(a, b) = 1 AndAlso GCD(c, d) = 1  '既約

            Loop Until Ope = "+" OrElse (i < 3) = (a * d > c * b)  'くりさがりの有無

            If Ope = "+" Then
                w1 = rnd.Next(1, 5)
                w2 = rnd.Next(1, 5)
            Else
                w1 = rnd.Next(2, 6)
                w2 = rnd.Next(1, w1)
            End If

            Dim q As String = CStr(w1) & "&" & CStr(a) & "/" & CStr(b) & Ope & CStr(w2) & "&" & CStr(c) & "/" & CStr(d)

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
