''' <summary>
''' Builds five addition problems a/b+c/d when the class is constructed, and ResultQuestion returns
''' that list. GetQues draws coprime denominators from 2 to 8 and proper numerators, and keeps
''' redrawing until both fractions are in lowest terms, using the trial-division GCD of this class
''' for every test.
''' </summary>
Public Class GetQues1

    Private Question As New List(Of String)

    Public Sub New()
        GetQues()
    End Sub

    Public Function ResultQuestion() As List(Of String)
        Return Question
    End Function

    Private Sub GetQues()

        Dim rnd As New Random

        Dim a, b, c, d As Integer '計算式の{a/b+c/d}式化分子、分母

        ' ** 問題-計算式設定 *************************
        ' 与えられ分数の足し算
        ' ********************************************

        For i = 1 To 5

            ' Starting all four at 100 makes both GCD tests give 100, so both loops run at least
            ' once.
            b = 100
            d = 100   '記述追加 過剰ループ防止
            a = 100
            c = 100

            ' The inner loop runs only while b and d share a factor, so once they are coprime only
            ' the numerators are redrawn. For example, b=4 allows a from 1 to 3, and a=2 is
            ' rejected.
            Do Until ((GCD(a, b) = 1) AndAlso (GCD(c, d) = 1))  '(a/b,c/d=この状態で既約)

                Do Until GCD(b, d) = 1  ' b,dを異分母分数になるようにしたいので

                    b = rnd.Next(2, 9)
                    d = rnd.Next(2, 9)

                Loop

                a = rnd.Next(1, b)
                c = rnd.Next(1, d)

            Loop

            Dim q As String = CStr(a) & "/" & CStr(b) & "+" & CStr(c) & "/" & CStr(d)

            Question.Add(q)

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
