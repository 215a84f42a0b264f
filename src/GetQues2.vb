''' <summary>
''' Builds five subtraction problems a/b-c/d on construction, kept in Question and returned by
''' ResultQuestion. Fractions are drawn as for the addition problems, then ordered so the first one
''' is the larger.
''' </summary>
Public Class GetQues2

    Private Question As New List(Of String)

    Public Sub New()
        GetQues()
    End Sub

    Public Function ResultQuestion() As List(Of String)
        Return Question
    End Function

    Private Sub GetQues()

        Dim rnd As New Random

        Dim a, b, c, d As Integer '計算式の{a/b-c/d}式化分子、分母

        ' ** 問題-計算式設定 ***************************
        ' 与えられ　異分母分数の引き算
        ' **********************************************

        For i = 1 To 5

            b = 100
            d = 100   '過剰ループ防止
            a = 100
            c = 100

            Do Until ((GCD(a, b) = 1) AndAlso (GCD(c, d) = 1))  ' (a/b,c/d=この状態で既約)

                Do Until GCD(b, d) = 1  ' b,dを異分母分数になるようにしたいので

                    b = rnd.Next(2, 9)
                    d = rnd.Next(2, 9)

                Loop

                a = rnd.Next(1, b)
                c = rnd.Next(1, d)

            Loop

            ' Cross-multiplying compares a/b with c/d without division. For 1/3 and 3/4 this gives
            ' 4-9=-5, so the pair is swapped to 3/4-1/3.
            Dim minusCheckN = a * d - c * b

            If minusCheckN < 0 Then

                ' Numerators and denominators are swapped together so each fraction stays intact.
                ' Two reduced fractions with coprime denominators of at least 2 cannot be equal,
                ' so the difference shown is positive.
                Dim swap As Integer

                swap = a
                a = c
                c = swap

                swap = b
                b = d
                d = swap

            End If

            Dim q As String = CStr(a) & "/" & CStr(b) & "-" & CStr(c) & "/" & CStr(d)

            Question.Add(q)       '問題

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

        Dim result As Integer = Math.Abs(N1 * N2 \ GCD(N1, N2))

        Return result

    End Function

End Class
