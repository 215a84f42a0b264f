Imports System.Text.RegularExpressions

''' <summary>
''' Turns hint and explanation texts into paint data. Each text gives one entry of cells joined by
''' "#", and each cell is "text@target@colour@X@Y", X and Y in the units of a 10-point font. The
''' entries stack downwards, and within each line the cells run from top to bottom, so the last
''' cell of the last entry is the lowest.
''' </summary>
Public Class FractionOnlyBuildPaintData

    '色指定用の定数
    Const Blk As String = "ð"   '黒
    Const Gry As String = "ñ"   '薄灰色
    Const Blu As String = "ò"   '濃い水色
    Const Red As String = "ó"   '濃い赤
    Const Grn As String = "ô"   '深緑
    Const Yel As String = "õ"   '黄色
    Const Markers As String = Blk + Gry + Blu + Red + Grn + Yel

    ''' <summary>
    ''' A line that begins with this is moved so that its "=" stands under the "=" of the line above.
    ''' </summary>
    Const EqSp As String = "?"

    '行送り用定数（FormStageと同じ値）
    Const LFU As Single = 22.0F
    Const LFH As Single = 11.0F

    ''' <summary>
    ''' The fraction bar is drawn as a run of box-drawing lines as wide as the wider of its parts.
    ''' </summary>
    Const BarLetter As String = "─"
    Const TopMargin As Single = 5.0F
    Const FractionMargin As Single = 2.0F  '分数の左右のすきま

    Private Typographic As New StringFormat(StringFormat.GenericTypographic) With {
        .FormatFlags = StringFormatFlags.MeasureTrailingSpaces}

    ''' <summary>
    ''' An optional whole part "w&amp;", then a numerator and a denominator, each digits or a
    ''' bracketed "[...]".
    ''' </summary>
    Shared ReadOnly FractionPattern As New Regex("(?:(\d+)&)?(\[[^\]]*\]|\d+)/(\[[^\]]*\]|\d+)")

    Private PaintData As New List(Of String)

    ''' <summary>
    ''' Text widths are measured in the painters' font at 10 points.
    ''' </summary>
    Private Measurer As Graphics
    Private MeasureFont As New Font("メイリオ", 10)

    Private Structure Cell
        Dim Text As String
        Dim Target As String
        Dim Colour As String
        Dim X As Single
        Dim Y As Single
    End Structure

    Public Sub New(ByVal list As List(Of String))
        Dim Y As Single = TopMargin
        Using Canvas As New Bitmap(1, 1)
            Measurer = Graphics.FromImage(Canvas)
            For Each Block As String In list
                Dim Cells As New List(Of String)
                Dim Colour As String = Blk
                Dim EqX As Single = 0
                For Each Line As String In Block.Split(CChar(vbCr))
                    BuildLine(Line, Colour, Y, EqX, Cells)
                Next
                PaintData.Add(String.Join("#", Cells))
                Y += LFH    '項目の間を半行あける
            Next
            Measurer.Dispose()
        End Using
    End Sub

    Public Function Result() As List(Of String)
        Return PaintData
    End Function

    ''' <summary>
    ''' Lays out one line at Y and moves Y below it. Colour carries the marker in force from one
    ''' line to the next, and EqX the x of the line's first "=".
    ''' </summary>
    Private Sub BuildLine(ByVal Line As String, ByRef Colour As String, ByRef Y As Single,
                          ByRef EqX As Single, ByVal Cells As List(Of String))
        '色指定の文字を外し、残った文字ごとに色を記録する
        Dim Plain As New System.Text.StringBuilder
        Dim Colours As New List(Of String)
        For Each Letter As Char In Line
            If Markers.Contains(Letter) Then
                Colour = Letter
            Else
                Plain.Append(Letter)
                Colours.Add(Colour)
            End If
        Next
        Dim Text As String = Plain.ToString
        Dim Aligned As Boolean = Text.StartsWith(EqSp)
        If Aligned Then
            Text = Text.Substring(1)
            Colours.RemoveAt(0)
        End If

        Dim Fractions As MatchCollection = FractionPattern.Matches(Text)
        '分数を含む行は分子の分だけ高くなる
        Dim MidY As Single = If(Fractions.Count > 0, Y + LFH, Y)
        Dim LineCells As New List(Of Cell)
        Dim X As Single = 0
        Dim LineEqX As Single = -1
        Dim Position As Integer = 0
        For Each Fraction As Match In Fractions
            AddRuns(Text, Colours, Position, Fraction.Index, "text", X, MidY, LineCells, LineEqX)
            With Fraction.Groups(1)
                If .Success Then AddRuns(Text, Colours, .Index, .Index + .Length, "whole", X, MidY, LineCells, LineEqX)
            End With
            Dim Nume As Group = Fraction.Groups(2)
            Dim Deno As Group = Fraction.Groups(3)
            '括弧は書かない
            Dim NumeSkip As Integer = If(Nume.Value.StartsWith("["), 1, 0)
            Dim DenoSkip As Integer = If(Deno.Value.StartsWith("["), 1, 0)
            Dim NumeWidth As Single = TextWidth(Nume.Value.Substring(NumeSkip, Nume.Length - 2 * NumeSkip))
            Dim DenoWidth As Single = TextWidth(Deno.Value.Substring(DenoSkip, Deno.Length - 2 * DenoSkip))
            Dim BarCount As Integer = Math.Max(1, CInt(Math.Ceiling(Math.Max(NumeWidth, DenoWidth) / TextWidth(BarLetter))))
            Dim BarWidth As Single = TextWidth(New String(CChar(BarLetter), BarCount))
            X += FractionMargin
            Dim FractionWidth As Single = Math.Max(BarWidth, Math.Max(NumeWidth, DenoWidth))
            Dim NumeX As Single = X + (FractionWidth - NumeWidth) / 2
            Dim DenoX As Single = X + (FractionWidth - DenoWidth) / 2
            AddRuns(Text, Colours, Nume.Index + NumeSkip, Nume.Index + Nume.Length - NumeSkip, "numerator", NumeX, Y, LineCells, LineEqX)
            LineCells.Add(New Cell With {.Text = New String(CChar(BarLetter), BarCount), .Target = "bar",
                                         .Colour = Colours(Deno.Index - 1), .X = X + (FractionWidth - BarWidth) / 2, .Y = MidY})
            AddRuns(Text, Colours, Deno.Index + DenoSkip, Deno.Index + Deno.Length - DenoSkip, "denominator", DenoX, Y + LFU, LineCells, LineEqX)
            X += FractionWidth + FractionMargin
            Position = Fraction.Index + Fraction.Length
        Next
        AddRuns(Text, Colours, Position, Text.Length, "text", X, MidY, LineCells, LineEqX)

        '「?」の行は、その「=」を上の行の「=」にそろえる
        Dim Shift As Single = 0
        If Aligned AndAlso LineEqX >= 0 Then Shift = EqX - LineEqX
        If LineEqX >= 0 Then EqX = LineEqX + Shift

        For Each C As Cell In LineCells.OrderBy(Function(Item) Item.Y)
            Cells.Add(String.Join("@", C.Text, C.Target, C.Colour, CStr(Math.Round(C.X + Shift, 1)), CStr(C.Y)))
        Next

        If Fractions.Count > 0 Then Y += LFU + LFU Else Y += LFU
    End Sub

    ''' <summary>
    ''' Adds Text from First up to Last as one cell per run of one colour, starting at X, and moves
    ''' X past them. LineEqX takes the x of the first "=" met.
    ''' </summary>
    Private Sub AddRuns(ByVal Text As String, ByVal Colours As List(Of String), ByVal First As Integer,
                        ByVal Last As Integer, ByVal Target As String, ByRef X As Single, ByVal Y As Single,
                        ByVal LineCells As List(Of Cell), ByRef LineEqX As Single)
        Dim RunStart As Integer = First
        For i As Integer = First To Last - 1
            If i = Last - 1 OrElse Colours(i + 1) <> Colours(RunStart) Then
                Dim Run As String = Text.Substring(RunStart, i - RunStart + 1)
                If LineEqX < 0 AndAlso Run.Contains("=") Then
                    LineEqX = X + TextWidth(Run.Substring(0, Run.IndexOf("=")))
                End If
                LineCells.Add(New Cell With {.Text = Run, .Target = Target, .Colour = Colours(RunStart), .X = X, .Y = Y})
                X += TextWidth(Run)
                RunStart = i + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' "-" is measured as "－", because both painters show it so.
    ''' </summary>
    Private Function TextWidth(ByVal Text As String) As Single
        Return Measurer.MeasureString(Text.Replace("-", "－"), MeasureFont, PointF.Empty, Typographic).Width
    End Function

End Class
