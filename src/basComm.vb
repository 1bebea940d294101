Option Explicit On

''' <summary>
''' Shared helpers of the form and basZip: result codes, settings paths, file and folder work,
''' path text, and the form's controls. Trailing option arguments that every caller passes the
''' same way are taken and not used.
''' </summary>
Module basComm

	Public Enum eRetCode
		ok = 0
		failed = 1
	End Enum

	Public Enum eGetSave
		eGet
		eSave
	End Enum

	''' <summary>
	''' Result of the last helper call that the callers keep.
	''' </summary>
	Public pRetVal As eRetCode

	Public Structure pinfFile
		Public FullName As String
		Public DateWrite As Date
	End Structure

	''' <summary>
	''' Both separators are taken in path text, so Windows and Mono paths split alike.
	''' </summary>
	Private ReadOnly mSEPARATORS() As Char = {"\"c, "/"c}

	''' <summary>
	''' Writes or reads the form's position in "form name.pos" in the settings folder.
	''' </summary>
	Public Sub pGetSaveFormSetting(ByVal bolGet As eGetSave, ByVal frm As Form, ParamArray bolOptions() As Boolean)
		Dim strPathSetting As String = pGetPath2GalratecAppExeRoute()
		Dim strFl As String = pAdd_PathFile(strPathSetting, frm.Name & ".pos")

		Try
			If bolGet = eGetSave.eSave Then
				pCreatePath(strPathSetting)
				IO.File.WriteAllText(strFl, frm.Left & "," & frm.Top)
			ElseIf IO.File.Exists(strFl) Then
				Dim strPos() As String = IO.File.ReadAllText(strFl).Split(","c)
				frm.Location = New Point(CInt(strPos(0)), CInt(strPos(1)))
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The text protected for the current user (the system's data protection), as Base64, for a
	''' settings file.
	''' </summary>
	Public Function pProtectString(ByVal strText As String) As String
		Return Convert.ToBase64String(ProtectedData.Protect(Text.Encoding.UTF8.GetBytes(strText), Nothing,
															DataProtectionScope.CurrentUser))
	End Function

	''' <summary>
	''' The text that pProtectString gave; a text that it did not give, such as a password saved
	''' in plain text before, is taken as it stands.
	''' </summary>
	Public Function pUnprotectString(ByVal strText As String) As String
		Try
			Return Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(strText), Nothing,
																		DataProtectionScope.CurrentUser))
		Catch ex As Exception
			Return strText
		End Try
	End Function

	Public Function pGetAppVersion(ByVal bolOption As Boolean) As String
		Return My.Application.Info.Version.ToString
	End Function

	Public Sub pDoevents()
		Application.DoEvents()
	End Sub

	''' <summary>
	''' Shows the message label in front of the other controls with strMsg, or hides it.
	''' </summary>
	Public Sub pShowMessageLabel(ByVal frm As Form, ByVal lbl As Label, ByVal bolShow As Boolean,
								 ByVal strMsg As String, ByVal intOption As Integer)
		lbl.Text = strMsg
		lbl.Visible = bolShow
		If bolShow Then lbl.BringToFront()
		frm.Refresh()
	End Sub

	''' <summary>
	''' Enables or disables every button on the form, inside panels too.
	''' </summary>
	Public Sub pEnabledCommandBoutton(ByVal ctlParent As Control, ByVal bolEnabled As Boolean, ParamArray bolOptions() As Boolean)
		For Each ctl As Control In ctlParent.Controls
			If TypeOf ctl Is Button Then ctl.Enabled = bolEnabled
			pEnabledCommandBoutton(ctl, bolEnabled)
		Next
	End Sub

	''' <summary>
	''' The text, or strDefault when it is Nothing or empty.
	''' </summary>
	Public Function pIn2String(ByVal objIn As Object, ByVal bolOption As Boolean, ByVal strDefault As String,
							   ParamArray bolOptions() As Boolean) As String
		If IsNothing(objIn) OrElse objIn.ToString.Length = 0 Then Return strDefault
		Return objIn.ToString
	End Function

	Public Function pChk_Folder(ByVal strPath As String) As eRetCode
		Return If(IO.Directory.Exists(strPath), eRetCode.ok, eRetCode.failed)
	End Function

	Public Function pChk_File(ByVal strPath As String) As eRetCode
		Return If(IO.File.Exists(strPath), eRetCode.ok, eRetCode.failed)
	End Function

	Public Function pCreateFolder(ByVal strPath As String) As eRetCode
		Return pCreatePath(strPath)
	End Function

	''' <summary>
	''' Creates the folder with every missing level above it.
	''' </summary>
	Public Function pCreatePath(ByVal strPath As String) As eRetCode
		Try
			IO.Directory.CreateDirectory(strPath)
			Return eRetCode.ok
		Catch ex As Exception
			Return eRetCode.failed
		End Try
	End Function

	''' <summary>
	''' Deletes the folder with its contents. A missing folder counts as deleted.
	''' </summary>
	Public Function pFolderDelete(ByVal strPath As String) As eRetCode
		Try
			If IO.Directory.Exists(strPath) Then IO.Directory.Delete(strPath, True)
			Return eRetCode.ok
		Catch ex As Exception
			Return eRetCode.failed
		End Try
	End Function

	Public Function pFileMove(ByVal strFrom As String, ByVal strTo As String) As eRetCode
		Try
			IO.File.Move(strFrom, strTo)
			Return eRetCode.ok
		Catch ex As Exception
			Return eRetCode.failed
		End Try
	End Function

	''' <summary>
	''' Opens the folder in the desktop's file browser.
	''' </summary>
	Public Sub pOpenExplorer(ByVal strPath As String)
		Process.Start("explorer", """" & strPath & """")
	End Sub

	''' <summary>
	''' The folder chosen in a folder dialog, or "" when it is cancelled.
	''' </summary>
	Public Function pOpenFolderDialog(ByVal strTitle As String, ByVal strStart As String, ByVal bolOption As Boolean) As String
		Using dlg As New FolderBrowserDialog
			dlg.Description = strTitle
			dlg.SelectedPath = strStart
			If dlg.ShowDialog() = DialogResult.OK Then Return dlg.SelectedPath
		End Using
		Return ""
	End Function

	Public Function pGetPath2DeskTop() As String
		Return Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
	End Function

	Public Function pGetPath2Temp() As String
		Return IO.Path.GetTempPath
	End Function

	''' <summary>
	''' The program's settings folder, under the user's application-data folder.
	''' </summary>
	Public Function pGetPath2GalratecAppExeRoute() As String
		Return pAdd_PathFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
							 My.Application.Info.AssemblyName)
	End Function

	''' <summary>
	''' Joins a folder and a name with one separator, whether or not the folder ends in one.
	''' </summary>
	Public Function pAdd_PathFile(ByVal strPath As String, ByVal strName As String) As String
		Return strPath.TrimEnd(mSEPARATORS) & IO.Path.DirectorySeparatorChar & strName
	End Function

	Public Function pAdd_PathFileNet(ByVal strPath As String, ByVal strName As String) As String
		Return pAdd_PathFile(strPath, strName)
	End Function

	Public Function pGetFilePathName2FileName(ByVal strPath As String) As String
		Return pGetFilePathName2FileNameNet(strPath)
	End Function

	''' <summary>
	''' The name after the last separator.
	''' </summary>
	Public Function pGetFilePathName2FileNameNet(ByVal strPath As String) As String
		Return strPath.Substring(strPath.LastIndexOfAny(mSEPARATORS) + 1)
	End Function

	''' <summary>
	''' The folder before the last separator, without it; "" when there is none.
	''' </summary>
	Public Function pGetFilePathName2PathNameNet(ByVal strPath As String) As String
		Return strPath.Substring(0, Math.Max(strPath.LastIndexOfAny(mSEPARATORS), 0))
	End Function

	''' <summary>
	''' The last folder's name: "D:\work\" gives "work".
	''' </summary>
	Public Function pGetFilePathName2LastPathNameNet(ByVal strPath As String) As String
		Return pGetFilePathName2FileNameNet(strPath.TrimEnd(mSEPARATORS))
	End Function

	Public Function pGetFileName2ExtendName(ByVal strName As String) As String
		Return pGetFileName2ExtendNameNet(strName)
	End Function

	''' <summary>
	''' The extension without its dot; "" when the name has none.
	''' </summary>
	Public Function pGetFileName2ExtendNameNet(ByVal strName As String) As String
		Dim intP As Integer = mExtendDot(strName)
		Return If(intP < 0, "", strName.Substring(intP + 1))
	End Function

	Public Function pGetFileName2NoExtend(ByVal strName As String) As String
		Return pGetFileName2NoExtendNet(strName)
	End Function

	Public Function pGetFileName2NoExtendNet(ByVal strName As String) As String
		Dim intP As Integer = mExtendDot(strName)
		Return If(intP < 0, strName, strName.Substring(0, intP))
	End Function

	''' <summary>
	''' Where the extension's dot stands: the last dot after the last separator, else -1.
	''' </summary>
	Private Function mExtendDot(ByVal strName As String) As Integer
		Dim intP As Integer = strName.LastIndexOf(".")
		Return If(intP > strName.LastIndexOfAny(mSEPARATORS), intP, -1)
	End Function

	''' <summary>
	''' True for a "\\server" path.
	''' </summary>
	Public Function pIsNetworkPath(ByVal strPath As String) As Boolean
		Return strPath.StartsWith("\\")
	End Function

	Public Function pGetFileInfo(ByVal strPath As String, ParamArray bolOptions() As Boolean) As pinfFile
		Dim infFl As pinfFile
		infFl.FullName = strPath
		infFl.DateWrite = IO.File.GetLastWriteTime(strPath)
		Return infFl
	End Function

	''' <summary>
	''' Adds the item to the list once.
	''' </summary>
	Public Sub pAddListBoxItem(ByVal strItem As String, ByVal lst As ListBox, ParamArray bolOptions() As Boolean)
		If Not lst.Items.Contains(strItem) Then lst.Items.Add(strItem)
	End Sub

	''' <summary>
	''' Adds the item to the combo once; with bolSelect it becomes the selected item.
	''' </summary>
	Public Sub pAddComboBoxItem(ByVal strItem As String, ByVal cmb As ComboBox, ByVal bolOption As Boolean,
								ByVal bolSelect As Boolean, ParamArray bolOptions() As Boolean)
		If Not cmb.Items.Contains(strItem) Then cmb.Items.Add(strItem)
		If bolSelect Then cmb.SelectedItem = strItem
	End Sub

	''' <summary>
	''' The files under the folder and its subfolders, with their total size in dblSize. Failed
	''' when the folder is missing or no file matches.
	''' </summary>
	Public Function pGetPath2FileList(ByVal strFolder As String, ByVal lstFiles As List(Of pinfFile), ByRef dblSize As Double,
									  ByVal bolOption As Boolean, ByVal strExt As String, ParamArray objOptions() As Object) As eRetCode
		Dim lstNames As New List(Of String)
		Dim etRet As eRetCode = pGetPath2FileListNetA(strFolder, lstNames, "", 0, bolOption, strExt)

		dblSize = 0
		For Each strName As String In lstNames
			lstFiles.Add(pGetFileInfo(strName))
			dblSize += New IO.FileInfo(strName).Length
		Next
		Return etRet
	End Function

	Public Function pGetPath2FileList(ByVal strFolder As String, ByRef infFiles() As pinfFile, ByRef dblSize As Double,
									  ByVal bolOption As Boolean, ByVal strExt As String, ParamArray objOptions() As Object) As eRetCode
		Dim lstFiles As New List(Of pinfFile)
		Dim etRet As eRetCode = pGetPath2FileList(strFolder, lstFiles, dblSize, bolOption, strExt)

		infFiles = lstFiles.ToArray
		Return etRet
	End Function

	''' <summary>
	''' Fills lstFiles with the files under the folder and its subfolders whose extension is in the
	''' comma list strExt ("" takes all) and whose name starts with strHeader, in name order.
	''' Failed when the folder is missing or no file matches.
	''' </summary>
	Public Function pGetPath2FileListNetA(ByVal strFolder As String, ByVal lstFiles As List(Of String), ByVal strHeader As String,
										  ByVal intOption As Integer, ByVal bolOption As Boolean, ByVal strExt As String,
										  ParamArray objOptions() As Object) As eRetCode
		Dim strExts() As String = strExt.ToLower.Split(","c)

		If pChk_Folder(strFolder) = eRetCode.failed Then Return eRetCode.failed

		Dim strFiles() As String = IO.Directory.GetFiles(strFolder, "*", IO.SearchOption.AllDirectories)
		Array.Sort(strFiles, StringComparer.Ordinal)
		For Each strFile As String In strFiles
			If (strExt.Length = 0 OrElse Array.IndexOf(strExts, pGetFileName2ExtendNameNet(strFile).ToLower) > -1) AndAlso
				pGetFilePathName2FileNameNet(strFile).StartsWith(strHeader, StringComparison.OrdinalIgnoreCase) Then
				lstFiles.Add(strFile)
			End If
		Next
		Return If(lstFiles.Count = 0, eRetCode.failed, eRetCode.ok)
	End Function

End Module
