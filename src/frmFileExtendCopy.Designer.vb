<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileExtendCopy
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileExtendCopy))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDrive = New System.Windows.Forms.TextBox()
        Me.txtExtend = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LstExclusionFolder = New System.Windows.Forms.ListBox()
        Me.LstRootFolder = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.objStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.cmdSerch = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.PanLog = New System.Windows.Forms.Panel()
        Me.txtFileNum = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdOpenLog2 = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.LstLog = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCopyTo = New System.Windows.Forms.TextBox()
        Me.cmdRef = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdRefOpen = New System.Windows.Forms.Button()
        Me.cmdExtendMove = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.ChkCopy = New System.Windows.Forms.CheckBox()
        Me.ChkLog = New System.Windows.Forms.CheckBox()
        Me.cmdOpenLog = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkMove = New System.Windows.Forms.CheckBox()
        Me.cmdOpenLogFolder = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPathExe = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.objStatusStrip.SuspendLayout()
        Me.PanLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ドライブ名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "拡張子"
        '
        'txtDrive
        '
        Me.txtDrive.Location = New System.Drawing.Point(71, 6)
        Me.txtDrive.Name = "txtDrive"
        Me.txtDrive.Size = New System.Drawing.Size(100, 19)
        Me.txtDrive.TabIndex = 2
        Me.txtDrive.TabStop = False
        Me.objToolTip.SetToolTip(Me.txtDrive, "対象ドライブ(C,D,E)")
        '
        'txtExtend
        '
        Me.txtExtend.Location = New System.Drawing.Point(71, 32)
        Me.txtExtend.MaxLength = 200
        Me.txtExtend.Multiline = True
        Me.txtExtend.Name = "txtExtend"
        Me.txtExtend.Size = New System.Drawing.Size(250, 42)
        Me.txtExtend.TabIndex = 3
        Me.txtExtend.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(177, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(162, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "※複数の場合は、,(カンマ)区切り"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Green
        Me.Label4.Location = New System.Drawing.Point(74, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(250, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "※複数の拡張子を指定する場合は、,(カンマ)区切り"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(244, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 12)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "除外フォルダ"
        '
        'LstExclusionFolder
        '
        Me.LstExclusionFolder.FormattingEnabled = True
        Me.LstExclusionFolder.ItemHeight = 12
        Me.LstExclusionFolder.Location = New System.Drawing.Point(246, 190)
        Me.LstExclusionFolder.Name = "LstExclusionFolder"
        Me.LstExclusionFolder.Size = New System.Drawing.Size(120, 172)
        Me.LstExclusionFolder.TabIndex = 7
        Me.LstExclusionFolder.TabStop = False
        '
        'LstRootFolder
        '
        Me.LstRootFolder.FormattingEnabled = True
        Me.LstRootFolder.ItemHeight = 12
        Me.LstRootFolder.Location = New System.Drawing.Point(71, 190)
        Me.LstRootFolder.Name = "LstRootFolder"
        Me.LstRootFolder.Size = New System.Drawing.Size(120, 172)
        Me.LstRootFolder.TabIndex = 8
        Me.LstRootFolder.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(69, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "ルートフォルダ"
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(198, 242)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(42, 23)
        Me.cmdAdd.TabIndex = 10
        Me.cmdAdd.TabStop = False
        Me.cmdAdd.Text = "追加"
        Me.objToolTip.SetToolTip(Me.cmdAdd, "除外フォルダへ追加")
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.Silver
        Me.cmdDelete.Location = New System.Drawing.Point(198, 271)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(42, 23)
        Me.cmdDelete.TabIndex = 11
        Me.cmdDelete.TabStop = False
        Me.cmdDelete.Text = "削除"
        Me.objToolTip.SetToolTip(Me.cmdDelete, "除外フォルダから削除")
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'objStatusStrip
        '
        Me.objStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar})
        Me.objStatusStrip.Location = New System.Drawing.Point(0, 369)
        Me.objStatusStrip.Name = "objStatusStrip"
        Me.objStatusStrip.Size = New System.Drawing.Size(902, 22)
        Me.objStatusStrip.TabIndex = 12
        Me.objStatusStrip.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(654, 35)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(225, 23)
        Me.lblMessage.TabIndex = 13
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSerch
        '
        Me.cmdSerch.Image = My.Resources.Resources.dsquery_2
        Me.cmdSerch.Location = New System.Drawing.Point(11, 191)
        Me.cmdSerch.Name = "cmdSerch"
        Me.cmdSerch.Size = New System.Drawing.Size(54, 42)
        Me.cmdSerch.TabIndex = 15
        Me.cmdSerch.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmdSerch, "ルートフォルダの取得")
        Me.cmdSerch.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Image = My.Resources.Resources.dsuiext_10
        Me.cmdCopy.Location = New System.Drawing.Point(390, 9)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(54, 42)
        Me.cmdCopy.TabIndex = 14
        Me.cmdCopy.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmdCopy, "複写処理の開始")
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'PanLog
        '
        Me.PanLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanLog.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanLog.Controls.Add(Me.txtFileNum)
        Me.PanLog.Controls.Add(Me.Label9)
        Me.PanLog.Controls.Add(Me.cmdOpenLog2)
        Me.PanLog.Controls.Add(Me.cmdClose)
        Me.PanLog.Controls.Add(Me.LstLog)
        Me.PanLog.Location = New System.Drawing.Point(470, 173)
        Me.PanLog.Name = "PanLog"
        Me.PanLog.Size = New System.Drawing.Size(432, 193)
        Me.PanLog.TabIndex = 16
        '
        'txtFileNum
        '
        Me.txtFileNum.BackColor = System.Drawing.Color.Navy
        Me.txtFileNum.ForeColor = System.Drawing.Color.White
        Me.txtFileNum.Location = New System.Drawing.Point(84, 10)
        Me.txtFileNum.Name = "txtFileNum"
        Me.txtFileNum.ReadOnly = True
        Me.txtFileNum.Size = New System.Drawing.Size(68, 19)
        Me.txtFileNum.TabIndex = 29
        Me.txtFileNum.TabStop = False
        Me.txtFileNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 12)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "該当ファイル数"
        '
        'cmdOpenLog2
        '
        Me.cmdOpenLog2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenLog2.Location = New System.Drawing.Point(265, 5)
        Me.cmdOpenLog2.Name = "cmdOpenLog2"
        Me.cmdOpenLog2.Size = New System.Drawing.Size(98, 22)
        Me.cmdOpenLog2.TabIndex = 27
        Me.cmdOpenLog2.Text = "ログフォルダを開く"
        Me.cmdOpenLog2.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Location = New System.Drawing.Point(369, 5)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(50, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'LstLog
        '
        Me.LstLog.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstLog.FormattingEnabled = True
        Me.LstLog.ItemHeight = 12
        Me.LstLog.Location = New System.Drawing.Point(4, 35)
        Me.LstLog.Name = "LstLog"
        Me.LstLog.Size = New System.Drawing.Size(416, 148)
        Me.LstLog.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "複写先"
        '
        'txtCopyTo
        '
        Me.txtCopyTo.BackColor = System.Drawing.Color.Navy
        Me.txtCopyTo.ForeColor = System.Drawing.Color.White
        Me.txtCopyTo.Location = New System.Drawing.Point(71, 113)
        Me.txtCopyTo.Name = "txtCopyTo"
        Me.txtCopyTo.ReadOnly = True
        Me.txtCopyTo.Size = New System.Drawing.Size(250, 19)
        Me.txtCopyTo.TabIndex = 18
        Me.txtCopyTo.TabStop = False
        '
        'cmdRef
        '
        Me.cmdRef.Location = New System.Drawing.Point(327, 111)
        Me.cmdRef.Name = "cmdRef"
        Me.cmdRef.Size = New System.Drawing.Size(39, 23)
        Me.cmdRef.TabIndex = 19
        Me.cmdRef.TabStop = False
        Me.cmdRef.Text = "参照"
        Me.objToolTip.SetToolTip(Me.cmdRef, "複写先フォルダを指定")
        Me.cmdRef.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Green
        Me.Label8.Location = New System.Drawing.Point(74, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(211, 12)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "※他のコンピュータを指定(ドラッグ&ドロップ可)"
        '
        'cmdRefOpen
        '
        Me.cmdRefOpen.Location = New System.Drawing.Point(372, 111)
        Me.cmdRefOpen.Name = "cmdRefOpen"
        Me.cmdRefOpen.Size = New System.Drawing.Size(39, 23)
        Me.cmdRefOpen.TabIndex = 21
        Me.cmdRefOpen.TabStop = False
        Me.cmdRefOpen.Text = "開く"
        Me.objToolTip.SetToolTip(Me.cmdRefOpen, "複写先フォルダを開く")
        Me.cmdRefOpen.UseVisualStyleBackColor = True
        '
        'cmdExtendMove
        '
        Me.cmdExtendMove.Location = New System.Drawing.Point(327, 30)
        Me.cmdExtendMove.Name = "cmdExtendMove"
        Me.cmdExtendMove.Size = New System.Drawing.Size(39, 23)
        Me.cmdExtendMove.TabIndex = 22
        Me.cmdExtendMove.TabStop = False
        Me.cmdExtendMove.Text = "動画"
        Me.objToolTip.SetToolTip(Me.cmdExtendMove, "動画の拡張子をセットする")
        Me.cmdExtendMove.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.Color.Red
        Me.cmdStop.ForeColor = System.Drawing.Color.White
        Me.cmdStop.Location = New System.Drawing.Point(390, 57)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(54, 25)
        Me.cmdStop.TabIndex = 23
        Me.cmdStop.TabStop = False
        Me.cmdStop.Text = "Stop"
        Me.cmdStop.UseVisualStyleBackColor = False
        '
        'ChkCopy
        '
        Me.ChkCopy.Location = New System.Drawing.Point(76, 93)
        Me.ChkCopy.Name = "ChkCopy"
        Me.ChkCopy.Size = New System.Drawing.Size(95, 15)
        Me.ChkCopy.TabIndex = 24
        Me.ChkCopy.Text = "複写を行う"
        Me.objToolTip.SetToolTip(Me.ChkCopy, "ファイル複写を行う")
        Me.ChkCopy.UseVisualStyleBackColor = True
        '
        'ChkLog
        '
        Me.ChkLog.Location = New System.Drawing.Point(327, 147)
        Me.ChkLog.Name = "ChkLog"
        Me.ChkLog.Size = New System.Drawing.Size(73, 31)
        Me.ChkLog.TabIndex = 25
        Me.ChkLog.Text = "ログを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "出力"
        Me.ChkLog.UseVisualStyleBackColor = True
        '
        'cmdOpenLog
        '
        Me.cmdOpenLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenLog.Location = New System.Drawing.Point(390, 314)
        Me.cmdOpenLog.Name = "cmdOpenLog"
        Me.cmdOpenLog.Size = New System.Drawing.Size(54, 44)
        Me.cmdOpenLog.TabIndex = 26
        Me.cmdOpenLog.Text = "ログ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フォルダ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "を開く"
        Me.cmdOpenLog.UseVisualStyleBackColor = False
        '
        'ChkMove
        '
        Me.ChkMove.Enabled = False
        Me.ChkMove.Location = New System.Drawing.Point(175, 93)
        Me.ChkMove.Name = "ChkMove"
        Me.ChkMove.Size = New System.Drawing.Size(84, 15)
        Me.ChkMove.TabIndex = 27
        Me.ChkMove.Text = "移動する"
        Me.objToolTip.SetToolTip(Me.ChkMove, "ファイルを移動する(自動実行のみ)")
        Me.ChkMove.UseVisualStyleBackColor = True
        '
        'cmdOpenLogFolder
        '
        Me.cmdOpenLogFolder.Location = New System.Drawing.Point(372, 150)
        Me.cmdOpenLogFolder.Name = "cmdOpenLogFolder"
        Me.cmdOpenLogFolder.Size = New System.Drawing.Size(39, 23)
        Me.cmdOpenLogFolder.TabIndex = 30
        Me.cmdOpenLogFolder.TabStop = False
        Me.cmdOpenLogFolder.Text = "開く"
        Me.objToolTip.SetToolTip(Me.cmdOpenLogFolder, "ログフォルダを開く")
        Me.cmdOpenLogFolder.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 155)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 12)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "実行フォルダ"
        '
        'txtPathExe
        '
        Me.txtPathExe.BackColor = System.Drawing.Color.Blue
        Me.txtPathExe.ForeColor = System.Drawing.Color.White
        Me.txtPathExe.Location = New System.Drawing.Point(71, 152)
        Me.txtPathExe.Name = "txtPathExe"
        Me.txtPathExe.ReadOnly = True
        Me.txtPathExe.Size = New System.Drawing.Size(250, 19)
        Me.txtPathExe.TabIndex = 29
        Me.txtPathExe.TabStop = False
        '
        'txtMessage
        '
        Me.txtMessage.BackColor = System.Drawing.Color.Navy
        Me.txtMessage.ForeColor = System.Drawing.Color.White
        Me.txtMessage.Location = New System.Drawing.Point(107, 371)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.Size = New System.Drawing.Size(337, 19)
        Me.txtMessage.TabIndex = 31
        Me.txtMessage.TabStop = False
        '
        'frmFileExtendCopy
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(902, 391)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.cmdOpenLogFolder)
        Me.Controls.Add(Me.txtPathExe)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ChkMove)
        Me.Controls.Add(Me.cmdOpenLog)
        Me.Controls.Add(Me.ChkLog)
        Me.Controls.Add(Me.ChkCopy)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdExtendMove)
        Me.Controls.Add(Me.cmdRefOpen)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdRef)
        Me.Controls.Add(Me.txtCopyTo)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PanLog)
        Me.Controls.Add(Me.cmdSerch)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.objStatusStrip)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LstRootFolder)
        Me.Controls.Add(Me.LstExclusionFolder)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtExtend)
        Me.Controls.Add(Me.txtDrive)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmFileExtendCopy"
        Me.Text = "talleDor"
        Me.objStatusStrip.ResumeLayout(False)
        Me.objStatusStrip.PerformLayout()
        Me.PanLog.ResumeLayout(False)
        Me.PanLog.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDrive As System.Windows.Forms.TextBox
    Friend WithEvents txtExtend As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LstExclusionFolder As System.Windows.Forms.ListBox
    Friend WithEvents LstRootFolder As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents objStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents objProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdSerch As System.Windows.Forms.Button
    Friend WithEvents PanLog As System.Windows.Forms.Panel
    Friend WithEvents LstLog As System.Windows.Forms.ListBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCopyTo As System.Windows.Forms.TextBox
    Friend WithEvents cmdRef As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdRefOpen As System.Windows.Forms.Button
    Friend WithEvents cmdExtendMove As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents ChkCopy As System.Windows.Forms.CheckBox
    Friend WithEvents ChkLog As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOpenLog As System.Windows.Forms.Button
    Friend WithEvents cmdOpenLog2 As System.Windows.Forms.Button
    Friend WithEvents txtFileNum As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ChkMove As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPathExe As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenLogFolder As System.Windows.Forms.Button
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox

End Class
