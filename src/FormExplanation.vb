''' <summary>
''' Shows a worked mixed-fraction subtraction done two ways and lets the user choose a method. Shown
''' builds the description text, turns it into encoded paint lines with FractionOnlyBuildPaintData,
''' and stores them in PicExplanationPaintData. The picture box's Paint handler decodes those lines
''' into colored strings. Each button writes the chosen method to FormStage.SelectedCalcType and
''' closes the form.
''' </summary>
Public Class FormExplanation

    ''' <summary>
    ''' Prefix put before each continuation line of the worked example; this form only concatenates
    ''' it into the text.
    ''' </summary>
    Private Const EqSp As String = "?"

    Private PicExplanationPaintData As New List(Of String)

    ''' <summary>
    ''' Single-character color codes: Red prefixes a description line, and the Paint handler
    ''' compares each segment's third field against these to pick a brush.
    ''' </summary>
    Private Const Blk As String = "ð"
    Private Const Gry As String = "ñ"
    Private Const Blu As String = "ò"
    Private Const Red As String = "ó"
    Private Const Grn As String = "ô"
    Private Const Yel As String = "õ"

    Private Sub FormExplanation_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        PicExplanation.Size = New Size(384, 367)

        BtnMixedFraction.Size = New Size(143, 33)
        ' Buttons sit one 14-pixel gap below the picture, side by side; with 14-pixel margins the
        ' client area becomes 412 x 442 (384 + 28 wide, 367 + 28 + 14 + 33 high).
        BtnMixedFraction.Location = New Point(PicExplanation.Location.X, PicExplanation.Location.Y + PicExplanation.Height + 14)

        BtnImproperFraction.Size = New Size(143, 33)
        BtnImproperFraction.Location = New Point(BtnMixedFraction.Location.X + BtnMixedFraction.Width + 14, BtnMixedFraction.Location.Y)

        'クライアントサイズをキャプチャー画像のサイズと一致させる。
        ClientSize = New Size(PicExplanation.Width + 14 * 2, PicExplanation.Height + 14 * 2 + 14 + BtnMixedFraction.Height)

        ' A fixed border with no maximize or minimize box keeps that computed size.
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False

        '各ボタンクリック
        AddHandler BtnMixedFraction.Click, AddressOf Btn_Click
        ' Both buttons share Btn_Click, which tells them apart by reference.
        AddHandler BtnImproperFraction.Click, AddressOf Btn_Click
    End Sub

    Private Sub FormExplanation_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Dim DescriptionList As New List(Of String)
        DescriptionList.Add("２つの計算のしかたがあります。" & vbCr & _
                            "　①分数の部分を通分して計算する。" & vbCr & _
                            "　　2&3/5-1&1/3=2&9/15-1&5/15" & vbCr & _
                            EqSp & "=1&4/15" & vbCr & _
                            "　②帯分数を仮分数に直してから、通分して計算する。" & vbCr & _
                            "　　2&3/5-1&1/3=13/5-4/3" & vbCr & _
                            EqSp & "=39/15-20/15" & vbCr & _
                            EqSp & "=19/15" & vbCr & _
                            EqSp & "=1&4/15")

        DescriptionList.Add(Red & "どちらかを選んでボタンをおしてください。")

        ' Result() yields the encoded lines that PicExplanation_Paint splits; the format is
        ' described there.
        Dim Dat As New FractionOnlyBuildPaintData(DescriptionList)
        PicExplanationPaintData = Dat.Result()

        '文字列のマイナスを全角に置き換える。
        For i = 0 To PicExplanationPaintData.Count - 1
            ' Replacing after building means the builder works with ASCII hyphens, while every
            ' field of each stored line ends up with full-width minus signs.
            PicExplanationPaintData(i) = PicExplanationPaintData(i).Replace("-", "－")
        Next

    End Sub

    Private Sub PicExplanation_Paint(sender As Object, e As PaintEventArgs) Handles PicExplanation.Paint

        ' Paint can run before Shown fills the list; nothing is drawn until then.
        If PicExplanationPaintData.Count = 0 Then
            Exit Sub
        End If

        Dim LeftMargin As Single = 10
        e.Graphics.Clear(SystemColors.Window)

        Dim FontSize As Single = 10

        ' Coordinates are given for size 10 and scaled by this ratio; an X field of "30" gives 10
        ' + 30 × 1 = 40.
        Dim FontSizeRatio As Single = FontSize / 10

        Dim DrawBaseFont As New Font("メイリオ", FontSize)


        '複数行の処理
        For Each Y_line In PicExplanationPaintData

            'XYを"#"で区切れば文字列を書き出すことができる。
            Dim data() As String = Y_line.Split("#"c)

            'XY分解の場合
            For Each dt In data
                ' Fields are text, an unread second field, color code, X and Y; a segment with
                ' fewer than five fields throws when indexed.
                Dim paintdat() = dt.Split("@"c)


                '順番は"文字列@書出し対象@色@X@Y"となる

                'Paintに必要なデータ。
                Dim DrawString As String = paintdat(0)


                '色の調整。
                Dim DrawStringColor As Brush = Brushes.Black
                ' A code that matches none of the cases keeps black.
                Select Case paintdat(2)
                    Case Blk
                        DrawStringColor = Brushes.Black
                    Case Gry
                        DrawStringColor = Brushes.Gray
                    Case Blu
                        DrawStringColor = Brushes.Blue
                    Case Red
                        DrawStringColor = Brushes.Crimson
                    Case Grn
                        DrawStringColor = Brushes.OrangeRed
                    Case Yel
                        DrawStringColor = Brushes.Yellow
                End Select



                '画面上の位置ベクトル。画面上の左上が(0,0)　
                Dim DrawX As Single = LeftMargin + CSng(paintdat(3)) * FontSizeRatio
                Dim DrawY As Single = CSng(paintdat(4)) * FontSizeRatio

                'クオリティ高めの設定。
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                'Paint処理本体。
                e.Graphics.DrawString(DrawString, DrawBaseFont, DrawStringColor, DrawX, DrawY)
            Next
        Next
        ' The font is created on every paint and disposed here; the shared Brushes objects are not
        ' disposed.
        DrawBaseFont.Dispose()

    End Sub



    Private Sub Btn_Click(sender As Object, e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        ' Only BtnMixedFraction selects MixedFraction; any other sender selects ImproperFraction.
        If btn Is BtnMixedFraction Then
            FormStage.SelectedCalcType = FormStage.CalcType.MixedFraction
        Else
            FormStage.SelectedCalcType = FormStage.CalcType.ImproperFraction
        End If
        ' The choice is stored before closing so that code reading FormStage after the form shuts
        ' sees it.
        Close()
    End Sub
End Class
