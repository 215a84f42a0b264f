<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormExplanation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormExplanation))
        Me.PicExplanation = New System.Windows.Forms.PictureBox()
        Me.BtnMixedFraction = New System.Windows.Forms.Button()
        Me.BtnImproperFraction = New System.Windows.Forms.Button()
        CType(Me.PicExplanation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicExplanation
        '
        Me.PicExplanation.BackColor = System.Drawing.SystemColors.Window
        Me.PicExplanation.Location = New System.Drawing.Point(14, 18)
        Me.PicExplanation.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PicExplanation.Name = "PicExplanation"
        Me.PicExplanation.Size = New System.Drawing.Size(384, 367)
        Me.PicExplanation.TabIndex = 0
        Me.PicExplanation.TabStop = False
        '
        'BtnMixedFraction
        '
        Me.BtnMixedFraction.Location = New System.Drawing.Point(14, 393)
        Me.BtnMixedFraction.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.BtnMixedFraction.Name = "BtnMixedFraction"
        Me.BtnMixedFraction.Size = New System.Drawing.Size(143, 33)
        Me.BtnMixedFraction.TabIndex = 1
        Me.BtnMixedFraction.Text = "① 帯分数のまま通分"
        Me.BtnMixedFraction.UseVisualStyleBackColor = True
        '
        'BtnImproperFraction
        '
        Me.BtnImproperFraction.Location = New System.Drawing.Point(163, 393)
        Me.BtnImproperFraction.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.BtnImproperFraction.Name = "BtnImproperFraction"
        Me.BtnImproperFraction.Size = New System.Drawing.Size(143, 33)
        Me.BtnImproperFraction.TabIndex = 2
        Me.BtnImproperFraction.Text = "② 仮分数に直して通分"
        Me.BtnImproperFraction.UseVisualStyleBackColor = True
        '
        'FormExplanation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 443)
        Me.Controls.Add(Me.BtnImproperFraction)
        Me.Controls.Add(Me.BtnMixedFraction)
        Me.Controls.Add(Me.PicExplanation)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FormExplanation"
        Me.Text = "説明"
        CType(Me.PicExplanation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PicExplanation As PictureBox
    Friend WithEvents BtnMixedFraction As Button
    Friend WithEvents BtnImproperFraction As Button
End Class
