<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnIeSet = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtUrl = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtTtl = New System.Windows.Forms.TextBox
        Me.tmrCheck = New System.Windows.Forms.Timer(Me.components)
        Me.btnCheckSet = New System.Windows.Forms.Button
        Me.btnDiff = New System.Windows.Forms.Button
        Me.btnManual = New System.Windows.Forms.Button
        Me.btnAuto = New System.Windows.Forms.Button
        Me.stsBar = New System.Windows.Forms.StatusStrip
        Me.stsLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stsProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.stsHelp = New System.Windows.Forms.ToolStripSplitButton
        Me.stsRalroLin = New System.Windows.Forms.ToolStripMenuItem
        Me.stsLicense = New System.Windows.Forms.ToolStripMenuItem
        Me.txtSec = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkBeep = New System.Windows.Forms.CheckBox
        Me.chkMesg = New System.Windows.Forms.CheckBox
        Me.tmrNotice = New System.Windows.Forms.Timer(Me.components)
        Me.btnStop = New System.Windows.Forms.Button
        Me.chkMEnt = New System.Windows.Forms.CheckBox
        Me.tmrInit = New System.Windows.Forms.Timer(Me.components)
        Me.btnBeepFile = New System.Windows.Forms.Button
        Me.OpenFileBeep = New System.Windows.Forms.OpenFileDialog
        Me.chkAStp = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.stsBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnIeSet
        '
        Me.btnIeSet.Location = New System.Drawing.Point(12, 12)
        Me.btnIeSet.Name = "btnIeSet"
        Me.btnIeSet.Size = New System.Drawing.Size(235, 30)
        Me.btnIeSet.TabIndex = 0
        Me.btnIeSet.Text = "更新チェックするWEBページ(IE)の設定"
        Me.btnIeSet.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 209)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "更新チェック中のWEBページ情報"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "　ＵＲＬ："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "タイトル："
        '
        'txtUrl
        '
        Me.txtUrl.Location = New System.Drawing.Point(70, 12)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.ReadOnly = True
        Me.txtUrl.Size = New System.Drawing.Size(399, 19)
        Me.txtUrl.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.txtTtl)
        Me.Panel1.Controls.Add(Me.txtUrl)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(12, 213)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(481, 66)
        Me.Panel1.TabIndex = 14
        '
        'txtTtl
        '
        Me.txtTtl.Location = New System.Drawing.Point(70, 34)
        Me.txtTtl.Name = "txtTtl"
        Me.txtTtl.ReadOnly = True
        Me.txtTtl.Size = New System.Drawing.Size(399, 19)
        Me.txtTtl.TabIndex = 3
        '
        'tmrCheck
        '
        '
        'btnCheckSet
        '
        Me.btnCheckSet.Location = New System.Drawing.Point(12, 44)
        Me.btnCheckSet.Name = "btnCheckSet"
        Me.btnCheckSet.Size = New System.Drawing.Size(235, 30)
        Me.btnCheckSet.TabIndex = 1
        Me.btnCheckSet.Text = "WEBページの比較範囲設定"
        Me.btnCheckSet.UseVisualStyleBackColor = True
        '
        'btnDiff
        '
        Me.btnDiff.Location = New System.Drawing.Point(12, 172)
        Me.btnDiff.Name = "btnDiff"
        Me.btnDiff.Size = New System.Drawing.Size(235, 30)
        Me.btnDiff.TabIndex = 5
        Me.btnDiff.Text = "WEBページの新旧差分表示"
        Me.btnDiff.UseVisualStyleBackColor = True
        '
        'btnManual
        '
        Me.btnManual.Location = New System.Drawing.Point(12, 140)
        Me.btnManual.Name = "btnManual"
        Me.btnManual.Size = New System.Drawing.Size(235, 30)
        Me.btnManual.TabIndex = 4
        Me.btnManual.Text = "手動更新チェック(１回)"
        Me.btnManual.UseVisualStyleBackColor = True
        '
        'btnAuto
        '
        Me.btnAuto.Location = New System.Drawing.Point(12, 108)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(235, 30)
        Me.btnAuto.TabIndex = 3
        Me.btnAuto.Text = "自動更新チェック(開始)"
        Me.btnAuto.UseVisualStyleBackColor = True
        '
        'stsBar
        '
        Me.stsBar.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsLabel1, Me.stsProgress, Me.stsHelp})
        Me.stsBar.Location = New System.Drawing.Point(0, 289)
        Me.stsBar.Name = "stsBar"
        Me.stsBar.Size = New System.Drawing.Size(506, 22)
        Me.stsBar.SizingGrip = False
        Me.stsBar.TabIndex = 15
        Me.stsBar.Text = "StatusStrip1"
        '
        'stsLabel1
        '
        Me.stsLabel1.AutoSize = False
        Me.stsLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stsLabel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsLabel1.Name = "stsLabel1"
        Me.stsLabel1.Size = New System.Drawing.Size(300, 17)
        Me.stsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsProgress
        '
        Me.stsProgress.AutoSize = False
        Me.stsProgress.Name = "stsProgress"
        Me.stsProgress.Size = New System.Drawing.Size(50, 16)
        '
        'stsHelp
        '
        Me.stsHelp.AutoSize = False
        Me.stsHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stsHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsRalroLin, Me.stsLicense})
        Me.stsHelp.Image = CType(resources.GetObject("stsHelp.Image"), System.Drawing.Image)
        Me.stsHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.stsHelp.Name = "stsHelp"
        Me.stsHelp.Size = New System.Drawing.Size(70, 20)
        Me.stsHelp.Text = "HELP"
        Me.stsHelp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'stsRalroLin
        '
        Me.stsRalroLin.Name = "stsRalroLin"
        Me.stsRalroLin.Size = New System.Drawing.Size(172, 22)
        Me.stsRalroLin.Text = "RalroLin Webページ"
        '
        'stsLicense
        '
        Me.stsLicense.Name = "stsLicense"
        Me.stsLicense.Size = New System.Drawing.Size(172, 22)
        Me.stsLicense.Text = "ライセンスキー"
        '
        'txtSec
        '
        Me.txtSec.Location = New System.Drawing.Point(387, 18)
        Me.txtSec.Name = "txtSec"
        Me.txtSec.Size = New System.Drawing.Size(106, 19)
        Me.txtSec.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(260, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "更新チェック間隔(秒)"
        '
        'chkBeep
        '
        Me.chkBeep.AutoSize = True
        Me.chkBeep.Location = New System.Drawing.Point(260, 52)
        Me.chkBeep.Name = "chkBeep"
        Me.chkBeep.Size = New System.Drawing.Size(192, 16)
        Me.chkBeep.TabIndex = 8
        Me.chkBeep.Text = "更新通知方法(ブザーを鳴らす)"
        Me.chkBeep.UseVisualStyleBackColor = True
        '
        'chkMesg
        '
        Me.chkMesg.AutoSize = True
        Me.chkMesg.Location = New System.Drawing.Point(260, 84)
        Me.chkMesg.Name = "chkMesg"
        Me.chkMesg.Size = New System.Drawing.Size(192, 16)
        Me.chkMesg.TabIndex = 9
        Me.chkMesg.Text = "更新通知方法(メッセージ表示)"
        Me.chkMesg.UseVisualStyleBackColor = True
        '
        'tmrNotice
        '
        Me.tmrNotice.Interval = 1
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(260, 172)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(235, 30)
        Me.btnStop.TabIndex = 12
        Me.btnStop.Text = "通知停止"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'chkMEnt
        '
        Me.chkMEnt.AutoSize = True
        Me.chkMEnt.Location = New System.Drawing.Point(260, 148)
        Me.chkMEnt.Name = "chkMEnt"
        Me.chkMEnt.Size = New System.Drawing.Size(222, 16)
        Me.chkMEnt.TabIndex = 10
        Me.chkMEnt.Text = "IEで表示されたMsgBoxにEnterを送信"
        Me.chkMEnt.UseVisualStyleBackColor = True
        '
        'tmrInit
        '
        '
        'btnBeepFile
        '
        Me.btnBeepFile.Location = New System.Drawing.Point(12, 76)
        Me.btnBeepFile.Name = "btnBeepFile"
        Me.btnBeepFile.Size = New System.Drawing.Size(235, 30)
        Me.btnBeepFile.TabIndex = 2
        Me.btnBeepFile.Text = "ブザー(ファイル)の選択"
        Me.btnBeepFile.UseVisualStyleBackColor = True
        '
        'OpenFileBeep
        '
        Me.OpenFileBeep.FileName = "OpenFileDialog1"
        '
        'chkAStp
        '
        Me.chkAStp.AutoSize = True
        Me.chkAStp.Location = New System.Drawing.Point(260, 116)
        Me.chkAStp.Name = "chkAStp"
        Me.chkAStp.Size = New System.Drawing.Size(228, 16)
        Me.chkAStp.TabIndex = 11
        Me.chkAStp.Text = "更新通知時、更新チェックを自動停止"
        Me.chkAStp.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 311)
        Me.Controls.Add(Me.chkAStp)
        Me.Controls.Add(Me.btnBeepFile)
        Me.Controls.Add(Me.chkMEnt)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.chkMesg)
        Me.Controls.Add(Me.chkBeep)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSec)
        Me.Controls.Add(Me.stsBar)
        Me.Controls.Add(Me.btnAuto)
        Me.Controls.Add(Me.btnManual)
        Me.Controls.Add(Me.btnDiff)
        Me.Controls.Add(Me.btnCheckSet)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnIeSet)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CarWebCheck"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.stsBar.ResumeLayout(False)
        Me.stsBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnIeSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents txtTtl As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tmrCheck As System.Windows.Forms.Timer
    Friend WithEvents btnCheckSet As System.Windows.Forms.Button
    Friend WithEvents btnDiff As System.Windows.Forms.Button
    Friend WithEvents btnManual As System.Windows.Forms.Button
    Friend WithEvents btnAuto As System.Windows.Forms.Button
    Friend WithEvents stsBar As System.Windows.Forms.StatusStrip
    Friend WithEvents stsLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents stsHelp As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents stsRalroLin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stsLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSec As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkBeep As System.Windows.Forms.CheckBox
    Friend WithEvents chkMesg As System.Windows.Forms.CheckBox
    Friend WithEvents tmrNotice As System.Windows.Forms.Timer
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents chkMEnt As System.Windows.Forms.CheckBox
    Friend WithEvents tmrInit As System.Windows.Forms.Timer
    Friend WithEvents btnBeepFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileBeep As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkAStp As System.Windows.Forms.CheckBox

End Class
