<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormResult
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LvResult = New System.Windows.Forms.ListView()
        Me.ColStage = New System.Windows.Forms.ColumnHeader()
        Me.ColCorrect = New System.Windows.Forms.ColumnHeader()
        Me.ColRows = New System.Windows.Forms.ColumnHeader()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LvResult
        '
        Me.LvResult.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColStage, Me.ColCorrect, Me.ColRows})
        Me.LvResult.FullRowSelect = True
        Me.LvResult.GridLines = True
        Me.LvResult.Location = New System.Drawing.Point(14, 14)
        Me.LvResult.Name = "LvResult"
        Me.LvResult.Size = New System.Drawing.Size(496, 300)
        Me.LvResult.TabIndex = 0
        Me.LvResult.View = System.Windows.Forms.View.Details
        '
        'ColStage
        '
        Me.ColStage.Text = "ステージ"
        Me.ColStage.Width = 330
        '
        'ColCorrect
        '
        Me.ColCorrect.Text = "正解"
        Me.ColCorrect.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColCorrect.Width = 70
        '
        'ColRows
        '
        Me.ColRows.Text = "解答数"
        Me.ColRows.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColRows.Width = 70
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(435, 322)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 30)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FormResult
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(524, 362)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.LvResult)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormResult"
        Me.ShowInTaskbar = False
        Me.Text = "今までの成績"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LvResult As ListView
    Friend WithEvents ColStage As ColumnHeader
    Friend WithEvents ColCorrect As ColumnHeader
    Friend WithEvents ColRows As ColumnHeader
    Friend WithEvents btnClose As Button
End Class
