''' <summary>
''' Builds five addition problems a/b+c/d from fixed denominator pairs instead of random ones. The
''' first two use a pair where one denominator divides the other, and the last three use a pair that
''' only shares a factor. Each pair is picked at random, put in random order and removed so it
''' cannot repeat. Numerators are then drawn until both fractions are in lowest terms.
''' </summary>
Public Class GetQues3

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

        ' Each pair is stored as the text "x%y" and split on % when it is picked.
        Dim DividingPairs As New List(Of String)
        Dim OtherPairs As New List(Of String)

#Region "b値設定"
        With DividingPairs
            .Add("2%4")
            .Add("2%6")
            .Add("2%8")
            .Add("3%6")
            .Add("3%9")
            .Add("4%8")
            .Add("5%10")
        End With

        With OtherPairs
            .Add("4%6")
            .Add("4%10")
            .Add("6%8")
            .Add("6%10")
        End With
#End Region

        ' ** 問題-計算式設定 ***************************
        ' 与えられ 異分母分数の足し算
        ' **********************************************
        For i = 1 To 5

            Dim Pick As Integer
            ' Questions 1 and 2 draw from the seven dividing pairs and questions 3 to 5 from the
            ' four others, so neither list is empty when Next is given its Count.
            If i < 3 Then
                Pick = rnd.Next(0, DividingPairs.Count)
            Else
                Pick = rnd.Next(0, OtherPairs.Count)
            End If

            Dim b_d() As String
            If i < 3 Then
                b_d = DividingPairs.Item(Pick).Split("%"c)  'b_d={分母値1、分母値2}
            Else
                b_d = OtherPairs.Item(Pick).Split("%"c)
            End If

            'b_d(0)をランダムでbかdに代入する

            Dim orderPick As Integer = rnd.Next(0, 2)
            ' orderPick sets which denominator comes first; for example, "2%6" with orderPick=1
            ' gives b=6 and d=2.
            If orderPick = 0 Then
                b = CInt(b_d(0))
                d = CInt(b_d(1))
            Else
                b = CInt(b_d(1))
                d = CInt(b_d(0))
            End If

            If i < 3 Then
                ' Removing the chosen pair keeps it from being used for a later question in this
                ' set.
                DividingPairs.RemoveAt(Pick)  '確定した値は要素から外す
            Else
                OtherPairs.RemoveAt(Pick)  '確定した値は要素から外す
            End If

            ' Starting with a=b makes GCD(a,b)=b, which is at least 2, so the loop below always
            ' runs. Numerators then range from 1 to b-1, keeping each fraction proper.
            a = b
            c = d

            Do Until ((GCD(a, b) = 1) AndAlso (GCD(c, d) = 1))  '(a/b,c/d=この状態で既約)

                a = rnd.Next(1, b)  '既約ついでにつくる
                c = rnd.Next(1, d)

            Loop

            Dim q As String = CStr(a) & "/" & CStr(b) & "+" & CStr(c) & "/" & CStr(d)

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

        Dim result As Integer = Math.Abs(N1 * N2 \ GCD(N1, N2))

        Return result

    End Function

End Class
