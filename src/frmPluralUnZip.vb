' Unpacks each zip or gz archive listed in LstFile by expanding it into a cleared temp folder and
' then copying that folder tree into the output folder. CmdStart_Click checks the output folder
' and calls StartUnZipTar, which calls UnZipTarFile for each archive, counts failures, and reads
' the mStop flag that CmdStop_Click sets. After a full pass, StartUnZipTar searches the output
' folder for zip/gz files and runs one more pass over them. In folder mode, SerchFoldeToFileList
' fills LstFile from the folder in cmbFolder. Load and FormClosing read and write the output path,
' password, option flags, folder history and archive list as text files, and choosing a history
' folder loads that folder's own settings file.
Imports System.Runtime.InteropServices

''' <summary>
''' Form that unpacks every archive in LstFile into the output folder through a per-archive temp
''' folder. In folder mode it first fills LstFile by searching a folder. Settings, folder history
''' and the archive list are kept as text files in the path from pGetPath2GalratecAppExeRoute.
''' </summary>
Public Class frmPluralUnZip

	''' <summary>
	''' Separates key from value in every settings line, and is replaced with a full-width colon
	''' when a folder path becomes part of a file name.
	''' </summary>
	Private Const mKEY_KUGI As String = ":"
	''' <summary>
	''' Lets the "preparing" label in frmPluralUnZip_Shown run only on the first Shown event.
	''' </summary>
	Private mbolShown As Boolean = False
	''' <summary>
	''' Set by CmdStop_Click and read by StartUnZipTar after each archive. StartUnZipTar resets it
	''' to False when it starts, so a stop from an earlier run does not carry over.
	''' </summary>
	Private mStop As Boolean = False
	''' <summary>
	''' Re-entry guard for the two buttons whose handlers call DoEvents, because a second click
	''' could otherwise start the same handler again while the first is still running.
	''' </summary>
	Private mbolEvents As Boolean = False
	''' <summary>
	''' True while a folder drop is being handled, so that cmbFolder_SelectedIndexChanged does not
	''' load a settings file while the drop handlers change the combo.
	''' </summary>
	Private mbolCmbFolderDrag As Boolean = False
	''' <summary>
	''' Default client width and height. Load applies these before pGetSaveFormSetting is called.
	''' </summary>
	Private mFORM_W As Integer = 570
	Private mFORM_H As Integer = 482
	''' <summary>
	''' Prefix of the per-search-folder settings file names that GetSaveFolderSetting builds.
	''' </summary>
	Private Const mMSG_FILE_HEADER_SETTING As String = "setting_"

	'TAR実行モジュール
	Public Declare Function Tar Lib "tar32.dll" (ByVal _hwnd As IntPtr, ByVal _szCmdLine As String, ByVal _szOutput As String, ByVal _dwSize As Integer) As Integer

	''' <summary>
	''' Writes the form settings, the archive list, the global settings and the folder history. Each
	''' file is rebuilt from the current control contents.
	''' </summary>
	Private Sub frmPluralUnZip_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

		' Uses the same flag pattern as the eGet call in Load, so the items read at start are the
		' items written here.
		pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)

		GetSaveArcFileList(eGetSave.eSave)
		GetSaveSetting(eGetSave.eSave)
		GetSaveFolderList(eGetSave.eSave)
	End Sub

	''' <summary>
	''' Sets the initial control state, then reads the saved form settings, the folder history, the
	''' global settings and the archive list, in that order.
	''' </summary>
	Private Sub frmPluralUnZip_Load(sender As Object, e As EventArgs) Handles MyBase.Load

		Me.Text = Me.Text & " ver : " & pGetAppVersion(False)
		Me.LstFile.AllowDrop = True
		Me.LstZip.Visible = False
		Me.CmdCloseZip.Visible = False
		Me.chkFolder.Checked = False
		Me.lblMessageStatus.Visible = False
		Me.lblMessage.Visible = False
		Me.objProgressBar.Visible = False
		' chkFolder was just set to False, so the folder search panel starts disabled.
		Me.panFolder.Enabled = Me.chkFolder.Checked
		Me.cmbFolder.AllowDrop = True
		Me.TxtPathPut.AllowDrop = True

		' The default size is set before pGetSaveFormSetting runs.
		Me.Width = Me.mFORM_W
		Me.Height = Me.mFORM_H

		pGetSaveFormSetting(eGetSave.eGet, Me, False, False, True, False, False, False, False, False)

		' GetSaveSetting runs after the folder history is loaded and can set TxtPathPut, ChkUnZip
		' and the password from lordaVia.ini.
		GetSaveFolderList(eGetSave.eGet)
		GetSaveSetting(eGetSave.eGet)
		GetSaveArcFileList(eGetSave.eGet)

		' CmdStop sits exactly over CmdStart. StartUnZipTar shows it during a run and hides it
		' again at the end.
		With Me.CmdStop
			.Left = Me.CmdStart.Left
			.Top = Me.CmdStart.Top
			.Visible = False
		End With
		With Me.lblMessage
			' Centres the label horizontally and divides by 2.5 vertically, which places it above
			' centre. For example, a form 482 high and a label 30 high give (482 - 30) / 2.5 =
			' 180.8, and 181 is stored in Top.
			.Left = (Me.Width - .Width) / 2
			.Top = (Me.Height - .Height) / 2.5
			.Visible = False
		End With
	End Sub

	''' <summary>
	''' The first time the form is shown, it shows the "preparing" label and disables the commands.
	''' In every case the handler then hides the label and enables the commands again.
	''' </summary>
	Private Sub frmPluralUnZip_Shown(sender As Object, e As EventArgs) Handles Me.Shown

		If Not Me.mbolShown = True Then
			Me.mbolShown = True
			pDoevents()
			pShowMessageLabel(Me, Me.lblMessage, True, "準備中です...", 3)
			pEnabledCommandBoutton(Me, False, False, True)
		End If
		pShowMessageLabel(Me, Me.lblMessage, False, "解凍中です...", 3)
		pEnabledCommandBoutton(Me, True, False, True)

	End Sub

	''' <summary>
	''' Checks the output folder, decides whether existing contents block the run or are deleted
	''' after the user confirms, then runs a top-level StartUnZipTar pass. The label and buttons are
	''' restored at the end on every path.
	''' </summary>
	Private Sub CmdStart_Click(sender As Object, e As EventArgs) Handles CmdStart.Click

		Dim strMsg As String = "出力先パス名を指定してください."
		Dim strPathPut As String = ""
		Dim bolExit As Boolean = False
		Dim bolDelNoF As MsgBoxResult = MsgBoxResult.No
		Dim bolChk As Boolean = False

		'出力先設定
		strPathPut = Me.TxtPathPut.Text.Trim

		'出力先チェック
		If pIn2String(Me.TxtPathPut.Text.Trim, False, "", False).Length = 0 Then
			' pIn2String returned an empty result for the trimmed output path.
			strMsg = "出力先フォルダ名を指定してください."
			MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
		ElseIf pChk_Folder(Me.TxtPathPut.Text.Trim) = eRetCode.failed Then
			' The output folder must already exist, because this branch never creates it.
			strMsg = "出力先フォルダが存在しません."
			MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
		Else
			'ディレクトリ存在チェック
			Dim bolUnZipSaki As Boolean = ChkUnZipFolderFiles()
			' With chkCopyDestination off, any file or subfolder in the output folder blocks the
			' run. With it on, the delete question is asked whether or not bolUnZipSaki is True.
			If Not Me.chkCopyDestination.Checked Then
				'ディレクトリに存在していても削除しない
				If Not bolUnZipSaki Then
					bolChk = True
				Else
					strMsg = "出力先にファイル/フォルダが存在します."
					MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
				End If
			Else
				strMsg = "出力先にファイル/フォルダが存在します."
				strMsg = strMsg & vbCrLf & "削除して解凍しますか"
				' MessageBox.Show returns a DialogResult, and it is stored as a MsgBoxResult. Both
				' enums give No the value 7, so the comparison below works.
				bolDelNoF = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo,
							MessageBoxIcon.Question)
				If bolDelNoF = MsgBoxResult.No Then
				Else
					' Yes deletes the whole output folder and recreates it empty. The short pause
					' through pSleepDoEvents comes between the delete and the create.
					pShowMessageLabel(Me, Me.lblMessage, True, "出力先フォルダを削除中です...", 3)
					pEnabledCommandBoutton(Me, False, False, True)
					pFolderDelete(strPathPut)
					pSleepDoEvents(100)

					'出力先フォルダ作成
					pCreateFolder(strPathPut)

					bolChk = True
				End If
			End If

			' bolChk is True only when the folder was empty or was cleared after Yes.
			If Not bolChk Then
			Else
				pShowMessageLabel(Me, Me.lblMessage, True, "ZIP.解凍中です...", 3)
				pEnabledCommandBoutton(Me, False, False, True)
				' pEnabledCommandBoutton has just disabled the commands, so Stop is enabled again
				' here as the only way to interrupt the pass.
				Me.CmdStop.Enabled = True
				pDoevents()

				' False marks the top-level pass. That pass may call StartUnZipTar(True) itself
				' for nested archives.
				StartUnZipTar(False)
			End If
		End If

		' Runs after every branch, including a failed check, so the form never stays disabled.
		pShowMessageLabel(Me, Me.lblMessage, False, "解凍中です...", 3)
		pEnabledCommandBoutton(Me, True, False, True)

	End Sub

	''' <summary>
	''' Opens the search folder in Explorer when cmbFolder has text. In every other case nothing
	''' happens.
	''' </summary>
	Private Sub cmdExplorer_Click(sender As Object, e As EventArgs) Handles cmdExplorer.Click
		If Me.cmbFolder.Text.Length > 0 Then
			pOpenExplorer(Me.cmbFolder.Text.Trim)
		ElseIf Me.LstFile.Items.Count = 0 Then
			Exit Sub
		End If
	End Sub

	Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Hides the result list and its close button. The list items remain.
	''' </summary>
	Private Sub CmdCloseZip_Click(sender As Object, e As EventArgs) Handles CmdCloseZip.Click
		Me.CmdCloseZip.Visible = False
		Me.LstZip.Visible = False
		System.Windows.Forms.Application.DoEvents()
	End Sub

	Private Sub CmdOpenFolder_Click(sender As Object, e As EventArgs) Handles CmdOpenFolder.Click

		Dim strPath As String = Me.TxtPathPut.Text

		If strPath <> "" Then pOpenExplorer(strPath)

	End Sub

	''' <summary>
	''' An empty return from the dialog leaves the output path unchanged.
	''' </summary>
	Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
		Dim strPath As String = pOpenFolderDialog("フォルダを選択して下さい.", "", True)
		If strPath <> "" Then
			Me.TxtPathPut.Text = strPath
		End If
		Me.LstFile.Focus()
	End Sub

	Private Sub CmdPath2DeskTop_Click(sender As Object, e As EventArgs) Handles CmdPath2DeskTop.Click
		Me.TxtPathPut.Text = pGetPath2DeskTop()
	End Sub

	''' <summary>
	''' Only sets the flag. StartUnZipTar checks it after the current archive is finished, so an
	''' archive already being extracted is completed first. The button stays disabled until
	''' CmdStart_Click enables it for the next run.
	''' </summary>
	Private Sub CmdStop_Click(sender As Object, e As EventArgs) Handles CmdStop.Click
		Me.mStop = True
		Me.CmdStop.Enabled = False
		System.Windows.Forms.Application.DoEvents()
	End Sub

	Private Sub cmdClearControl_Click(sender As Object, e As EventArgs) Handles cmdClearControl.Click
		ClearControl()
	End Sub

	''' <summary>
	''' Writes the per-folder settings file for the folder text currently in cmbFolder.
	''' </summary>
	Private Sub cmdSaveFolderSetting_Click(sender As Object, e As EventArgs) Handles cmdSaveFolderSetting.Click
		If mbolEvents Then Exit Sub
		mbolEvents = True
		GetSaveFolderSetting(eGetSave.eSave)
		mbolEvents = False
	End Sub

	''' <summary>
	''' Checks both folders, saves the folder settings and the history, asks for confirmation, then
	''' fills LstFile from the search folder. Every early exit goes to exit_sub, which restores the
	''' UI and clears mbolEvents.
	''' </summary>
	Private Sub cmdSerchFile_Click(sender As Object, e As EventArgs) Handles cmdSerchFile.Click
		If mbolEvents Then Exit Sub
		mbolEvents = True

		Dim strMsg As String = ""
		Dim bolDelNoF As MsgBoxResult = MsgBoxResult.No

		pShowMessageLabel(Me, Me.lblMessage, True, "チェック中です...", 3)
		pEnabledCommandBoutton(Me, False, False, True)

		pRetVal = ChkFormFolder()
		If pRetVal = eRetCode.failed Then GoTo exit_sub

		' Saving before the search means the settings file for this search folder records the
		' output path, header filter and options in use.
		GetSaveFolderSetting(eGetSave.eSave)

		GetSaveFolderList(eGetSave.eSave)

		strMsg = "ファイルリストを取得しますか?"
		bolDelNoF = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo,
					MessageBoxIcon.Question)
		' No leaves LstFile as it was.
		If bolDelNoF = MsgBoxResult.No Then GoTo exit_sub

		pShowMessageLabel(Me, Me.lblMessage, True, "ファイルリストを取得中です...", 3)
		' SerchFoldeToFileList clears LstFile itself before it searches.
		pRetVal = SerchFoldeToFileList(Me.cmbFolder.Text.Trim)
		If pRetVal = eRetCode.failed Then GoTo exit_sub

		'ファイル数
		Me.txtFileCount.Text = Me.LstFile.Items.Count.ToString("#,0")

' Common exit point that re-enables the commands and releases the re-entry guard.
exit_sub:
		pShowMessageLabel(Me, Me.lblMessage, False, "...中です...", 3)
		pEnabledCommandBoutton(Me, True, False, True)

		mbolEvents = False
	End Sub

	''' <summary>
	''' Choosing a history entry loads the settings file for that folder. Selection changes caused
	''' by the drop handlers are skipped.
	''' </summary>
	Private Sub cmbFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFolder.SelectedIndexChanged

		If Me.mbolCmbFolderDrag Then Exit Sub

		GetSaveFolderSetting(eGetSave.eGet)

	End Sub

	''' <summary>
	''' Adds only dropped files whose extension is "zip" in any case. For example, dropping a.ZIP
	''' and b.txt adds a.ZIP only, and no message appears because intCnt is 1.
	''' </summary>
	Private Sub LstFile_DragDrop(sender As Object, e As DragEventArgs) Handles LstFile.DragDrop
		Dim strCurrDir As String = ""
		Dim strMsg As String = "zip以外のファイルは設定できません."

		Dim files() As String =
			CType(e.Data.GetData(DataFormats.FileDrop), String())

		Dim intCnt As Integer = 0

		' Sorting is off while items are added and turned back on afterwards, so the whole list is
		' re-sorted once.
		LstFile.Sorted = False
		Application.DoEvents()

		Dim i As Integer
		For i = 0 To files.Length - 1
			strCurrDir = LCase(pGetFileName2ExtendName(files(i)))

			If strCurrDir = "zip" Then
				intCnt += 1
				pAddListBoxItem(files(i), Me.LstFile, True, False, True, False, False, False, True)
			End If
		Next

		LstFile.Sorted = True

		'ファイル数
		Me.txtFileCount.Text = Me.LstFile.Items.Count.ToString("#,0")

		Application.DoEvents()

		If intCnt = 0 Then MsgBox(strMsg, MsgBoxStyle.Critical, "確認")

	End Sub

	''' <summary>
	''' Accepts the drop only when every dropped path is an existing file.
	''' </summary>
	Private Sub LstFile_DragEnter(sender As Object, e As DragEventArgs) Handles LstFile.DragEnter
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			Dim files() As String =
				CType(e.Data.GetData(DataFormats.FileDrop), String())
			Dim i As Integer
			' フォルダであった場合の処理
			' ファイルのみ選択可能

			For i = 0 To files.Length - 1
				' フォルダなのか
				If System.IO.File.Exists(files(i)) = False Then
					' A dropped folder makes File.Exists return False, so the handler returns
					' before Effect is set and the drop is refused.
					Return
				End If
			Next

			e.Effect = DragDropEffects.Copy
		End If
	End Sub

	''' <summary>
	''' Removes by value, so when the same text appears more than once, Items.Remove takes out the
	''' first match.
	''' </summary>
	Private Sub objMenuDel_Click(sender As Object, e As EventArgs) Handles objMenuDel.Click

		If Me.LstFile.Items.Count > 0 Then
			If Me.LstFile.SelectedIndex > -1 Then
				Me.LstFile.Items.Remove(Me.LstFile.SelectedItem.ToString)
			End If
		End If

	End Sub

	''' <summary>
	''' MsgBox returns a MsgBoxResult, which is stored in an Integer and compared with Yes.
	''' </summary>
	Private Sub objMenuDelAll_Click(sender As Object, e As EventArgs) Handles objMenuDelAll.Click
		Dim strMsg As String = "ファイルリストをクリアします."
		Dim intRet As Integer = MsgBoxResult.No

		intRet = MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "確認")
		If intRet = MsgBoxResult.Yes Then
			Me.LstFile.Items.Clear()
		End If

	End Sub

	''' <summary>
	''' Folder mode enables the search panel and hides CmdStart. SerchFoldeToFileList shows CmdStart
	''' again after it has filled the list.
	''' </summary>
	Private Sub chkFolder_CheckedChanged(sender As Object, e As EventArgs) Handles chkFolder.CheckedChanged
		If Not Me.chkFolder.Checked Then
			Me.chkFolder.BackColor = Me.BackColor
		Else
			Me.chkFolder.BackColor = Color.LightGreen
		End If
		Me.panFolder.Enabled = Me.chkFolder.Checked
		Me.CmdStart.Visible = Not Me.chkFolder.Checked
		Me.lstFileBk.AllowDrop = Not Me.chkFolder.Checked
	End Sub

	''' <summary>
	''' Light green marks an option that is on. The same pattern is used for the option check boxes
	''' that follow.
	''' </summary>
	Private Sub chkCopyDestination_CheckedChanged(sender As Object, e As EventArgs) Handles chkCopyDestination.CheckedChanged
		If Not Me.chkCopyDestination.Checked Then
			Me.chkCopyDestination.BackColor = Me.BackColor
		Else
			Me.chkCopyDestination.BackColor = Color.LightGreen
		End If
	End Sub

	Private Sub chkUnZipFolder1_CheckedChanged(sender As Object, e As EventArgs) Handles chkUnZipFolder1Top.CheckedChanged
		If Not Me.chkUnZipFolder1Top.Checked Then
			Me.chkUnZipFolder1Top.BackColor = Me.BackColor
		Else
			Me.chkUnZipFolder1Top.BackColor = Color.LightGreen
		End If
	End Sub

	Private Sub chkZipFolder_CheckedChanged(sender As Object, e As EventArgs) Handles chkZipFolder.CheckedChanged
		If Not Me.chkZipFolder.Checked Then
			Me.chkZipFolder.BackColor = Me.BackColor
		Else
			Me.chkZipFolder.BackColor = Color.LightGreen
		End If
	End Sub

	Private Sub chkError_CheckedChanged(sender As Object, e As EventArgs) Handles chkErrorSkip.CheckedChanged
		If Not Me.chkErrorSkip.Checked Then
			Me.chkErrorSkip.BackColor = Me.BackColor
		Else
			Me.chkErrorSkip.BackColor = Color.LightGreen
		End If
	End Sub

	Private Sub ChkUnZip_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUnZip.CheckedChanged
		If Not ChkUnZip.Checked Then
			Me.ChkUnZip.BackColor = Me.BackColor
		Else
			Me.ChkUnZip.BackColor = Color.LightGreen
		End If
	End Sub

	''' <summary>
	''' Accepts exactly one dropped path, and only when its attributes include Directory. That path
	''' becomes the search folder and is added to the history. More than one path, or a file, shows
	''' a message and changes nothing.
	''' </summary>
	Private Sub cmbFolder_DragDrop(sender As Object, e As DragEventArgs) Handles cmbFolder.DragDrop
		Dim strCurrDir As String = ""
		Dim strMsg As String = "ファイルは追加できません."
		Dim intFileChk As Integer = 0
		Dim strFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
		Dim atr As IO.FileAttributes = IO.FileAttributes.Normal

		' Set before the combo is changed, so SelectedIndexChanged does not load a settings file
		' during the drop.
		Me.mbolCmbFolderDrag = True
		System.Windows.Forms.Application.DoEvents()
		If strFiles.Length > 1 Then
			strMsg = "複数のフォルダは追加できません."
			MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK,
						MessageBoxIcon.Exclamation)
		Else
			' ディレクトリ属性取得
			atr = System.IO.File.GetAttributes(strFiles(0))

			'ディレクトリかどうか調べる 
			If (atr And System.IO.FileAttributes.Directory) _
							= System.IO.FileAttributes.Directory Then
				Me.cmbFolder.Text = strFiles(0)
				pAddComboBoxItem(strFiles(0), Me.cmbFolder, True, True, False)
				intFileChk = 1
			Else
			End If
			If intFileChk = 0 Then
				MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK,
							MessageBoxIcon.Exclamation)
			End If
		End If

		Me.cmbFolder.Focus()
		Me.mbolCmbFolderDrag = False
		System.Windows.Forms.Application.DoEvents()

	End Sub

	''' <summary>
	''' Accepts any file drop here. The check that only one folder is dropped is done in the
	''' DragDrop handler.
	''' </summary>
	Private Sub cmbFolder_DragEnter(sender As Object, e As DragEventArgs) Handles cmbFolder.DragEnter
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			e.Effect = DragDropEffects.Copy
		End If
	End Sub

	''' <summary>
	''' Works like the cmbFolder drop, but it sets the output path and adds nothing to the folder
	''' history.
	''' </summary>
	Private Sub TxtPathPut_DragDrop(sender As Object, e As DragEventArgs) Handles TxtPathPut.DragDrop
		Dim strCurrDir As String = ""
		Dim strMsg As String = "ファイルは追加できません."
		Dim intFileChk As Integer = 0

		Dim strFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
		Dim atr As IO.FileAttributes = IO.FileAttributes.Normal

		Me.mbolCmbFolderDrag = True
		System.Windows.Forms.Application.DoEvents()
		If strFiles.Length > 1 Then
			strMsg = "複数のフォルダは追加できません."
			MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK,
						MessageBoxIcon.Exclamation)
		Else
			' ディレクトリ属性取得
			atr = System.IO.File.GetAttributes(strFiles(0))

			'ディレクトリかどうか調べる 
			If (atr And System.IO.FileAttributes.Directory) _
							= System.IO.FileAttributes.Directory Then
				Me.TxtPathPut.Text = strFiles(0)
				intFileChk = 1
			Else
			End If
			If intFileChk = 0 Then
				MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK,
							MessageBoxIcon.Exclamation)
			End If
		End If
		Me.cmbFolder.Focus()
		Me.mbolCmbFolderDrag = False
		System.Windows.Forms.Application.DoEvents()

	End Sub

	Private Sub TxtPathPut_DragEnter(sender As Object, e As DragEventArgs) Handles TxtPathPut.DragEnter
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			e.Effect = DragDropEffects.Copy
		End If
	End Sub

	''' <summary>
	''' Checks the search and output folders in order and stops at the first problem: empty,
	''' missing, or an output folder equal to the desktop. It shows one message box and returns
	''' failed. An exception shows an error box instead.
	''' </summary>
	Private Function ChkFormFolder() As eRetCode

		Dim etRet As eRetCode = eRetCode.ok
		Dim strMsg As String = ""

		Dim bolFolCreate As Boolean = False
		Dim bolExclamation As Boolean = False
		Dim strFolderSerch As String = ""
		Dim strFolderPut As String = ""
		Dim strFolderDesktop As String = ""

		strFolderSerch = Me.cmbFolder.Text.Trim
		strFolderPut = Me.TxtPathPut.Text.Trim

		' Both sides are upper-cased, so the desktop comparison ignores case. Only the desktop
		' folder itself is refused, and folders below it are accepted.
		strFolderDesktop = pGetPath2DeskTop.ToUpper

		Try

			If strFolderSerch.Length = 0 Then
				strMsg = "検索フォルダが未設定です."
				Me.cmbFolder.Focus()
			ElseIf pChk_Folder(strFolderSerch) = eRetCode.failed Then
				strMsg = "検索フォルダが存在しません."
				Me.cmbFolder.Focus()
			ElseIf strFolderPut.Length = 0 Then
				strMsg = "出力先フォルダが未設定です."
				Me.cmbFolder.Focus()
			ElseIf pChk_Folder(strFolderPut) = eRetCode.failed Then
				strMsg = "出力先フォルダが存在しません."
				Me.cmbFolder.Focus()
			ElseIf strFolderPut.ToUpper = strFolderDesktop Then
				strMsg = "デスクトップ直下には出力できません."
				Me.cmbFolder.Focus()
			Else
			End If

		Catch ex As Exception
			strMsg = "ChkFormFolder.のエラーがありました."
			strMsg = strMsg & vbCrLf & " " & ex.Message
			MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK,
						MessageBoxIcon.Error)
			bolExclamation = True
		End Try
		' An empty message means every check passed.
		If strMsg.Length = 0 Then
		Else
			If Not bolExclamation Then MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK,
						MessageBoxIcon.Exclamation)
			etRet = eRetCode.failed
		End If

		Return etRet
	End Function

	''' <summary>
	''' Returns True when the output folder holds at least one file or subfolder at its top level.
	''' Callers check that the folder exists first, because GetFiles throws for a missing folder.
	''' </summary>
	Private Function ChkUnZipFolderFiles() As Boolean

		Dim bolRet As Boolean = False
		Dim strFileFullCurr As String = ""
		Dim strFolderUnZip As String = ""
		Dim strOutPath As String = ""
		Dim strFiles() As String = Nothing
		Dim strFolders() As String = Nothing

		strFolderUnZip = Me.TxtPathPut.Text & "\"

		' 解凍先フォルダ内のファイルリストを取得する
		strFiles = System.IO.Directory.GetFiles(strFolderUnZip)

		If strFiles.Length > 0 Then
			bolRet = True
		Else
			strFolders = System.IO.Directory.GetDirectories(strFolderUnZip, "*.*", System.IO.SearchOption.TopDirectoryOnly)

			If strFolders.Length > 0 Then
				bolRet = True
			Else
				bolRet = False
			End If
		End If


		Return bolRet

	End Function

	''' <summary>
	''' Turns folder mode off, empties the archive list, clears and masks the password, and clears
	''' ChkUnZip. The other options keep their values.
	''' </summary>
	Private Sub ClearControl()
		Me.chkFolder.Checked = False
		Me.panFolder.Enabled = Me.chkFolder.Checked
		' ファイル一覧部分
		Me.LstFile.Items.Clear()
		Me.TxtPassword.Text = ""
		Me.TxtPassword.PasswordChar = "*"
		Me.ChkUnZip.Checked = False
	End Sub

	Private Sub GetSaveFolderSetting(bolGet As eGetSave)
		'----------------------------------------------------------------------------
		'Function Name      : GetSaveFolderSetting
		'
		' Description				:⇒設定ファイルのセーブ/ロード
		' input Argument	:bolGet As eGetSave eGet,読込 eSave 書込
		' input Argument	: -
		' Return Value      :
		'							[2011/11/25]
		'----------------------------------------------------------------------------
		Dim strPathSetting As String = pGetPath2GalratecAppExeRoute()
		' The untrimmed combo text becomes part of the settings file name.
		Dim strFileName As String = Me.cmbFolder.Text
		Dim strFl As String
		Dim strLine As String
		Dim intP As Integer = 0
		Dim i As Double = 0
		Dim sr As IO.StreamReader
		Dim sw As IO.StreamWriter
		Dim strKey As String
		Dim strSW As String = ""
		Dim bolSW As Boolean = False
		Dim strMsg As String = ""

		'設定ファイルのパス生成
		pCreatePath(strPathSetting)
		' The search folder path becomes part of the file name, and ":", "\" and "/" are not
		' allowed in a file name, so full-width forms replace them. For example, "C:\data" becomes
		' "setting_C：￥data.txt".
		strFileName = strFileName.Replace(mKEY_KUGI, "：")
		strFileName = strFileName.Replace("\", "￥")
		strFileName = strFileName.Replace("/", "／")

		' The settings file sits in the path from pGetPath2GalratecAppExeRoute, which pCreatePath
		' prepared above.
		strFl = pAdd_PathFile(strPathSetting, mMSG_FILE_HEADER_SETTING & strFileName & ".txt")

		' Before reading, the three check boxes are reset to False, so a missing file or missing
		' key leaves them off. The text fields keep their current values in that case.
		If bolGet = eGetSave.eGet Then
			'-----------------
			'ファイル読込
			'-----------------
			' default値設定
			Me.chkCopyDestination.Checked = False
			Me.chkUnZipFolder1Top.Checked = False
			Me.chkErrorSkip.Checked = False

			' ファイルがない場合
			If Not IO.File.Exists(strFl) Then
				Exit Sub
			End If

			sr = New IO.StreamReader(strFl)

			Try
				Do
					' 1行読み込む
					strLine = sr.ReadLine()
					' ReadLine returns Nothing only at end of file. Empty lines are skipped.
					If strLine Is Nothing Then
						'EOFならループを抜ける
						Exit Do
					ElseIf strLine <> "" Then
						' 位置を探す
						intP = InStr(strLine, mKEY_KUGI)

						' 位置が検出された
						If intP > 0 Then
							' The key keeps its trailing colon, and the value is everything after
							' the first colon. For example, "FOLDER_SERACH:D:\data" gives the key
							' "FOLDER_SERACH:" and the value "D:\data".
							strKey = Mid(strLine, 1, intP)

							strSW = Mid(strLine, intP + 1)
							' Only "true" in any letter case counts as True. The save branch
							' writes Boolean.ToString, which gives "True" or "False".
							If UCase(strSW) = "TRUE" Then
								bolSW = True
							Else
								bolSW = False
							End If

							'設定
							Select Case strKey
								' These keys must match the save branch below exactly, spelling
								' included.
								Case "FOLDER_SERACH:"
									Me.TxtPathPut.Text = strSW
								Case "FILE_SERACH:"
									Me.txtFileNmHeader.Text = strSW
								Case "PASSWORD:"
									' The save branch stores the password through pProtectString,
									' and pUnprotectString reverses it here.
									Me.TxtPassword.Text = pUnprotectString(strSW)
								Case "UNZIP_RETRY:"
									Me.ChkUnZip.Checked = bolSW
								Case "CHK_COPYDEST:"
									Me.chkCopyDestination.Checked = bolSW
								Case "CHK_UNZIPFOLDER1:"
									Me.chkUnZipFolder1Top.Checked = bolSW
								Case "CHK_ERROR:"
									Me.chkErrorSkip.Checked = bolSW
								' Header lines fall through: the dash lines hold no colon, and the
								' date line's key "# File Make Date:" matches no case.
								Case Else
							End Select
						End If
					End If
				Loop

				sr.Close()

			Catch ex As Exception
			End Try

		Else
			'----------------------------
			'ファイル書込
			'----------------------------
			If IO.File.Exists(strFl) Then
				' The old file is deleted first. If it still exists afterwards, the save is
				' skipped and the old file stays unchanged.
				Try
					IO.File.Delete(strFl)
				Catch ex As Exception
				End Try
				If IO.File.Exists(strFl) Then
					'削除できない場合
					Exit Sub
				End If
			End If

			Try
				sw = New IO.StreamWriter(strFl)
				sw.WriteLine("------------------------------------------------------")
				' Header lines only. Readers skip them.
				sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
				sw.WriteLine("------------------------------------------------------")

				' Stores the output path under the key FOLDER_SERACH, the header filter under
				' FILE_SERACH, and the flags as True or False.
				sw.WriteLine("FOLDER_SERACH:" & Me.TxtPathPut.Text)
				sw.WriteLine("FILE_SERACH:" & Me.txtFileNmHeader.Text)
				sw.WriteLine("PASSWORD:" & pProtectString(Me.TxtPassword.Text))
				sw.WriteLine("UNZIP_RETRY:" & Me.ChkUnZip.Checked.ToString)
				sw.WriteLine("CHK_COPYDEST:" & Me.chkCopyDestination.Checked.ToString)
				sw.WriteLine("CHK_UNZIPFOLDER1:" & Me.chkUnZipFolder1Top.Checked.ToString)
				sw.WriteLine("CHK_ERROR:" & Me.chkErrorSkip.Checked.ToString)

				sw.Close()

			Catch ex As Exception
			End Try

		End If

	End Sub

	''' <summary>
	''' Stores the folder history as one path per line in ziptarfolder.lst, in combo order.
	''' </summary>
	Private Sub GetSaveFolderList(bolGet As eGetSave)
		'----------------------------------------------------------------------------
		'Function Name      : GetSaveFolderList
		'
		' Description				:⇒フォルダリストファイルのセーブ/ロード
		' input Argument	:bolGet As eGetSave eGet,読込 eSave 書込
		' input Argument	: -
		' Return Value      :
		'							[2011/11/25]
		'----------------------------------------------------------------------------
		Dim strPathSetting As String = pGetPath2GalratecAppExeRoute()
		Dim strFileName As String = ""
		Dim strStr As String
		Dim sr As IO.StreamReader
		Dim sw As IO.StreamWriter
		Dim i As Integer
		Dim X As Integer = FreeFile()
		Dim folder As String = ""

		'設定ファイルのパス生成
		pCreatePath(strPathSetting)

		strFileName = "ziptarfolder.lst"
		strFileName = pAdd_PathFile(strPathSetting, strFileName)

		' The combo is emptied before the file is read, so a missing file leaves an empty history.
		If bolGet = eGetSave.eGet Then
			'-----------------
			'ファイル読込
			'-----------------
			Me.cmbFolder.Items.Clear()

			If Not IO.File.Exists(strFileName) Then
				Exit Sub
			End If

			sr = New IO.StreamReader(strFileName)

			Try
				Do
					' 1行読み込む
					strStr = sr.ReadLine()
					' At end of file strStr is Nothing and nothing is added. The loop then ends
					' through Exit Do below, because sr stays assigned and the Until test never
					' ends it.
					If IsNothing(strStr) Then
					ElseIf strStr <> "" Then
						' リストボックスに追加
						pAddComboBoxItem(strStr, Me.cmbFolder, True, False, False)
					End If

					If strStr Is Nothing Then
						'EOFならループを抜ける
						Exit Do
					End If
				Loop Until sr Is Nothing
				' ファイルを閉じる
				sr.Close()

			Catch ex As Exception
			End Try

		Else
			'----------------------------
			'ファイル書込
			'----------------------------
			If IO.File.Exists(strFileName) Then
				Try
					IO.File.Delete(strFileName)
				Catch ex As Exception
				End Try
				If IO.File.Exists(strFileName) Then
					'削除できない場合
					Exit Sub
				End If
			End If

			sw = New IO.StreamWriter(strFileName)

			Try
				' Writes one item per line in combo order. Reading it back adds the entries
				' through pAddComboBoxItem.
				For i = 0 To Me.cmbFolder.Items.Count - 1
					sw.WriteLine(Me.cmbFolder.Items(i).ToString)
				Next
				sw.Close()

			Catch ex As Exception
			End Try

		End If

	End Sub

	''' <summary>
	''' Saves and restores the archive list as one path per line in lordaVia.lst, using the same
	''' read and write pattern as GetSaveFolderList.
	''' </summary>
	Private Sub GetSaveArcFileList(bolGet As eGetSave)

		Dim strPathSetting As String = pGetPath2GalratecAppExeRoute()
		Dim strFileName As String = ""
		Dim strStr As String
		Dim sr As IO.StreamReader
		Dim sw As IO.StreamWriter
		Dim i As Integer
		Dim X As Integer = FreeFile()
		Dim folder As String = ""

		'設定ファイルのパス生成
		pCreatePath(strPathSetting)

		strFileName = "lordaVia.lst"
		strFileName = pAdd_PathFile(strPathSetting, strFileName)

		If bolGet = eGetSave.eGet Then
			'-----------------
			'ファイル読込
			'-----------------
			Me.LstFile.Items.Clear()

			If Not IO.File.Exists(strFileName) Then
				Exit Sub
			End If

			sr = New IO.StreamReader(strFileName)

			Try
				Do
					' 1行読み込む
					strStr = sr.ReadLine()
					' VB treats a Nothing string as equal to "", so the end-of-file Nothing is not
					' added here before the Exit Do check below.
					If strStr <> "" Then
						' リストボックスに追加
						pAddListBoxItem(strStr, Me.LstFile, True, False, False, False, False, False, True)
					End If

					If strStr Is Nothing Then
						'EOFならループを抜ける
						Exit Do
					End If
				Loop Until sr Is Nothing
				' ファイルを閉じる
				sr.Close()

			Catch ex As Exception
			End Try

		Else
			'----------------------------
			'ファイル書込
			'----------------------------
			If IO.File.Exists(strFileName) Then
				Try
					IO.File.Delete(strFileName)
				Catch ex As Exception
				End Try
				If IO.File.Exists(strFileName) Then
					'削除できない場合
					Exit Sub
				End If
			End If

			sw = New IO.StreamWriter(strFileName)

			Try
				For i = 0 To Me.LstFile.Items.Count - 1
					sw.WriteLine(Me.LstFile.Items(i).ToString)
				Next
				sw.Close()

			Catch ex As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Reads and writes the output path, ChkUnZip and the password in lordaVia.ini.
	''' GetSaveFolderSetting sets the same controls from other keys, so whichever file is read last
	''' decides their values. Unlike that method, this one resets no defaults.
	''' </summary>
	Private Sub GetSaveSetting(bolGet As eGetSave)

		Dim strPathSetting As String = pGetPath2GalratecAppExeRoute()
		Dim strFileName As String
		Dim strFl As String
		Dim strLine As String
		Dim intP As Integer = 0
		Dim i As Double = 0
		Dim sr As IO.StreamReader
		Dim sw As IO.StreamWriter
		Dim strKey As String
		Dim strSW As String = ""
		Dim bolSW As Boolean = False

		'設定ファイルのパス生成
		pCreatePath(strPathSetting)

		strFileName = "lordaVia.ini"
		strFl = pAdd_PathFile(strPathSetting, strFileName)

		If bolGet = eGetSave.eGet Then
			'-----------------
			'ファイル読込
			'-----------------
			' ファイルがない場合
			If Not IO.File.Exists(strFl) Then
				Exit Sub
			End If

			sr = New IO.StreamReader(strFl)

			Try
				Do
					' 1行読み込む
					strLine = sr.ReadLine()
					If strLine Is Nothing Then
						'EOFならループを抜ける
						Exit Do
					ElseIf strLine <> "" Then
						' 位置を探す
						intP = InStr(strLine, mKEY_KUGI)

						' 位置が検出された
						If intP > 0 Then
							strKey = Mid(strLine, 1, intP)

							strSW = Mid(strLine, intP + 1)
							' Only "true" in any letter case sets the flag.
							If UCase(strSW) = "TRUE" Then
								bolSW = True
							Else
								bolSW = False
							End If

							'設定
							Select Case strKey
								' Keys include the trailing colon because of how Mid cuts the
								' line.
								Case "PUT_PATH:"
									Me.TxtPathPut.Text = strSW
								Case "UNZIPUNZIP:"
									Me.ChkUnZip.Checked = bolSW
								Case "PASSWORD:"
									Me.TxtPassword.Text = pUnprotectString(strSW)
								Case Else
							End Select
						End If

					End If
				Loop

				sr.Close()

			Catch ex As Exception
			End Try
		Else
			'----------------------------
			'ファイル書込
			'----------------------------

			If IO.File.Exists(strFl) Then
				Try
					IO.File.Delete(strFl)
				Catch ex As Exception
				End Try
				If IO.File.Exists(strFl) Then
					'削除できない場合
					Exit Sub
				End If
			End If

			sw = New IO.StreamWriter(strFl)

			Try
				sw.WriteLine("------------------------------------------------------")
				sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
				sw.WriteLine("------------------------------------------------------")
				sw.WriteLine("PUT_PATH:" & Me.TxtPathPut.Text)
				sw.WriteLine("UNZIPUNZIP:" & Me.ChkUnZip.Checked.ToString)
				sw.WriteLine("PASSWORD:" & pProtectString(Me.TxtPassword.Text))
				sw.Close()

			Catch ex As Exception
			End Try

		End If

	End Sub

	''' <summary>
	''' Runs one pass over LstFile. For each entry it clears the temp folder, extracts zip or gz
	''' entries through UnZipTarFile, counts failures and checks mStop. Unless stopped, a top-level
	''' pass then searches the output folder for nested archives and runs one nested pass, while a
	''' nested pass restores LstFile. Each pass writes its own log and restores the buttons.
	''' </summary>
	Private Sub StartUnZipTar(bolRecursion As Boolean)
		Dim strPathPut As String = ""
		' A single temp folder is shared by every archive and by the nested pass, so each archive
		' clears it before use.
		Dim strPathTemp As String = pAdd_PathFile(pGetPath2Temp, "TempPluralUnZip")
		Dim strFileFullCurr As String = ""			' 圧縮ファイルのフルパス（カレント位置）
		Dim strFileFullNext As String = ""			' 圧縮ファイルをリネームしたパス
		Dim strArcFile As String = ""			' 解凍/圧縮プログラムに渡す文字列
		Dim strMsg As String = ""
		Dim strExtend As String = ""
		Dim strFileName As String = ""
		Dim strFileNameNo As String = ""
		Dim infFl As pinfFile
		Dim strErrMsg As String = ""
		Dim strMsgBk As String = ""
		Dim strMsgDisplay As String = ""
		Dim bolExit As Boolean = False
		Dim intFileMoveReName As Integer = 0
		Dim intFileMoveReNameErr As Integer = 0
		Dim dtDateFrom As Date = Now
		Dim lstErrLog As List(Of String) = New List(Of String)
		Dim intPError As Integer = 0
		Dim bolStop As Boolean = False
		Dim MR As MsgBoxResult = MsgBoxResult.No
		' The count is read once, so the loop bound stays fixed for this pass.
		Dim intArcMax As Integer = Me.LstFile.Items.Count()
		Dim infFlChk() As pinfFile = Nothing
		Dim dblFileSize As Double = Nothing
		Dim strFiles() As String = Nothing

		Dim strTarFile As String = ""
		Dim strGzFile As String = ""
		Dim intTarCnt As Integer = 0
		' Extension filter for the nested-archive search, used together with the header filter
		' from txtFileNmHeader.
		Dim strTypeUnZip As String = "zip,gz"
		Dim strFileNameHead As String = Me.txtFileNmHeader.Text.Trim
		' The nested-archive search looks in the output folder, where this pass has just copied
		' files.
		Dim strPathSerach As String = Me.TxtPathPut.Text.Trim
		Dim lstFolder As List(Of String) = New List(Of String)

		' Read once, so changing the box during a run does not affect this pass.
		Dim bolErrorSkip As Boolean = Me.chkErrorSkip.Checked

		' Locks the controls that could change paths or start another run. The same buttons are
		' re-enabled at the end.
		Me.CmdStart.Enabled = False
		Me.CmdClose.Enabled = False
		Me.CmdStop.Visible = True
		Me.CmdRef.Enabled = False
		Me.CmdPath2DeskTop.Enabled = False
		Me.CmdOpenFolder.Enabled = False
		Me.LstZip.Items.Clear()

		System.Windows.Forms.Application.DoEvents()

		'------------------------------
		strPathPut = Me.TxtPathPut.Text & "\"
		' 一時解凍先,末尾に \追加
		strPathTemp = strPathTemp & "\"

		'一時解凍フォルダ
		pCreateFolder(strPathTemp)

		' Clears any stop request left from an earlier run.
		Me.mStop = False

		'解凍ファイルループ
		'***********************************
		pShowMessageLabel(Me, Me.lblMessage, True, "解凍中です...", 3)

		' プログレスバー
		Me.objProgressBar.Value = 0
		Me.objProgressBar.Minimum = 0
		' Maximum is the count plus 2, while Value reaches at most the count, so the bar never
		' fills. For example, 10 archives give a maximum of 12 and a last value of 10.
		Me.objProgressBar.Maximum = intArcMax + 2
		Me.objProgressBar.Visible = True

		Me.lblMessageStatus.Text = ""
		Me.lblMessageStatus.Visible = True

		pDoevents()

		For i As Integer = 0 To intArcMax - 1

			' プログレスバー
			Me.objProgressBar.Value = i + 1

			' 圧縮ファイル
			strFileFullCurr = Me.LstFile.Items(i).ToString
			' The status label shows the lower-cased file name of the current archive.
			Me.lblMessageStatus.Text = " " & pGetFilePathName2FileNameNet(strFileFullCurr).ToLower
			' Selecting the row scrolls the current archive into view.
			Me.LstFile.SelectedIndex = i
			System.Windows.Forms.Application.DoEvents()
			bolExit = False

			'一時解凍先のゴミファイル削除
			pFolderDelete(strPathTemp)
			' The temp folder is emptied here and again inside UnZipTarFile.
			pCreateFolder(strPathTemp)

			' A name like "x.tar.gz" gives "GZ", so it takes the tar branch in UnZipTarFile.
			strExtend = pGetFileName2ExtendNameNet(strFileFullCurr).ToUpper

			' 拡張子がzipまたはTar.gzの場合
			If strExtend = "ZIP" Or strExtend = "GZ" Then
				pRetVal = UnZipTarFile(i, strFileFullCurr, strPathTemp, bolRecursion, lstErrLog)
			Else
				' Any other extension counts as success and produces no output.
				pRetVal = eRetCode.ok
			End If

			' intPError is never reset after a success, so it is a running total for this pass.
			' With error skip off, the question appears at the sixth failure and, if the answer is
			' No, again at every later failure.
			If pRetVal = eRetCode.ok Then
			Else
				'解凍エラー
				intPError = intPError + 1

				' エラーを無視する場合
				If bolErrorSkip Then

					' エラーを無視しない場合
				Else
					'エラーが連続する場合
					If intPError > 5 Then
						' メッセージ表示
						strMsgDisplay = "エラーが連続しています."
						strMsgDisplay = strMsgDisplay & vbCrLf & "処理を中止しますか?"
						MR = MsgBox(strMsgDisplay, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "確認")
						' Leaving through this path does not set mStop, so the nested-archive
						' search below still runs.
						If MR = MsgBoxResult.Yes Then
							bolStop = True
							lstErrLog.Add("エラーにより処理を中止")
							Exit For
						End If
					End If
				End If
			End If
			' Lets a pending Stop click run and set mStop before the check below.
			System.Windows.Forms.Application.DoEvents()

			' 中止ボタン押された
			' メッセージ表示
			If Me.mStop Then
				' A stop is logged, so the log file is written and the nested search is skipped.
				strMsgDisplay = "中止しました."
				MsgBox(Trim(strMsgDisplay), MsgBoxStyle.Critical, "中止")
				lstErrLog.Add(strMsgDisplay)
				Exit For
			End If

		Next
		'***********************************

		' 中止
		If Me.mStop Then
		Else
			' 再帰処理の場合
			If bolRecursion Then
				' リストをクリア
				Me.LstFile.Items.Clear()

				' リストを復元
				For j As Integer = 0 To Me.lstFileBk.Items.Count - 1
					' The outer pass filled lstFileBk just before it called this nested pass, so
					' the user's original list is back in LstFile afterwards.
					Me.LstFile.Items.Add(Me.lstFileBk.Items(j))
				Next
			Else

				'ファイル表示リストがクリアする
				pShowMessageLabel(Me, Me.lblMessage, True, "検索中です...", 3)
				' Only a top-level pass reaches this search, because the nested call takes the
				' restore branch.
				Me.lblMessageStatus.Text = "解凍フォルダに zip/gzがないかチェック中です..."
				pDoevents()
				' After a full pass that was not stopped, the output folder is searched for zip/gz
				' files using the name-header filter. If the search succeeds, LstFile is backed up
				' to lstFileBk and filled with the files found, and a second pass runs over them with
				' bolRecursion True, which writes under "_Recursion". Only one extra level runs,
				' because the nested call takes the restore branch and never searches again.
				pRetVal = pGetPath2FileListNetA(strPathSerach, lstFolder, strFileNameHead,
											0, True, strTypeUnZip, False, True, Nothing, Date.MinValue, "")
				' Failed leaves LstFile unchanged. An ok result with an empty lstFolder still runs
				' a nested pass, which extracts nothing and restores the list.
				If pRetVal = eRetCode.failed Then
				Else
					' リストをクリア
					Me.lstFileBk.Items.Clear()

					' リストを退避
					For j As Integer = 0 To Me.LstFile.Items.Count - 1
						' Copies the current list to lstFileBk before LstFile is replaced with the
						' found archives.
						Me.lstFileBk.Items.Add(Me.LstFile.Items(j))
					Next
					Me.LstFile.Items.Clear()
					Me.LstFile.Items.AddRange(lstFolder.ToArray)

					' The nested pass resets mStop and writes its own log and UI state before this
					' outer pass continues.
					StartUnZipTar(True)
				End If
			End If
		End If

		'エラー
		If lstErrLog.Count = 0 Then
		Else
			'エラーをputlogファイルに出力する
			Try
				' The log is written into the output folder only when lstErrLog holds at least one
				' error or stop message. Its name carries the time to the second.
				strFileFullCurr = pAdd_PathFileNet(strPathPut, "★解凍_" & Format(Now, "yyyyMMddHHmmss") & ".log")
				' The log goes to the output folder itself, including for the nested pass.
				Dim sw As IO.StreamWriter = New IO.StreamWriter(strFileFullCurr)
				sw.WriteLine("------------------------------------------------------")
				sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
				sw.WriteLine("------------------------------------------------------")
				' Lines are joined with CRLF, with no line break after the last one.
				sw.Write(String.Join(vbCrLf, lstErrLog))
				sw.Close()

			Catch ex As Exception
			End Try

			' The message box appears only for a list of more than one archive with at least one
			' failure. For a single archive, UnZipTarFile has already shown its own message.
			If intArcMax > 1 Then
				If intPError > 0 Then
					' メッセージ表示
					strMsgDisplay = "エラーがありました." & vbCrLf & "ログを確認してください."
					MsgBox(Trim(strMsgDisplay), MsgBoxStyle.Critical, "中止")
					strFileFullCurr = Me.TxtPathPut.Text
					If strFileFullCurr <> "" Then pOpenExplorer(strFileFullCurr)
				End If
			End If
		End If
		' Restores the buttons the pass disabled. This runs in a nested pass and then again in the
		' outer one.
		Me.CmdStart.Enabled = True
		Me.CmdClose.Enabled = True
		Me.CmdStop.Visible = False
		Me.CmdRef.Enabled = True
		Me.objProgressBar.Visible = False
		Me.lblMessageStatus.Visible = False
		pDoevents()
		Me.CmdPath2DeskTop.Enabled = True
		Me.CmdOpenFolder.Enabled = True

		System.Windows.Forms.Application.DoEvents()

	End Sub

	''' <summary>
	''' Extracts one archive into the temp folder, using pUnZip32 for ZIP and the Tar function from
	''' tar32.dll otherwise, then copies the temp tree into the output path. It returns ok only
	''' after that copy succeeds. An extraction failure or an exception is logged and added to
	''' LstZip. An archive that expands to nothing returns failed without a log entry.
	''' </summary>
	Private Function UnZipTarFile(intNo As Integer,
								 strFileFullCurr As String, strPathTemp As String, bolRecursion As Boolean,
								 ByRef rErrLog As List(Of String)) As eRetCode
		Dim etRet As eRetCode = eRetCode.failed
		Dim strErrMsg As String = ""
		Dim strArcFile As String = ""			' 解凍/圧縮プログラムに渡す文字列
		Dim MR2 As MsgBoxResult = Nothing
		Dim intPError As Integer = 0
		Dim infFlChk As pinfFile = Nothing
		Dim infFlChs As List(Of pinfFile) = New List(Of pinfFile)
		Dim dblNone As Double = Nothing
		Dim strFolderUnzip As String = ""
		Dim strFileMove As String = ""
		Dim strFileMove2 As String = ""
		Dim intFileMoveErr As Integer = 1
		Dim strFileFullTarGzCurr As String = ""
		Dim strFiles() As String = Nothing
		Dim strFolders() As String = Nothing
		' The output path is trimmed here and later may gain "_Recursion", the archive's folder
		' name, or a numbered subfolder.
		Dim strPathPutSetting As String = Me.TxtPathPut.Text.Trim
		Dim strPathPut As String = Me.TxtPathPut.Text.Trim
		Dim strFileName As String = pGetFilePathName2FileNameNet(strFileFullCurr)
		Dim strFileSoNo As String = ""
		Dim strFileSoName As String = ""
		Dim strFileCurrName As String = ""
		Dim MR As MsgBoxResult = Nothing
		Dim strTempIrekoPathPut As String = ""
		' The status text is saved so it can be restored after the copy message.
		Dim strStatusMsg As String = Me.lblMessageStatus.Text.Trim
		Dim strMsgDisplay As String = ""
		Dim dtDateFrom As Date = Now
		Dim strExtend As String = ""

		Dim bolUnZip1Top As Boolean = Me.chkUnZipFolder1Top.Checked
		Dim strPathPutFolderSo As String = ""
		Dim bolPathPutSo As Boolean = False

		' リカーションの場合に_Recursionフォルダ作成
		If bolRecursion Then
			' The nested pass writes under a "_Recursion" folder in the output path, kept apart
			' from the first-level results.
			strPathPut = pAdd_PathFileNet(strPathPut, "_Recursion")
		End If

		' テンポラリフォルダ初期化
		pFolderDelete(strPathTemp)
		' Short pause between deleting the temp folder and creating it again.
		pSleepDoEvents(10)

		pCreateFolder(strPathTemp)
		' テンポラリフォルダへ解凍
		Try
			strExtend = pGetFileName2ExtendNameNet(strFileFullCurr).ToUpper

			' Zip形式の場合
			If strExtend = "ZIP" Then

				' Both paths are wrapped in quotes. The temp path is passed as built by the caller
				' and ends with "\". The password, when given, follows -P with no space between
				' them.
				strArcFile = "-o --i "
				' パスワード設定の場合パス渡す
				If Me.TxtPassword.Text.Length = 0 Then
				Else
					' The password is passed on the command line in the -P form.
					strArcFile = strArcFile & " -P" & Me.TxtPassword.Text
				End If
				' 解凍元/先
				'パスに"をつける
				strArcFile = strArcFile & " """ & strFileFullCurr & """ """ & strPathTemp & """"

				'解凍
				pRetVal = pUnZip32(Nothing, strArcFile, strErrMsg)
			Else
				' TAR形式の場合
				strArcFile = " --display-dialog=0 -xvf """ & strFileFullCurr & """ -o """ & strPathTemp & """"
				' The command uses --display-dialog=0, -xvf with the quoted archive, and -o with
				' the quoted temp folder. A result of 0 is treated as success, and any other value
				' is treated as failure.
				Dim intResult As Integer = Tar(Me.Handle, strArcFile, strErrMsg, Nothing)
				If intResult = 0 Then
					pRetVal = eRetCode.ok
				Else
					pRetVal = eRetCode.failed
					strErrMsg = "tar.解凍にエラーがありました."
				End If
			End If

			' On failure, a message box appears only when LstFile holds exactly one item.
			' Otherwise the message goes only to the log, and the archive is added to LstZip.
			If pRetVal = eRetCode.failed Then
				' メッセージ表示
				If Me.LstFile.Items.Count = 1 Then
					strErrMsg = "エラーが発生しました." & vbCrLf & Trim(strErrMsg)
					strErrMsg = strErrMsg & vbCrLf & strFileFullCurr
					MsgBox(strErrMsg, MsgBoxStyle.Critical, "中止")
				Else
				End If
				rErrLog.Add(strErrMsg)
				Me.LstZip.Items.Add(strFileFullCurr)
			Else
				' テンポラリフォルダ内のファイル一覧
				pRetVal = pGetPath2FileList(strPathTemp, infFlChs, dblNone, True, "", False, True, Nothing, Date.MinValue)

				' An empty temp folder copies nothing and leaves etRet as failed.
				If infFlChs.Count = 0 Then
				Else
					' 上位フォルダを作成し、そのフォルダ配下に解凍する
					If bolUnZip1Top Then

						' 解凍するフォルダ名
						strPathPutFolderSo = pGetFilePathName2PathNameNet(strFileFullCurr) & "\"
						' Decides whether the archive's parent folder name is added to the output
						' path. After ":\" (local) or "\\" (network) is removed, a remaining
						' backslash means the archive is below a drive root or share. For example,
						' "D:\data\" becomes "Ddata\", so the name from
						' pGetFilePathName2LastPathNameNet is appended.
						If pIsNetworkPath(strPathPutFolderSo) Then
							'ネットフォルダの場合
							strFileSoName = strPathPutFolderSo.Replace("\\", "")
						Else
							strFileSoName = strPathPutFolderSo.Replace(":\", "")
						End If
						If strFileSoName.IndexOf("\") > -1 Then
							strPathPutFolderSo = pGetFilePathName2LastPathNameNet(strPathPutFolderSo)

							' 解凍するフォルダ名の上位フォルダを付加
							strPathPut = pAdd_PathFileNet(strPathPut, strPathPutFolderSo)
							' フォルダ名に\がない場合
						Else
							' With no backslash left, the output path stays unchanged.
							strPathPutFolderSo = ""
						End If
					End If

					' 解凍するフォルダが１つの場合
					' 解凍するフォルダが複数の場合
					If infFlChs.Count = 1 Then
					Else
						' 解凍するフォルダが複数の場合、
						' 圧縮ファイル名のフォルダに解凍する
						strPathPut = pAdd_PathFileNet(strPathPut, intNo.ToString("0000") & "_" & strFileName)
					End If

					' フォルダ単位で出力
					Me.lblMessageStatus.Text = " 出力先フォルダに複写中です..."
					pDoevents()
					Try
						' When the temp folder yields more than one entry, strPathPut has gained a
						' folder named from the zero-based list position and the archive file
						' name. For example, i = 7 and "a.zip" give "0007_a.zip". With exactly one
						' entry the copy goes straight into the output path. Overwrite is True, so
						' same-named files from earlier archives are replaced. A copy exception
						' becomes failed, logged and listed, instead of stopping the loop.
						My.Computer.FileSystem.CopyDirectory(strPathTemp, strPathPut, True)
						etRet = eRetCode.ok
					Catch ex As Exception
						etRet = eRetCode.failed
						rErrLog.Add(strFileFullCurr & ": " & ex.Message)
						Me.LstZip.Items.Add(strFileFullCurr)
					End Try
					' Restores the archive name that was shown before the copy.
					Me.lblMessageStatus.Text = " " & strStatusMsg
					pDoevents()
				End If
			End If
		Catch ex As Exception
			'対象外のファイルありの場合スキップする
			rErrLog.Add(strFileFullCurr & ": " & ex.Message)
			' Any exception during extraction or listing is logged with the archive path and added
			' to LstZip, and etRet stays failed.
			Me.LstZip.Items.Add(strFileFullCurr)
		End Try

		Return etRet
	End Function

	''' <summary>
	''' Extracts one archive through the Tar function with the same output path rules as
	''' UnZipTarFile. It writes errors as "TAR_ERROR_CODE=" lines into a string log and creates the
	''' output folder before copying.
	''' </summary>
	Private Function UnTarFile(intNo As Integer,
								 strFileFullCurr As String, strPathTemp As String, bolRecursion As Boolean,
								 ByRef rErrLog As String) As eRetCode

		Dim etRet As eRetCode = eRetCode.failed
		Dim intResult As Integer = 0
		Dim strErrMsg As String = ""
		Dim strArcFile As String = ""			' 解凍/圧縮プログラムに渡す文字列
		Dim intPError As Integer = 0
		Dim infFlChk As pinfFile = Nothing
		Dim infFlChs As List(Of pinfFile) = New List(Of pinfFile)
		Dim dblNone As Double = Nothing
		Dim intFileMoveErr As Integer = 0
		Dim strFileFullTarGzCurr As String = ""
		Dim strPathPut As String = Me.TxtPathPut.Text.Trim
		Dim bolPathPutSo As Boolean = False
		Dim strFileName As String = pGetFilePathName2FileNameNet(strFileFullCurr)
		Dim strFileSoNo As String = ""
		Dim strFileCurrName As String = ""
		Dim strFileSoName As String = ""
		Dim strStatusMsg As String = Me.lblMessageStatus.Text.Trim
		Dim dtDateFrom As Date = Now
		Dim bolUnZip1Top As Boolean = Me.chkUnZipFolder1Top.Checked
		Dim strPathPutFolderSo As String = ""

		' リカーションの場合に_Recursionフォルダ作成
		If bolRecursion Then
			strPathPut = pAdd_PathFileNet(strPathPut, "_Recursion")
		End If

		' テンポラリフォルダ初期化
		pFolderDelete(strPathTemp)
		pSleepDoEvents(10)

		' テンポラリフォルダメイク
		pCreateFolder(strPathTemp)

		Try

			'TAR DLL用実行文字列
			strArcFile = " --display-dialog=0 -xvf " & strFileFullCurr & " -o " & strPathTemp
			'TAR DLLの実行
			intResult = Tar(Me.Handle, strArcFile, strErrMsg, Nothing)

			If intResult <> 0 Then
				' intPError is 0 in this method, so a nonzero result adds only the log line and
				' the LstZip entry.
				If intPError = 1 Then
					strErrMsg = "エラーが発生しました." & vbCrLf & Trim(strErrMsg)
					strErrMsg = strErrMsg & vbCrLf & strFileFullCurr
					MsgBox(strErrMsg, MsgBoxStyle.Critical, "中止")
				Else
				End If
				' rErrLog is ByRef, so the appended error code reaches the caller's string.
				rErrLog = rErrLog & vbCrLf & "TAR_ERROR_CODE=" & intResult.ToString
				Me.LstZip.Items.Add(strFileFullCurr)
			Else
				pRetVal = pGetPath2FileList(strPathTemp, infFlChs, dblNone, True, "", False, True, Nothing, Date.MinValue)

				' テンポラリフォルダ内にファイルがない場合終了
				If infFlChs.Count = 0 Then
				Else
					'フォルダー内のファイルを、フォルダ出力フォルダに移動する
					If bolUnZip1Top Then

						' 解凍するフォルダ名
						strPathPutFolderSo = pGetFilePathName2PathNameNet(strFileFullCurr) & "\"

						If pIsNetworkPath(strPathPutFolderSo) Then
							strFileSoName = strPathPutFolderSo.Replace("\\", "")
						Else
							strFileSoName = strPathPutFolderSo.Replace(":\", "")
						End If

						' Same parent-folder rule as in UnZipTarFile: the folder name is appended
						' only when a backslash remains after the root part is removed.
						If strFileSoName.IndexOf("\") > -1 Then
							strPathPutFolderSo = pGetFilePathName2LastPathNameNet(strPathPutFolderSo)
							' 解凍するフォルダ名の上位フォルダを付加
							strPathPut = pAdd_PathFileNet(strPathPut, strPathPutFolderSo)
						Else
							strPathPutFolderSo = ""
						End If

					End If

					' 解凍するフォルダが１つの場合
					' 解凍するフォルダが複数の場合
					If infFlChs.Count = 1 Then
					Else
						' 解凍するフォルダが複数の場合
						strPathPut = pAdd_PathFileNet(strPathPut, intNo.ToString("0000") & "_" & strFileName)
					End If

					' The target folder is created before CopyDirectory, which overwrites files
					' that already exist.
					pCreateFolder(strPathPut)

					Me.lblMessageStatus.Text = " 出力先フォルダに複写中です..."
					pDoevents()

					My.Computer.FileSystem.CopyDirectory(strPathTemp, strPathPut, True)
					Me.lblMessageStatus.Text = " " & strStatusMsg
					pDoevents()
					' Ok only after the copy. An exception leaves failed and adds nothing to the
					' log.
					etRet = eRetCode.ok
				End If
			End If

		Catch ex As Exception
			'対象外のファイルありの場合スキップする
		End Try

		Return etRet
	End Function

	''' <summary>
	''' Writes a fixed notice file into strPath, replacing an older one. If the old file cannot be
	''' deleted, nothing is written.
	''' </summary>
	Private Sub ZipPutZipMessage(strPath As String)
		Dim strPutLogPath As String = ""
		Dim intFileMoveRenameErr As Integer = 0

		strPutLogPath = pAdd_PathFile(strPath, "000zipzipフォルダに解凍しました.txt")

		If IO.File.Exists(strPutLogPath) Then
			Try
				IO.File.Delete(strPutLogPath)
			Catch ex As Exception
			End Try
			If IO.File.Exists(strPutLogPath) Then
				'削除できない場合
				Exit Sub
			End If
		End If

		Dim sw As IO.StreamWriter = New IO.StreamWriter(strPutLogPath)
		Try
			sw.WriteLine("------------------------------------------------------")
			sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
			sw.WriteLine("000.zipzipに、圧縮ファイル解凍後に含まれているzipファイルを")
			sw.WriteLine("解凍しました.")
			sw.WriteLine("------------------------------------------------------")
			sw.Close()

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Fills LstFile with the zip/gz files found under strFolder that match the header filter, in
	''' search order. It returns ok unless an exception occurs, so a failed or empty search still
	''' returns ok, with an empty list.
	''' </summary>
	Private Function SerchFoldeToFileList(strFolder As String) As eRetCode

		Dim etRet As eRetCode = eRetCode.failed
		Dim strExt As String = ""
		Dim strTypeUnZip As String = "zip,gz"
		Dim strFileNameHead As String = Me.txtFileNmHeader.Text.Trim
		Dim lngCnt As Long = 0
		Dim lstFolder As List(Of String) = New List(Of String)

		' CmdStart stays hidden until the list is rebuilt, so a pass cannot start on a half-filled
		' list.
		Me.CmdStart.Visible = False

		Me.LstFile.Items.Clear()
		' Sorted stays False afterwards, so the search order is kept. LstFile_DragDrop turns
		' sorting back on after its own adds.
		Me.LstFile.Sorted = False

		Me.lblMessageStatus.Text = "準備中です..."
		Me.lblMessageStatus.Visible = True
		pDoevents()

		Try
			pRetVal = pGetPath2FileListNetA(strFolder, lstFolder, strFileNameHead,
										0, True, strTypeUnZip, False, True, Nothing, Date.MinValue, "")

			If pRetVal = eRetCode.failed Then
			ElseIf lstFolder.Count = 0 Then
			Else
				Me.lblMessageStatus.Text = "リスト出力中です..."
				lngCnt = lstFolder.Count
				For i As Long = 0 To lngCnt - 1
					Me.LstFile.Items.Add(lstFolder(i))
				Next
			End If

			' Runs only when no exception occurred.
			Me.CmdStart.Visible = True
			etRet = eRetCode.ok
		Catch ex As Exception
		End Try
		' The status label is hidden on every path.
		Me.lblMessageStatus.Visible = False

		Return etRet

	End Function

	''' <summary>
	''' Unzips each listed archive into the temp folder and moves every extracted file flat into the
	''' output folder, renaming it when the name is already taken. If ChkUnZip is checked, it then
	''' unzips the zip files found in the output folder under "000.zipzip". It refuses to start when
	''' the output folder already holds files.
	''' </summary>
	Private Sub zzzzStartUnZipTar_20250420()
		Dim strPathPut As String = ""
		Dim strPathPut_Ireko As String = pAdd_PathFile(pGetPath2Temp, "TempPluralUnZip")
		Dim strPathPut_IrekoMutli As String = strPathPut
		Dim strFileFull As String = ""			' 圧縮ファイルのフルパス
		Dim strFileFull_Next As String = ""			' 圧縮ファイルをリネームしたパス
		Dim strArcFile As String = ""			' 解凍/圧縮プログラムに渡す文字列
		Dim strMsg As String = ""
		Dim strExtend As String = ""
		Dim strFileName As String = ""
		Dim strFileNameNo As String = ""
		Dim infFl As pinfFile
		Dim strErrMsg As String = ""
		Dim strMsgBk As String = ""
		Dim strMsgDisplay As String = ""
		Dim bolExit As Boolean = False
		Dim intFileMoveReName As Integer = 0
		Dim intFileMoveReNameErr As Integer = 0
		Dim dtDateFrom As Date = Now
		Dim intPError As Integer = 0
		Dim bolStop As Boolean = False
		Dim MR As MsgBoxResult = MsgBoxResult.No
		Dim intArcMax As Integer = Me.LstFile.Items.Count()
		Dim infFlChk() As pinfFile = Nothing
		Dim dblFileSize As Double = Nothing
		Dim strFiles() As String = Nothing

		Me.CmdStart.Enabled = False
		Me.CmdClose.Enabled = False
		Me.CmdStop.Visible = True
		Me.CmdRef.Enabled = False
		Me.CmdPath2DeskTop.Enabled = False
		Me.CmdOpenFolder.Enabled = False
		Me.LstZip.Items.Clear()

		System.Windows.Forms.Application.DoEvents()

		'------------------------------
		strPathPut = Me.TxtPathPut.Text & "\"
		' 一時解凍先,末尾に \追加
		strPathPut_Ireko = strPathPut_Ireko & "\"

		'一時解凍フォルダ
		pCreateFolder(strPathPut_Ireko)

		Me.mStop = False

		' Only top-level files are checked. The output folder is opened, and the exit goes to
		' exit_sub with strMsg set, so a log is still written.
		strFiles = System.IO.Directory.GetFiles(strPathPut)
		If strFiles.Length > 0 Then
			strMsgDisplay = "出力先フォルダにファイルが存在します."
			strMsgDisplay = strMsgDisplay & vbCrLf & "削除するか、他のフォルダにしてください."
			strMsgDisplay = strMsgDisplay & vbCrLf & "処理を中止します."

			MsgBox(strMsgDisplay, MsgBoxStyle.Critical, "確認")
			strMsg = strMsg & vbCrLf & strMsgDisplay
			' 出力ファルダを開く
			Process.Start(strPathPut)
			GoTo exit_sub
		End If

		'解凍ファイルループ
		'***********************************
		For i As Integer = 0 To intArcMax - 1
			' 圧縮ファイル
			Me.LstFile.SelectedIndex = i
			System.Windows.Forms.Application.DoEvents()
			bolExit = False

			'一時解凍先のゴミファイル削除
			pFolderDelete(strPathPut_Ireko)
			pCreateFolder(strPathPut_Ireko)

			strFileFull = Me.LstFile.Items(i).ToString
			strArcFile = "-o --i "

			' パスワード設定の場合パス渡す
			If Me.TxtPassword.Text.Length = 0 Then
			Else
				strArcFile = strArcFile & " -P" & Me.TxtPassword.Text
			End If
			' 解凍元/先
			'パスに"をつける
			strArcFile = strArcFile & " """ & strFileFull & """ " & strPathPut_Ireko

			'解凍
			pRetVal = pUnZip32(Nothing, strArcFile, strErrMsg)

			If pRetVal = eRetCode.failed Then
				' メッセージ表示
				If intArcMax = 1 Then
					strErrMsg = "エラーが発生しました." & vbCrLf & Trim(strErrMsg)
					strErrMsg = strErrMsg & vbCrLf & strFileFull
					MsgBox(strErrMsg, MsgBoxStyle.Critical, "中止")
				End If

				strMsg = strMsg & vbCrLf & strErrMsg
				Me.LstZip.Items.Add(strFileFull)

				'解凍エラー
				intPError += 1

				' エラーが連続する場合
				If intPError > 5 Then

					' メッセージ表示
					strMsgDisplay = "エラーが連続しています."
					strMsgDisplay = strMsgDisplay & vbCrLf & "処理を中止しますか?"
					MR = MsgBox(strMsgDisplay, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "確認")
					If MR = MsgBoxResult.Yes Then
						bolStop = True
						strMsg = strMsg & vbCrLf & "エラーにより処理を中止"
						Exit For
					End If
				End If

			Else

				'フォルダー内のファイルの取得
				pRetVal = pGetPath2FileList(strPathPut_Ireko, infFlChk, dblFileSize, True, "", False, True, Nothing, Date.MinValue)

				If infFlChk.Length = 0 Then
					'フォルダー内にファイルがないとき
				Else
					'フォルダー内にファイルがある場合
					For j As Integer = 0 To infFlChk.Length - 1

						'ファイル名取得
						strFileFull = pGetFilePathName2FileNameNet(infFlChk(j).FullName)

						' When pChk_File reports failed for the target, the file moves under its
						' own name. Otherwise the file's write time is appended, as
						' name_yyyyMMdd_HHmmss.ext. If that name also exists, write time, current
						' time and milliseconds are added, as name_yyyyMMddHHmmss_HHmmss_fff.ext.
						strFileFull_Next = pAdd_PathFile(strPathPut, strFileFull)

						'ファイル存在チェック --------------
						pRetVal = pChk_File(strFileFull_Next)
						If pRetVal = eRetCode.failed Then
							bolExit = True
						Else
							'同じファイル名の場合ファイル名に日付付与
							infFl = pGetFileInfo(infFlChk(j).FullName, False, True)
							strExtend = pGetFileName2ExtendNameNet(strFileFull)
							strFileNameNo = pGetFileName2NoExtendNet(strFileFull)
							strFileFull = strFileNameNo & "_" & Format(infFl.DateWrite, "yyyyMMdd_HHmmss") & "." & strExtend
							strFileFull_Next = pAdd_PathFile(strPathPut, strFileFull)
							pRetVal = pChk_File(strFileFull_Next)
							If pRetVal = eRetCode.failed Then
								bolExit = True
							Else
								dtDateFrom = Now
								strFileFull = strFileNameNo & "_" & Format(infFl.DateWrite, "yyyyMMddHHmmss") & "_" & Format(Now, "HHmmss") & "_" & dtDateFrom.Millisecond.ToString("000") & "." & strExtend
								strFileFull_Next = pAdd_PathFile(strPathPut, strFileFull)
								bolExit = True
							End If
						End If

						'移動---------------------------------
						If bolExit = True Then
							' bolExit is True on every branch above, so every extracted file is
							' moved. Each move is followed by a 100 ms pause.
							pRetVal = pFileMove(infFlChk(j).FullName, strFileFull_Next)
							System.Threading.Thread.Sleep(100)
						End If
					Next
				End If
			End If

			System.Windows.Forms.Application.DoEvents()
			' 中止ボタン押された
			If Me.mStop = True Then

				' メッセージ表示
				strMsgDisplay = "中止しました."
				MsgBox(Trim(strMsgDisplay), MsgBoxStyle.Critical, "中止")
				strMsg = strMsg & vbCrLf & strMsgDisplay
				Exit For
			End If

		Next
		'***********************************


		If Me.ChkUnZip.Checked Then

			' bolStop is set only by the error question, so a Stop click still lets this
			' nested-zip step run.
			If bolStop Then
			Else

				' zipファイル一覧表示
				Dim thiFile() As pinfFile = Nothing
				Dim dblZipSize As Double = 0
				Dim strZip As String = ""
				Me.CmdCloseZip.Visible = True
				Me.LstZip.Visible = True

				ReDim thiFile(0)
				' Finds zip files in the output folder. A failed result puts a single placeholder
				' line in LstZip.
				pRetVal = pGetPath2FileList(Me.TxtPathPut.Text, thiFile, dblZipSize, True, "zip", False, True, Nothing, Date.MinValue)
				If pRetVal = eRetCode.failed Then
					Me.LstZip.Items.Add("zipファイルなし")
				Else
					'zipファイル解凍先パスにメッセージファイル出力
					ZipPutZipMessage(strPathPut)

					' zipファイル一覧を表示
					For i As Integer = 0 To UBound(thiFile)
						' LstZip already holds the archives that failed in the first loop, so the
						' loop below also processes those paths.
						Me.LstZip.Items.Add(thiFile(i).FullName)
					Next

					'zipファイルの解凍<------------------------------
					For i As Integer = 0 To Me.LstZip.Items.Count - 1

						' ファイル名抽出
						strZip = pGetFilePathName2FileName(Me.LstZip.Items(i).ToString)
						' 拡張子なしのファイル名抽出
						strZip = pGetFileName2NoExtend(strZip)

						' zip用解凍先フォルダ
						strPathPut = Me.TxtPathPut.Text & "\000.zipzip\" & strZip & "\"
						' フォルダーの作成
						pCreatePath(strPathPut)

						' Each zip goes to "000.zipzip\<name without extension>\" under the output
						' folder. Because strPathPut is changed here, the log at exit_sub is
						' written into the last such folder.
						strArcFile = "-o --i " & Me.LstZip.Items(i).ToString

						If Me.TxtPassword.Text.Length = 0 Then
						Else
							strArcFile = strArcFile & " -P" & Me.TxtPassword.Text
						End If
						strArcFile = strArcFile & " " & strPathPut

						'解凍
						pRetVal = pUnZip32(Nothing, strArcFile, strErrMsg)

						If pRetVal = eRetCode.failed Then
							' メッセージ表示
							strErrMsg = "エラーが発生しました." & vbCrLf & Trim(strErrMsg)
							strErrMsg = strErrMsg & vbCrLf & strFileFull
							MsgBox(strErrMsg, MsgBoxStyle.Critical, "中止")

							strMsg = strMsg & vbCrLf & strErrMsg
							' Failures here add to the same intPError total as the first loop, so
							' the question can appear after fewer new failures.
							intPError += 1

							' エラーが連続する場合
							If intPError > 5 Then

								' メッセージ表示
								strMsgDisplay = "エラーが連続しています."
								strMsgDisplay = strMsgDisplay & vbCrLf & "処理を中止しますか?"
								MR = MsgBox(strMsgDisplay, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "確認")
								If MR = MsgBoxResult.Yes Then
									strMsg = strMsg & vbCrLf & "エラーにより処理を中止"
									Exit For
								End If

							End If

						Else


						End If

						System.Windows.Forms.Application.DoEvents()
						' 中止ボタン押された
						If Me.mStop = True Then

							' メッセージ表示
							strMsgDisplay = "中止しました."
							MsgBox(Trim(strMsgDisplay), MsgBoxStyle.Critical, "中止")
							Exit For
						End If
					Next

				End If
			End If
		End If

exit_sub:
		' A log is written only when strMsg collected at least one message.
		If strMsg.Length = 0 Then
		Else
			'出力先にログファイルを作成
			Try
				strFileFull = pAdd_PathFileNet(strPathPut, "★解凍_" & Format(Now, "yyyyMMddHHmmss") & ".log")
				Dim sw As IO.StreamWriter = New IO.StreamWriter(strFileFull)
				sw.WriteLine("------------------------------------------------------")
				sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
				sw.WriteLine("------------------------------------------------------")
				sw.Write(strMsg)
				sw.Close()

			Catch ex As Exception
			End Try

			If intArcMax > 1 Then
				If intPError > 0 Then
					' メッセージ表示
					strMsgDisplay = "エラーがありました." & vbCrLf & "ログを確認してください."
					MsgBox(Trim(strMsgDisplay), MsgBoxStyle.Critical, "中止")
					strFileFull = Me.TxtPathPut.Text
					' Opens the output folder through Process.Start.
					If strFileFull <> "" Then Process.Start(strFileFull)
				End If
			End If
		End If
		' Re-enables the buttons that were disabled at the start of the method.
		Me.CmdStart.Enabled = True
		Me.CmdClose.Enabled = True
		Me.CmdStop.Visible = False
		Me.CmdRef.Enabled = True
		Me.CmdPath2DeskTop.Enabled = True
		Me.CmdOpenFolder.Enabled = True

		System.Windows.Forms.Application.DoEvents()

	End Sub

End Class
