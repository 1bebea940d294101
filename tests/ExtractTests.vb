''' <summary>
''' Runs extraction end to end. Each test fills the archive list and the output box through
''' StartWith, fires CmdStart_Click, then checks the output files, the messages caught in Shown, the
''' log and LstZip, the list of failed archives. Each archive is built by the zip command from
''' staged files that hold their own entry names as text, so reading a file back shows which entry
''' it came from.
''' </summary>
Public Class ExtractTests
	Inherits FormTest

	Private Function StartWith(ParamArray archives() As String) As frmPluralUnZip
		Dim f As frmPluralUnZip = Open()
		f.LstFile.Items.AddRange(archives)
		f.TxtPathPut.Text = Dir("out")
		Return f
	End Function

	Private Function Log() As String
		' Single fails unless exactly one file in the output matches the log pattern.
		Return File.ReadAllText(Directory.GetFiles(Dir("out"), "★解凍_*.log").Single)
	End Function

	<Fact>
	Public Sub Start_PutsOneFileStraightInAndMoreUnderNumberedFolder()
		' two.zip is first in the list and holds two entries, so it lands under 0000_two.zip;
		' one.zip holds one entry and goes straight into the output.
		Dim f As frmPluralUnZip = StartWith(Zip(Path.Combine(Dir("in"), "two.zip"), "d1/a.txt", "d2/b.txt"),
											Zip(Path.Combine(Dir("in"), "one.zip"), "c.txt"))

		Fire(f, "CmdStart_Click")

		Assert.Equal("d1/a.txt", File.ReadAllText(Path.Combine(Dir("out"), "0000_two.zip", "d1", "a.txt")))
		Assert.True(File.Exists(Path.Combine(Dir("out"), "0000_two.zip", "d2", "b.txt")))
		Assert.Equal("c.txt", File.ReadAllText(Path.Combine(Dir("out"), "c.txt")))
		Assert.Empty(Directory.GetFiles(Dir("out"), "*.log"))
		Assert.Empty(Shown)
		Assert.True(f.CmdStart.Enabled)
	End Sub

	<Fact>
	Public Sub Start_PassesThePassword_AWrongOneIsLoggedAndListed()
		Dim strZip As String = Pack(Path.Combine(Dir("in"), "pw.zip"), "zip", "-q -r -P secret ""{0}"" .", "s.txt")
		Dim f As frmPluralUnZip = StartWith(strZip)
		f.TxtPassword.Text = "secret"
		Fire(f, "CmdStart_Click")
		Assert.Equal("s.txt", File.ReadAllText(Path.Combine(Dir("out"), "s.txt")))

		' The output must be empty again, because a run into a non-empty output stops before
		' extracting anything.
		File.Delete(Path.Combine(Dir("out"), "s.txt"))
		f.TxtPassword.Text = "wrong"
		Fire(f, "CmdStart_Click")

		Assert.False(File.Exists(Path.Combine(Dir("out"), "s.txt")))
		Assert.StartsWith("エラーが発生しました." & vbCrLf & strZip & ": ", Shown.Single)
		Assert.Contains(vbLf & strZip & ": ", Log())
		Assert.Equal({strZip}, f.LstZip.Items.Cast(Of String))
	End Sub

	<Fact>
	Public Sub Start_WithParentFolderOption_PutsFilesUnderTheArchivesFolderName()
		' The archive sits in a folder named grp, so with chkUnZipFolder1Top checked its file goes
		' to out/grp/c.txt.
		Dim f As frmPluralUnZip = StartWith(Zip(Path.Combine(Dir("in"), "grp", "one.zip"), "c.txt"))
		f.chkUnZipFolder1Top.Checked = True

		Fire(f, "CmdStart_Click")

		Assert.True(File.Exists(Path.Combine(Dir("out"), "grp", "c.txt")))
	End Sub

	<Fact>
	Public Sub Start_ExtractsZipsFoundInTheOutputInASecondPass_ThenPutsTheListBack()
		' This archive is built inside stage_outer.zip, the folder that Pack zips for outer.zip,
		' so outer.zip holds inner.zip beside o.txt. Those two entries put it under
		' 0000_outer.zip, where the second pass finds inner.zip and puts its one file under
		' _Recursion.
		Zip(Path.Combine(Root, "stage_outer.zip", "inner.zip"), "x.txt")
		Dim strOuter As String = Zip(Path.Combine(Dir("in"), "outer.zip"), "o.txt")
		Dim f As frmPluralUnZip = StartWith(strOuter)

		Fire(f, "CmdStart_Click")

		Assert.True(File.Exists(Path.Combine(Dir("out"), "0000_outer.zip", "inner.zip")))
		Assert.Equal("x.txt", File.ReadAllText(Path.Combine(Dir("out"), "_Recursion", "x.txt")))
		Assert.Equal({strOuter}, f.LstFile.Items.Cast(Of String))
	End Sub

	<Fact>
	Public Sub Start_StopsOnMissingOrBusyOutput_EmptiesItOnlyWhenAsked()
		Dim f As frmPluralUnZip = StartWith(Zip(Path.Combine(Dir("in"), "one.zip"), "c.txt"))
		Dim strOld As String = Path.Combine(Dir("out"), "old.txt")
		File.WriteAllText(strOld, "")
		f.TxtPathPut.Text = ""
		' Three runs stop in turn: on an empty output box, on a missing folder, and on an output
		' that already holds old.txt. None of them extracts anything.
		Fire(f, "CmdStart_Click")
		f.TxtPathPut.Text = Path.Combine(Root, "missing")
		Fire(f, "CmdStart_Click")
		f.TxtPathPut.Text = Dir("out")
		Fire(f, "CmdStart_Click")
		Assert.Equal({"出力先フォルダ名を指定してください.", "出力先フォルダが存在しません.", "出力先にファイル/フォルダが存在します."}, Shown)
		Assert.Equal({strOld}, Directory.GetFiles(Dir("out")))

		f.chkCopyDestination.Checked = True
		' With chkCopyDestination checked, No to the emptying prompt leaves old.txt and extracts
		' nothing. Yes empties the output first, so c.txt ends up alone in it.
		Answer(DialogResult.No, DialogResult.Yes)
		Fire(f, "CmdStart_Click")
		Assert.Equal({strOld}, Directory.GetFiles(Dir("out")))
		Fire(f, "CmdStart_Click")
		Assert.Equal({Path.Combine(Dir("out"), "c.txt")}, Directory.GetFiles(Dir("out")))
	End Sub

	<Fact>
	Public Sub Stop_TakesEffectAfterTheCurrentArchive_WithMessageAndLogLine()
		Dim f As frmPluralUnZip = StartWith(Zip(Path.Combine(Dir("in"), "a.zip"), "a.txt"),
											Zip(Path.Combine(Dir("in"), "b.zip"), "b.txt"))
		' Stop fires when row 0 becomes selected, during the run on the first archive; a.txt still
		' comes out and b.zip is never reached.
		AddHandler f.LstFile.SelectedIndexChanged,
			Sub() If f.LstFile.SelectedIndex = 0 Then Fire(f, "CmdStop_Click")

		Fire(f, "CmdStart_Click")

		Assert.True(File.Exists(Path.Combine(Dir("out"), "a.txt")))
		Assert.False(File.Exists(Path.Combine(Dir("out"), "b.txt")))
		Assert.Equal({"中止しました."}, Shown)
		Assert.EndsWith("中止しました.", Log())
	End Sub

	<Fact>
	Public Sub Errors_PromptAfterFive_UnlessContinueIsChecked_ThenShowAndOpenTheOutput()
		' Six files that are not zips fail in a row and bring up the prompt; the queued Yes stops
		' the run, and the log's last line records that.
		Dim strBad(5) As String
		For i As Integer = 0 To 5
			strBad(i) = Path.Combine(Dir("in"), "bad" & i & ".zip")
			File.WriteAllText(strBad(i), "not a zip")
		Next
		Dim f As frmPluralUnZip = StartWith(strBad)
		Answer(DialogResult.Yes)

		Dim strOpened As String = ChildOutput(Dir("out"), Sub() Fire(f, "CmdStart_Click"))

		Assert.Equal({"エラーが連続しています." & vbCrLf & "処理を中止しますか?", "エラーがありました." & vbCrLf & "ログを確認してください."}, Shown)
		Assert.EndsWith("エラーにより処理を中止", Log())
		Assert.Contains("explorer: " & Dir("out"), strOpened)

		Shown.Clear()
		' After that run only the log is left in the output, and deleting it keeps the next run
		' from stopping on a busy output.
		File.Delete(Directory.GetFiles(Dir("out")).Single)
		f.chkErrorSkip.Checked = True
		Fire(f, "CmdStart_Click")
		Assert.Equal({"エラーがありました." & vbCrLf & "ログを確認してください."}, Shown)
		Assert.Equal(6, f.LstZip.Items.Count)

		' A folder that the second archive holds where the first put a file: its copy fails.
		File.Delete(Directory.GetFiles(Dir("out")).Single)
		Dim strClash As String = Zip(Path.Combine(Dir("in"), "x2.zip"), "x/y.txt")
		f.LstFile.Items.Clear()
		f.LstFile.Items.AddRange({Zip(Path.Combine(Dir("in"), "x1.zip"), "x"), strClash})
		Fire(f, "CmdStart_Click")
		Assert.Contains(strClash & ": ", Log())
		Assert.Equal({strClash}, f.LstZip.Items.Cast(Of String))
	End Sub
End Class
