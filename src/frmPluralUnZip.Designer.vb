<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPluralUnZip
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPluralUnZip))
		Me.LstFile = New System.Windows.Forms.ListBox()
		Me.objMenuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.objMenuDel = New System.Windows.Forms.ToolStripMenuItem()
		Me.objMenuDelAll = New System.Windows.Forms.ToolStripMenuItem()
		Me.TxtPathPut = New System.Windows.Forms.TextBox()
		Me.CmdRef = New System.Windows.Forms.Button()
		Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.CmdStart = New System.Windows.Forms.Button()
		Me.CmdOpenFolder = New System.Windows.Forms.Button()
		Me.LstZip = New System.Windows.Forms.ListBox()
		Me.CmdCloseZip = New System.Windows.Forms.Button()
		Me.cmdClearControl = New System.Windows.Forms.Button()
		Me.cmdExplorer = New System.Windows.Forms.Button()
		Me.lstFileBk = New System.Windows.Forms.ListBox()
		Me.CmdClose = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.CmdPath2DeskTop = New System.Windows.Forms.Button()
		Me.CmdStop = New System.Windows.Forms.Button()
		Me.lblMessage = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.ChkUnZip = New System.Windows.Forms.CheckBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.TxtPassword = New System.Windows.Forms.TextBox()
		Me.objStatus = New System.Windows.Forms.StatusStrip()
		Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
		Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
		Me.chkFolder = New System.Windows.Forms.CheckBox()
		Me.cmbFolder = New System.Windows.Forms.ComboBox()
		Me.panFolder = New System.Windows.Forms.Panel()
		Me.chkErrorSkip = New System.Windows.Forms.CheckBox()
		Me.chkUnZipFolder1Top = New System.Windows.Forms.CheckBox()
		Me.chkCopyDestination = New System.Windows.Forms.CheckBox()
		Me.cmdSaveFolderSetting = New System.Windows.Forms.Button()
		Me.cmdSerchFile = New System.Windows.Forms.Button()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.txtFileNmHeader = New System.Windows.Forms.TextBox()
		Me.txtFileCount = New System.Windows.Forms.TextBox()
		Me.chkZipFolder = New System.Windows.Forms.CheckBox()
		Me.objMenuPopUp.SuspendLayout()
		Me.objStatus.SuspendLayout()
		Me.panFolder.SuspendLayout()
		Me.SuspendLayout()
		'
		'LstFile
		'
		Me.LstFile.ContextMenuStrip = Me.objMenuPopUp
		Me.LstFile.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.LstFile.FormattingEnabled = True
		Me.LstFile.Location = New System.Drawing.Point(6, 151)
		Me.LstFile.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.LstFile.Name = "LstFile"
		Me.LstFile.Size = New System.Drawing.Size(425, 173)
		Me.LstFile.TabIndex = 0
		Me.LstFile.TabStop = False
		Me.objToolTip.SetToolTip(Me.LstFile, "ドラッグ&ドロップで、zipファイルを追加して下さい。")
		'
		'objMenuPopUp
		'
		Me.objMenuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuDel, Me.objMenuDelAll})
		Me.objMenuPopUp.Name = "objMenuPopUp"
		Me.objMenuPopUp.Size = New System.Drawing.Size(123, 48)
		'
		'objMenuDel
		'
		Me.objMenuDel.Name = "objMenuDel"
		Me.objMenuDel.Size = New System.Drawing.Size(122, 22)
		Me.objMenuDel.Text = "選択削除"
		'
		'objMenuDelAll
		'
		Me.objMenuDelAll.Name = "objMenuDelAll"
		Me.objMenuDelAll.Size = New System.Drawing.Size(122, 22)
		Me.objMenuDelAll.Text = "全て削除"
		'
		'TxtPathPut
		'
		Me.TxtPathPut.BackColor = System.Drawing.Color.Navy
		Me.TxtPathPut.ForeColor = System.Drawing.Color.White
		Me.TxtPathPut.Location = New System.Drawing.Point(6, 392)
		Me.TxtPathPut.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.TxtPathPut.Name = "TxtPathPut"
		Me.TxtPathPut.Size = New System.Drawing.Size(372, 20)
		Me.TxtPathPut.TabIndex = 1
		Me.TxtPathPut.TabStop = False
		'
		'CmdRef
		'
		Me.CmdRef.Location = New System.Drawing.Point(385, 390)
		Me.CmdRef.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.CmdRef.Name = "CmdRef"
		Me.CmdRef.Size = New System.Drawing.Size(47, 25)
		Me.CmdRef.TabIndex = 3
		Me.CmdRef.TabStop = False
		Me.CmdRef.Text = "参照"
		Me.objToolTip.SetToolTip(Me.CmdRef, "出力先フォルダを指定できます。")
		Me.CmdRef.UseVisualStyleBackColor = True
		'
		'CmdStart
		'
		Me.CmdStart.Image = CType(resources.GetObject("CmdStart.Image"), System.Drawing.Image)
		Me.CmdStart.Location = New System.Drawing.Point(439, 10)
		Me.CmdStart.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.CmdStart.Name = "CmdStart"
		Me.CmdStart.Size = New System.Drawing.Size(50, 46)
		Me.CmdStart.TabIndex = 4
		Me.CmdStart.TabStop = False
		Me.objToolTip.SetToolTip(Me.CmdStart, "一括解凍を行います")
		Me.CmdStart.UseVisualStyleBackColor = True
		'
		'CmdOpenFolder
		'
		Me.CmdOpenFolder.Location = New System.Drawing.Point(232, 370)
		Me.CmdOpenFolder.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.CmdOpenFolder.Name = "CmdOpenFolder"
		Me.CmdOpenFolder.Size = New System.Drawing.Size(145, 21)
		Me.CmdOpenFolder.TabIndex = 10
		Me.CmdOpenFolder.TabStop = False
		Me.CmdOpenFolder.Text = "出力先フォルダを開く"
		Me.objToolTip.SetToolTip(Me.CmdOpenFolder, "出力先フォルダを開く")
		Me.CmdOpenFolder.UseVisualStyleBackColor = True
		'
		'LstZip
		'
		Me.LstZip.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.LstZip.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.LstZip.FormattingEnabled = True
		Me.LstZip.Location = New System.Drawing.Point(637, 101)
		Me.LstZip.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.LstZip.Name = "LstZip"
		Me.LstZip.Size = New System.Drawing.Size(455, 160)
		Me.LstZip.TabIndex = 12
		Me.objToolTip.SetToolTip(Me.LstZip, "zip圧縮ファイルに含まれていた、zipファイル")
		'
		'CmdCloseZip
		'
		Me.CmdCloseZip.Location = New System.Drawing.Point(439, 146)
		Me.CmdCloseZip.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.CmdCloseZip.Name = "CmdCloseZip"
		Me.CmdCloseZip.Size = New System.Drawing.Size(110, 29)
		Me.CmdCloseZip.TabIndex = 13
		Me.CmdCloseZip.TabStop = False
		Me.CmdCloseZip.Text = "Zipファイル一覧"
		Me.objToolTip.SetToolTip(Me.CmdCloseZip, "zip一覧を閉じる")
		Me.CmdCloseZip.UseVisualStyleBackColor = True
		'
		'cmdClearControl
		'
		Me.cmdClearControl.Location = New System.Drawing.Point(439, 286)
		Me.cmdClearControl.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdClearControl.Name = "cmdClearControl"
		Me.cmdClearControl.Size = New System.Drawing.Size(50, 25)
		Me.cmdClearControl.TabIndex = 19
		Me.cmdClearControl.TabStop = False
		Me.cmdClearControl.Text = "クリア"
		Me.objToolTip.SetToolTip(Me.cmdClearControl, "設定値をすべてクリアにします")
		Me.cmdClearControl.UseVisualStyleBackColor = True
		'
		'cmdExplorer
		'
		Me.cmdExplorer.Image = CType(resources.GetObject("cmdExplorer.Image"), System.Drawing.Image)
		Me.cmdExplorer.Location = New System.Drawing.Point(439, 234)
		Me.cmdExplorer.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.cmdExplorer.Name = "cmdExplorer"
		Me.cmdExplorer.Size = New System.Drawing.Size(50, 46)
		Me.cmdExplorer.TabIndex = 25
		Me.cmdExplorer.TabStop = False
		Me.objToolTip.SetToolTip(Me.cmdExplorer, "一括解凍を行います")
		Me.cmdExplorer.UseVisualStyleBackColor = True
		'
		'lstFileBk
		'
		Me.lstFileBk.BackColor = System.Drawing.Color.Red
		Me.lstFileBk.ContextMenuStrip = Me.objMenuPopUp
		Me.lstFileBk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lstFileBk.ForeColor = System.Drawing.Color.White
		Me.lstFileBk.FormattingEnabled = True
		Me.lstFileBk.Location = New System.Drawing.Point(595, 33)
		Me.lstFileBk.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.lstFileBk.Name = "lstFileBk"
		Me.lstFileBk.Size = New System.Drawing.Size(182, 95)
		Me.lstFileBk.TabIndex = 27
		Me.lstFileBk.TabStop = False
		Me.objToolTip.SetToolTip(Me.lstFileBk, "ドラッグ&ドロップで、zipファイルを追加して下さい。")
		Me.lstFileBk.Visible = False
		'
		'CmdClose
		'
		Me.CmdClose.Image = CType(resources.GetObject("CmdClose.Image"), System.Drawing.Image)
		Me.CmdClose.Location = New System.Drawing.Point(496, 10)
		Me.CmdClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.CmdClose.Name = "CmdClose"
		Me.CmdClose.Size = New System.Drawing.Size(52, 46)
		Me.CmdClose.TabIndex = 5
		Me.CmdClose.TabStop = False
		Me.CmdClose.UseVisualStyleBackColor = True
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.Label2.Location = New System.Drawing.Point(278, 351)
		Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(211, 13)
		Me.Label2.TabIndex = 6
		Me.Label2.Text = "※　解凍には、unzip32.dllが必要です。"
		'
		'CmdPath2DeskTop
		'
		Me.CmdPath2DeskTop.Location = New System.Drawing.Point(439, 390)
		Me.CmdPath2DeskTop.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.CmdPath2DeskTop.Name = "CmdPath2DeskTop"
		Me.CmdPath2DeskTop.Size = New System.Drawing.Size(110, 25)
		Me.CmdPath2DeskTop.TabIndex = 7
		Me.CmdPath2DeskTop.TabStop = False
		Me.CmdPath2DeskTop.Text = "ﾃﾞｽｸﾄｯﾌﾟ出力"
		Me.CmdPath2DeskTop.UseVisualStyleBackColor = True
		'
		'CmdStop
		'
		Me.CmdStop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.CmdStop.ForeColor = System.Drawing.Color.Blue
		Me.CmdStop.Location = New System.Drawing.Point(439, 89)
		Me.CmdStop.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.CmdStop.Name = "CmdStop"
		Me.CmdStop.Size = New System.Drawing.Size(50, 46)
		Me.CmdStop.TabIndex = 8
		Me.CmdStop.TabStop = False
		Me.CmdStop.Text = "中止"
		Me.CmdStop.UseVisualStyleBackColor = False
		'
		'lblMessage
		'
		Me.lblMessage.BackColor = System.Drawing.Color.Yellow
		Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMessage.ForeColor = System.Drawing.Color.Blue
		Me.lblMessage.Location = New System.Drawing.Point(35, 175)
		Me.lblMessage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(352, 25)
		Me.lblMessage.TabIndex = 9
		Me.lblMessage.Text = "解凍中です..."
		Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(4, 374)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(84, 13)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "出力先フォルダ"
		'
		'ChkUnZip
		'
		Me.ChkUnZip.AutoSize = True
		Me.ChkUnZip.Location = New System.Drawing.Point(14, 350)
		Me.ChkUnZip.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.ChkUnZip.Name = "ChkUnZip"
		Me.ChkUnZip.Size = New System.Drawing.Size(261, 17)
		Me.ChkUnZip.TabIndex = 11
		Me.ChkUnZip.Text = "zipファイルにzipファイルが含まれるとき解凍する"
		Me.ChkUnZip.UseVisualStyleBackColor = True
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(14, 329)
		Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(58, 13)
		Me.Label3.TabIndex = 14
		Me.Label3.Text = "パスワード"
		'
		'TxtPassword
		'
		Me.TxtPassword.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.TxtPassword.Location = New System.Drawing.Point(92, 325)
		Me.TxtPassword.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.TxtPassword.Name = "TxtPassword"
		Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.TxtPassword.Size = New System.Drawing.Size(124, 20)
		Me.TxtPassword.TabIndex = 15
		Me.TxtPassword.TabStop = False
		'
		'objStatus
		'
		Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
		Me.objStatus.Location = New System.Drawing.Point(0, 420)
		Me.objStatus.Name = "objStatus"
		Me.objStatus.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
		Me.objStatus.Size = New System.Drawing.Size(1155, 23)
		Me.objStatus.TabIndex = 16
		Me.objStatus.Text = "StatusStrip1"
		'
		'objProgressBar
		'
		Me.objProgressBar.Name = "objProgressBar"
		Me.objProgressBar.Size = New System.Drawing.Size(117, 17)
		'
		'lblMessageStatus
		'
		Me.lblMessageStatus.BackColor = System.Drawing.Color.Green
		Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
		Me.lblMessageStatus.Name = "lblMessageStatus"
		Me.lblMessageStatus.Size = New System.Drawing.Size(12, 18)
		Me.lblMessageStatus.Text = "-"
		'
		'chkFolder
		'
		Me.chkFolder.AutoSize = True
		Me.chkFolder.Location = New System.Drawing.Point(12, 7)
		Me.chkFolder.Name = "chkFolder"
		Me.chkFolder.Size = New System.Drawing.Size(191, 17)
		Me.chkFolder.TabIndex = 17
		Me.chkFolder.TabStop = False
		Me.chkFolder.Text = "フォルダーモード ( zip / tar(gz) )"
		Me.chkFolder.UseVisualStyleBackColor = True
		'
		'cmbFolder
		'
		Me.cmbFolder.FormattingEnabled = True
		Me.cmbFolder.Location = New System.Drawing.Point(6, 7)
		Me.cmbFolder.Name = "cmbFolder"
		Me.cmbFolder.Size = New System.Drawing.Size(411, 21)
		Me.cmbFolder.TabIndex = 18
		Me.cmbFolder.TabStop = False
		'
		'panFolder
		'
		Me.panFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panFolder.Controls.Add(Me.chkErrorSkip)
		Me.panFolder.Controls.Add(Me.chkUnZipFolder1Top)
		Me.panFolder.Controls.Add(Me.chkCopyDestination)
		Me.panFolder.Controls.Add(Me.cmdSaveFolderSetting)
		Me.panFolder.Controls.Add(Me.cmdSerchFile)
		Me.panFolder.Controls.Add(Me.Label4)
		Me.panFolder.Controls.Add(Me.txtFileNmHeader)
		Me.panFolder.Controls.Add(Me.cmbFolder)
		Me.panFolder.Location = New System.Drawing.Point(6, 26)
		Me.panFolder.Name = "panFolder"
		Me.panFolder.Size = New System.Drawing.Size(426, 123)
		Me.panFolder.TabIndex = 20
		'
		'chkErrorSkip
		'
		Me.chkErrorSkip.AutoSize = True
		Me.chkErrorSkip.Location = New System.Drawing.Point(4, 102)
		Me.chkErrorSkip.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.chkErrorSkip.Name = "chkErrorSkip"
		Me.chkErrorSkip.Size = New System.Drawing.Size(153, 17)
		Me.chkErrorSkip.TabIndex = 25
		Me.chkErrorSkip.TabStop = False
		Me.chkErrorSkip.Text = "エラーがあっても継続する"
		Me.chkErrorSkip.UseVisualStyleBackColor = True
		'
		'chkUnZipFolder1Top
		'
		Me.chkUnZipFolder1Top.AutoSize = True
		Me.chkUnZipFolder1Top.Location = New System.Drawing.Point(4, 81)
		Me.chkUnZipFolder1Top.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.chkUnZipFolder1Top.Name = "chkUnZipFolder1Top"
		Me.chkUnZipFolder1Top.Size = New System.Drawing.Size(286, 17)
		Me.chkUnZipFolder1Top.TabIndex = 24
		Me.chkUnZipFolder1Top.TabStop = False
		Me.chkUnZipFolder1Top.Text = "上位フォルダを作成し、そのフォルダ配下に解凍する"
		Me.chkUnZipFolder1Top.UseVisualStyleBackColor = True
		'
		'chkCopyDestination
		'
		Me.chkCopyDestination.AutoSize = True
		Me.chkCopyDestination.Location = New System.Drawing.Point(5, 58)
		Me.chkCopyDestination.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.chkCopyDestination.Name = "chkCopyDestination"
		Me.chkCopyDestination.Size = New System.Drawing.Size(275, 17)
		Me.chkCopyDestination.TabIndex = 23
		Me.chkCopyDestination.TabStop = False
		Me.chkCopyDestination.Text = "解凍先ににファイルがあるときは削除して解凍する"
		Me.chkCopyDestination.UseVisualStyleBackColor = True
		'
		'cmdSaveFolderSetting
		'
		Me.cmdSaveFolderSetting.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.cmdSaveFolderSetting.Location = New System.Drawing.Point(358, 30)
		Me.cmdSaveFolderSetting.Name = "cmdSaveFolderSetting"
		Me.cmdSaveFolderSetting.Size = New System.Drawing.Size(59, 23)
		Me.cmdSaveFolderSetting.TabIndex = 22
		Me.cmdSaveFolderSetting.TabStop = False
		Me.cmdSaveFolderSetting.Text = "保存"
		Me.cmdSaveFolderSetting.UseVisualStyleBackColor = False
		'
		'cmdSerchFile
		'
		Me.cmdSerchFile.Location = New System.Drawing.Point(263, 30)
		Me.cmdSerchFile.Name = "cmdSerchFile"
		Me.cmdSerchFile.Size = New System.Drawing.Size(89, 23)
		Me.cmdSerchFile.TabIndex = 21
		Me.cmdSerchFile.TabStop = False
		Me.cmdSerchFile.Text = "ファイル検索"
		Me.cmdSerchFile.UseVisualStyleBackColor = True
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(9, 34)
		Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(57, 13)
		Me.Label4.TabIndex = 20
		Me.Label4.Text = "ファイル名"
		'
		'txtFileNmHeader
		'
		Me.txtFileNmHeader.Location = New System.Drawing.Point(74, 31)
		Me.txtFileNmHeader.Name = "txtFileNmHeader"
		Me.txtFileNmHeader.Size = New System.Drawing.Size(183, 20)
		Me.txtFileNmHeader.TabIndex = 19
		Me.txtFileNmHeader.TabStop = False
		'
		'txtFileCount
		'
		Me.txtFileCount.BackColor = System.Drawing.Color.Navy
		Me.txtFileCount.ForeColor = System.Drawing.Color.White
		Me.txtFileCount.Location = New System.Drawing.Point(372, 4)
		Me.txtFileCount.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.txtFileCount.Name = "txtFileCount"
		Me.txtFileCount.Size = New System.Drawing.Size(59, 20)
		Me.txtFileCount.TabIndex = 23
		Me.txtFileCount.TabStop = False
		Me.txtFileCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'chkZipFolder
		'
		Me.chkZipFolder.AutoSize = True
		Me.chkZipFolder.Location = New System.Drawing.Point(228, 328)
		Me.chkZipFolder.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.chkZipFolder.Name = "chkZipFolder"
		Me.chkZipFolder.Size = New System.Drawing.Size(187, 17)
		Me.chkZipFolder.TabIndex = 26
		Me.chkZipFolder.Text = "zipファイルのフォルダを復元する."
		Me.chkZipFolder.UseVisualStyleBackColor = True
		'
		'frmPluralUnZip
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1155, 443)
		Me.Controls.Add(Me.lstFileBk)
		Me.Controls.Add(Me.chkZipFolder)
		Me.Controls.Add(Me.txtFileCount)
		Me.Controls.Add(Me.cmdExplorer)
		Me.Controls.Add(Me.panFolder)
		Me.Controls.Add(Me.cmdClearControl)
		Me.Controls.Add(Me.chkFolder)
		Me.Controls.Add(Me.objStatus)
		Me.Controls.Add(Me.TxtPassword)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.CmdCloseZip)
		Me.Controls.Add(Me.ChkUnZip)
		Me.Controls.Add(Me.CmdStop)
		Me.Controls.Add(Me.CmdOpenFolder)
		Me.Controls.Add(Me.CmdPath2DeskTop)
		Me.Controls.Add(Me.CmdClose)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.CmdStart)
		Me.Controls.Add(Me.CmdRef)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.TxtPathPut)
		Me.Controls.Add(Me.lblMessage)
		Me.Controls.Add(Me.LstZip)
		Me.Controls.Add(Me.LstFile)
		Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPluralUnZip"
		Me.Text = "Zip/Tarファイル一括解凍 "
		Me.objMenuPopUp.ResumeLayout(False)
		Me.objStatus.ResumeLayout(False)
		Me.objStatus.PerformLayout()
		Me.panFolder.ResumeLayout(False)
		Me.panFolder.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

    Friend WithEvents LstFile As ListBox
    Friend WithEvents TxtPathPut As TextBox
    Friend WithEvents CmdRef As Button
    Friend WithEvents objToolTip As ToolTip
    Friend WithEvents CmdStart As Button
    Friend WithEvents CmdClose As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents CmdPath2DeskTop As Button
    Friend WithEvents objMenuPopUp As ContextMenuStrip
    Friend WithEvents objMenuDel As ToolStripMenuItem
    Friend WithEvents objMenuDelAll As ToolStripMenuItem
    Friend WithEvents CmdStop As Button
    Friend WithEvents lblMessage As Label
    Friend WithEvents CmdOpenFolder As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ChkUnZip As CheckBox
    Friend WithEvents LstZip As ListBox
    Friend WithEvents CmdCloseZip As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents TxtPassword As TextBox
    Friend WithEvents objStatus As StatusStrip
    Friend WithEvents objProgressBar As ToolStripProgressBar
    Friend WithEvents lblMessageStatus As ToolStripStatusLabel
    Friend WithEvents chkFolder As CheckBox
    Friend WithEvents cmbFolder As ComboBox
    Public WithEvents cmdClearControl As Button
    Friend WithEvents panFolder As Panel
    Friend WithEvents Label4 As Label
    Friend WithEvents txtFileNmHeader As TextBox
    Friend WithEvents cmdSerchFile As Button
    Friend WithEvents cmdSaveFolderSetting As Button
    Friend WithEvents cmdExplorer As Button
    Friend WithEvents txtFileCount As TextBox
    Friend WithEvents chkZipFolder As CheckBox
    Friend WithEvents chkUnZipFolder1Top As CheckBox
    Friend WithEvents chkCopyDestination As CheckBox
    Friend WithEvents lstFileBk As ListBox
    Friend WithEvents chkErrorSkip As CheckBox
End Class
