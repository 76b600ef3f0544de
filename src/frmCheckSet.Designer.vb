<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckSet
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpStart = New System.Windows.Forms.GroupBox
        Me.rdoStaLine = New System.Windows.Forms.RadioButton
        Me.rdoStaText = New System.Windows.Forms.RadioButton
        Me.rdoStaNext = New System.Windows.Forms.RadioButton
        Me.txtStart = New System.Windows.Forms.TextBox
        Me.grpEnd = New System.Windows.Forms.GroupBox
        Me.rdoEndLine = New System.Windows.Forms.RadioButton
        Me.rdoEndText = New System.Windows.Forms.RadioButton
        Me.rdoEndPrev = New System.Windows.Forms.RadioButton
        Me.txtEnd = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpStart.SuspendLayout()
        Me.grpEnd.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStart
        '
        Me.grpStart.Controls.Add(Me.txtStart)
        Me.grpStart.Controls.Add(Me.rdoStaLine)
        Me.grpStart.Controls.Add(Me.rdoStaText)
        Me.grpStart.Controls.Add(Me.rdoStaNext)
        Me.grpStart.Location = New System.Drawing.Point(12, 12)
        Me.grpStart.Name = "grpStart"
        Me.grpStart.Size = New System.Drawing.Size(400, 112)
        Me.grpStart.TabIndex = 0
        Me.grpStart.TabStop = False
        Me.grpStart.Text = "比較開始位置"
        '
        'rdoStaLine
        '
        Me.rdoStaLine.AutoSize = True
        Me.rdoStaLine.Location = New System.Drawing.Point(12, 20)
        Me.rdoStaLine.Name = "rdoStaLine"
        Me.rdoStaLine.Size = New System.Drawing.Size(200, 16)
        Me.rdoStaLine.TabIndex = 0
        Me.rdoStaLine.TabStop = True
        Me.rdoStaLine.Text = "行番号から(1:先頭行)"
        Me.rdoStaLine.UseVisualStyleBackColor = True
        '
        'rdoStaText
        '
        Me.rdoStaText.AutoSize = True
        Me.rdoStaText.Location = New System.Drawing.Point(12, 42)
        Me.rdoStaText.Name = "rdoStaText"
        Me.rdoStaText.Size = New System.Drawing.Size(200, 16)
        Me.rdoStaText.TabIndex = 1
        Me.rdoStaText.TabStop = True
        Me.rdoStaText.Text = "指定文字列から(文字列を含む)"
        Me.rdoStaText.UseVisualStyleBackColor = True
        '
        'rdoStaNext
        '
        Me.rdoStaNext.AutoSize = True
        Me.rdoStaNext.Location = New System.Drawing.Point(12, 64)
        Me.rdoStaNext.Name = "rdoStaNext"
        Me.rdoStaNext.Size = New System.Drawing.Size(200, 16)
        Me.rdoStaNext.TabIndex = 2
        Me.rdoStaNext.TabStop = True
        Me.rdoStaNext.Text = "指定文字列の直後から"
        Me.rdoStaNext.UseVisualStyleBackColor = True
        '
        'txtStart
        '
        Me.txtStart.Location = New System.Drawing.Point(12, 86)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(376, 19)
        Me.txtStart.TabIndex = 3
        '
        'grpEnd
        '
        Me.grpEnd.Controls.Add(Me.txtEnd)
        Me.grpEnd.Controls.Add(Me.rdoEndLine)
        Me.grpEnd.Controls.Add(Me.rdoEndText)
        Me.grpEnd.Controls.Add(Me.rdoEndPrev)
        Me.grpEnd.Location = New System.Drawing.Point(12, 132)
        Me.grpEnd.Name = "grpEnd"
        Me.grpEnd.Size = New System.Drawing.Size(400, 112)
        Me.grpEnd.TabIndex = 1
        Me.grpEnd.TabStop = False
        Me.grpEnd.Text = "比較終了位置"
        '
        'rdoEndLine
        '
        Me.rdoEndLine.AutoSize = True
        Me.rdoEndLine.Location = New System.Drawing.Point(12, 20)
        Me.rdoEndLine.Name = "rdoEndLine"
        Me.rdoEndLine.Size = New System.Drawing.Size(200, 16)
        Me.rdoEndLine.TabIndex = 0
        Me.rdoEndLine.TabStop = True
        Me.rdoEndLine.Text = "行番号まで(0:最終行)"
        Me.rdoEndLine.UseVisualStyleBackColor = True
        '
        'rdoEndText
        '
        Me.rdoEndText.AutoSize = True
        Me.rdoEndText.Location = New System.Drawing.Point(12, 42)
        Me.rdoEndText.Name = "rdoEndText"
        Me.rdoEndText.Size = New System.Drawing.Size(200, 16)
        Me.rdoEndText.TabIndex = 1
        Me.rdoEndText.TabStop = True
        Me.rdoEndText.Text = "指定文字列まで(文字列を含む)"
        Me.rdoEndText.UseVisualStyleBackColor = True
        '
        'rdoEndPrev
        '
        Me.rdoEndPrev.AutoSize = True
        Me.rdoEndPrev.Location = New System.Drawing.Point(12, 64)
        Me.rdoEndPrev.Name = "rdoEndPrev"
        Me.rdoEndPrev.Size = New System.Drawing.Size(200, 16)
        Me.rdoEndPrev.TabIndex = 2
        Me.rdoEndPrev.TabStop = True
        Me.rdoEndPrev.Text = "指定文字列の直前まで"
        Me.rdoEndPrev.UseVisualStyleBackColor = True
        '
        'txtEnd
        '
        Me.txtEnd.Location = New System.Drawing.Point(12, 86)
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.Size = New System.Drawing.Size(376, 19)
        Me.txtEnd.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(226, 252)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 26)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(322, 252)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 26)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmCheckSet
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(424, 290)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpEnd)
        Me.Controls.Add(Me.grpStart)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "WEBページの比較範囲設定"
        Me.grpStart.ResumeLayout(False)
        Me.grpStart.PerformLayout()
        Me.grpEnd.ResumeLayout(False)
        Me.grpEnd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStart As System.Windows.Forms.GroupBox
    Friend WithEvents rdoStaLine As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStaText As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStaNext As System.Windows.Forms.RadioButton
    Friend WithEvents txtStart As System.Windows.Forms.TextBox
    Friend WithEvents grpEnd As System.Windows.Forms.GroupBox
    Friend WithEvents rdoEndLine As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEndText As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEndPrev As System.Windows.Forms.RadioButton
    Friend WithEvents txtEnd As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
