''' <summary>
''' Tests folder mode: choosing the output and search folders by button or by drop, the search that
''' lists archives under the search folder, extraction of tar.gz and plain gz, settings kept per
''' search folder, and the buttons that open a folder in the file browser. FolderMode sets up the
''' common start, and the harness answers and records each message box.
''' </summary>
Public Class FolderTests
	Inherits FormTest

	''' <summary>Folder mode on, Dir("in") dropped on the search box, Dir("out") as the output.</summary>
	Private Function FolderMode() As frmPluralUnZip
		Dim f As frmPluralUnZip = Open()
		f.chkFolder.Checked = True
		Drop(f, "cmbFolder", Dir("in"))
		f.TxtPathPut.Text = Dir("out")
		Return f
	End Function

	<Fact>
	Public Sub OutputFolder_FromDesktopButtonOrOneDroppedFolder_FilesAndSeveralRefused()
		Dim f As frmPluralUnZip = Open()
		Dim strFile As String = Path.Combine(Dir("in"), "a.txt")
		File.WriteAllText(strFile, "")

		' The harness points XDG_DESKTOP_DIR at Dir("desktop"), which is the path the button fills
		' in.
		Fire(f, "CmdPath2DeskTop_Click")
		Assert.Equal(Dir("desktop"), f.TxtPathPut.Text)
		Drop(f, "TxtPathPut", Dir("out"))
		Assert.Equal(Dir("out"), f.TxtPathPut.Text)
		' A file, then two folders at once, are both refused and the box keeps Dir("out"). The
		' messages name these refusals in order, followed by the file dropped on the search box.
		Drop(f, "TxtPathPut", strFile)
		Drop(f, "TxtPathPut", Dir("in"), Dir("a"))
		Assert.Equal(Dir("out"), f.TxtPathPut.Text)

		Drop(f, "cmbFolder", Dir("in"))
		Assert.Equal(Dir("in"), f.cmbFolder.Text)
		Drop(f, "cmbFolder", strFile)
		Assert.Equal({Dir("in")}, f.cmbFolder.Items.Cast(Of String))
		Assert.Equal({"ファイルは追加できません.", "複数のフォルダは追加できません.", "ファイルは追加できません."}, Shown)
	End Sub

	<Fact>
	Public Sub Search_ListsZipAndGzUnderTheFolderWithTheHeader_SavesSettingsAndHistory()
		' With header h, only ha.zip, hc.GZ and sub/hb.tar.gz match. hd.txt fails on its extension
		' and x.zip on its header, the .GZ case is ignored, and the subfolder is searched too. The
		' list comes in ordinal path order, so sub/ comes last.
		For Each strName As String In {"ha.zip", "hc.GZ", "hd.txt", "x.zip"}
			File.WriteAllText(Path.Combine(Dir("in"), strName), "")
		Next
		File.WriteAllText(Path.Combine(Dir("in/sub"), "hb.tar.gz"), "")
		Dim f As frmPluralUnZip = FolderMode()
		f.txtFileNmHeader.Text = "h"
		Answer(DialogResult.Yes)

		Fire(f, "cmdSerchFile_Click")

		Assert.Equal({"ha.zip", "hc.GZ", "sub/hb.tar.gz"}.Select(Function(x) Path.Combine(Dir("in"), x)), f.LstFile.Items.Cast(Of String))
		Assert.Equal("3", f.txtFileCount.Text)
		Assert.True(f.CmdStart.Visible)
		' The per-folder settings file takes its name from the search folder's path, with each /
		' turned into a full-width slash.
		Assert.Contains("FILE_SERACH:h", File.ReadAllLines(Setting("setting_" & Dir("in").Replace("/", "／") & ".txt")))
		Assert.Equal({Dir("in")}, File.ReadAllLines(Setting("ziptarfolder.lst")))
	End Sub

	<Fact>
	Public Sub Search_StopsWithMessage_OnEmptySearchMissingOutputOrDesktopOutput()
		Dim f As frmPluralUnZip = Open()
		f.chkFolder.Checked = True
		File.WriteAllText(Path.Combine(Dir("in"), "a.zip"), "")
		f.TxtPathPut.Text = Dir("out")
		' The first search runs with no search folder set, since nothing was dropped on the box.
		Fire(f, "cmdSerchFile_Click")
		f.cmbFolder.Text = Dir("in")
		f.TxtPathPut.Text = Path.Combine(Root, "missing")
		Fire(f, "cmdSerchFile_Click")
		f.TxtPathPut.Text = Dir("desktop")
		Fire(f, "cmdSerchFile_Click")

		Assert.Equal({"検索フォルダが未設定です.", "出力先フォルダが存在しません.", "デスクトップ直下には出力できません."}, Shown)
		Assert.Empty(f.LstFile.Items)
		Assert.False(f.CmdStart.Visible)
	End Sub

	<Fact>
	Public Sub FolderMode_ExtractsTarGzWithFoldersAndPlainGzWithASpace()
		Pack(Path.Combine(Dir("in"), "t.tar.gz"), "tar", "czf ""{0}"" .", "d/e.txt", "f.txt")
		Using gz As New GZipStream(File.Create(Path.Combine(Dir("in"), "p q.txt.gz")), CompressionMode.Compress)
			' Six bytes are written: the five letters and the line feed.
			gz.Write(Text.Encoding.ASCII.GetBytes("plain" & vbLf), 0, 6)
		End Using
		Dim f As frmPluralUnZip = FolderMode()
		Answer(DialogResult.Yes)
		Fire(f, "cmdSerchFile_Click")

		Fire(f, "CmdStart_Click")

		Assert.Equal("plain" & vbLf, File.ReadAllText(Path.Combine(Dir("out"), "p q.txt")))
		' t.tar.gz sorts after "p q.txt.gz", so it is second in the list and its two entries go
		' under 0001_. The plain gz holds one file and goes straight into the output with .gz
		' dropped.
		Assert.Equal("d/e.txt", File.ReadAllText(Path.Combine(Dir("out"), "0001_t.tar.gz", "d", "e.txt")))
		Assert.True(File.Exists(Path.Combine(Dir("out"), "0001_t.tar.gz", "f.txt")))
	End Sub

	<Fact>
	Public Sub FolderSettings_SavedPerFolder_ReadBackWhenTheFolderIsChosen()
		Dim f As frmPluralUnZip = Open()
		f.cmbFolder.Items.AddRange({Dir("a"), Dir("b")})
		f.cmbFolder.SelectedIndex = 0
		f.TxtPathPut.Text = Dir("out")
		f.txtFileNmHeader.Text = "h"
		f.TxtPassword.Text = "pw"
		For Each chk As CheckBox In {f.ChkUnZip, f.chkCopyDestination, f.chkUnZipFolder1Top, f.chkErrorSkip}
			chk.Checked = True
		Next
		Fire(f, "cmdSaveFolderSetting_Click")

		f.cmbFolder.SelectedIndex = 1
		f.TxtPathPut.Text = ""
		f.txtFileNmHeader.Text = ""
		f.TxtPassword.Text = ""
		f.ChkUnZip.Checked = False
		f.chkErrorSkip.Checked = False
		' Choosing folder a again reads back what the save wrote for it, even after the switch to
		' b and the cleared fields.
		f.cmbFolder.SelectedIndex = 0

		Assert.Equal({Dir("out"), "h", "pw"}, {f.TxtPathPut.Text, f.txtFileNmHeader.Text, f.TxtPassword.Text})
		Assert.All({f.ChkUnZip, f.chkCopyDestination, f.chkUnZipFolder1Top, f.chkErrorSkip}, Sub(chk) Assert.True(chk.Checked))
		Assert.DoesNotContain("PASSWORD:pw", File.ReadAllLines(Setting("setting_" & Dir("a").Replace("/", "／") & ".txt")))
	End Sub

	<Fact>
	Public Sub OpenButtons_OpenTheOutputAndTheSearchFolderInTheFileBrowser()
		Dim f As frmPluralUnZip = FolderMode()

		' ChildOutput waits until the captured output names the folder, because the browser is
		' started as a separate program.
		Assert.Contains("explorer: " & Dir("out"), ChildOutput(Dir("out"), Sub() Fire(f, "CmdOpenFolder_Click")))
		Assert.Contains("explorer: " & Dir("in"), ChildOutput(Dir("in"), Sub() Fire(f, "cmdExplorer_Click")))
	End Sub
End Class
