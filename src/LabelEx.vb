' Extends Label with a border drawn after each paint message. While CustomBorderColor keeps its
' default gray, the border uses the visual style; any other color draws a one-pixel rectangle in
' that color. Changing the property repaints at once.
Imports System.ComponentModel

Public Class LabelEx
    Inherits Label

    Const WM_PAINT As Integer = 15                 '描画メッセージ

    ''' <summary>
    ''' WndProc compares against this same gray to choose the visual-style border.
    ''' </summary>
    Private _CustomBorderColor As Color = Color.FromArgb(171, 173, 179)

    'Label プロパティ追加
    <Description("Labelの枠線の色を指定します。")>
    Public Property CustomBorderColor() As Color
        Get
            Return _CustomBorderColor
        End Get
        Set(ByVal value As Color)
            ' Refreshes only on an actual change, so setting the same color causes no repaint.
            If _CustomBorderColor <> value Then
                _CustomBorderColor = value
                Me.Refresh() '再描画
            End If
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Base painting runs first so the border is drawn over the label's own content.
        MyBase.WndProc(m)

        If m.Msg = WM_PAINT Then                   '再描画が必要な時
            Using g As Drawing.Graphics = Me.CreateGraphics

                '枠線の色に合わせて描画する
                'デフォルトのグレー色
                If _CustomBorderColor = Color.FromArgb(171, 173, 179) Then
                    'デフォルトのスタイルで枠線を描画
                    System.Windows.Forms.ControlPaint.DrawVisualStyleBorder( _
                        g, New Rectangle(0, 0, _
                        Me.Width - 1, Me.Height - 1))
                Else
                    '指定された色で枠線を描画
                    Dim p As New Drawing.Pen(_CustomBorderColor)
                    ' Width - 1 and Height - 1 keep the right and bottom edges inside the control,
                    ' because the outline covers one pixel past the given size.
                    g.DrawRectangle(p, 0, 0, Me.Width - 1, Me.Height - 1)
                    p.Dispose()
                End If
            End Using

        End If
    End Sub
End Class
