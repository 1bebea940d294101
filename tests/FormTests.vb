''' <summary>
''' Tests the form's own state across a close and a reopen, its drop and menu handling of the
''' archive list, and the clear button. The harness points XDG_CONFIG_HOME under the test's root, so
''' each test starts with a fresh settings folder and reads its files back through Setting.
''' </summary>
Public Class FormTests
	Inherits FormTest

	<Fact>
	Public Sub Start_ShowsVersion_RestoresPositionHistorySettingsAndList()
		Dim f As frmPluralUnZip = Open()
		f.Location = New Drawing.Point(33, 44)
		f.cmbFolder.Items.AddRange({Dir("a"), Dir("b")})
		f.LstFile.Items.Add("/x/a.zip")
		f.TxtPathPut.Text = Dir("out")
		f.TxtPassword.Text = "pw"
		f.ChkUnZip.Checked = True
		' Closing writes what the reopen below has to restore, the window position included.
		f.Close()

		f = Open()

		Assert.Equal("Zip/Tarファイル一括解凍  ver : " & pGetAppVersion(False), f.Text)
		Assert.Equal(New Drawing.Point(33, 44), f.Location)
		Assert.Equal({Dir("a"), Dir("b")}, f.cmbFolder.Items.Cast(Of String))
		Assert.Equal({"/x/a.zip"}, f.LstFile.Items.Cast(Of String))
		Assert.Equal(Dir("out"), f.TxtPathPut.Text)
		Assert.Equal("pw", f.TxtPassword.Text)
		Assert.True(f.ChkUnZip.Checked)
	End Sub

	<Fact>
	Public Sub Close_WritesListSettingsAndHistory()
		Dim f As frmPluralUnZip = Open()
		f.LstFile.Items.Add("/x/a.zip")
		f.TxtPathPut.Text = Dir("out")
		f.TxtPassword.Text = "pw"
		f.cmbFolder.Items.Add(Dir("in"))

		f.Close()

		Assert.Equal({"/x/a.zip"}, File.ReadAllLines(Setting("lordaVia.lst")))
		Assert.Contains("PUT_PATH:" & Dir("out"), File.ReadAllLines(Setting("lordaVia.ini")))
		Assert.DoesNotContain("PASSWORD:pw", File.ReadAllLines(Setting("lordaVia.ini")))
		Assert.Equal({Dir("in")}, File.ReadAllLines(Setting("ziptarfolder.lst")))
		Assert.True(File.Exists(Setting("frmPluralUnZip.pos")))
	End Sub

	<Fact>
	Public Sub DropOnList_TakesZipsOnceInAnyCase_RefusesFoldersAndDropsWithoutZip()
		Dim f As frmPluralUnZip = Open()
		Dim strZip As String = Path.Combine(Dir("in"), "a.ZIP")
		Dim strText As String = Path.Combine(Dir("in"), "b.txt")
		File.WriteAllText(strZip, "")
		File.WriteAllText(strText, "")

		' A drop with one zip among other files is accepted, and the extension check ignores case.
		' A second drop of the same zip adds nothing, so the count stays at 1.
		Assert.Equal(DragDropEffects.Copy, Drop(f, "LstFile", strZip, strText))
		Drop(f, "LstFile", strZip)
		Assert.Equal({strZip}, f.LstFile.Items.Cast(Of String))
		Assert.Equal("1", f.txtFileCount.Text)
		Assert.Empty(Shown)

		Drop(f, "LstFile", strText)
		Assert.Equal({"zip以外のファイルは設定できません."}, Shown)
		' A folder in the drop refuses the whole drop with effect None, the zip included.
		Assert.Equal(DragDropEffects.None, Drop(f, "LstFile", strZip, Dir("sub")))
		Assert.Single(f.LstFile.Items)
	End Sub

	<Fact>
	Public Sub ListMenu_RemovesSelected_ClearsAllOnlyWhenConfirmed()
		Dim f As frmPluralUnZip = Open()
		f.LstFile.Items.AddRange({"/x/a.zip", "/x/b.zip", "/x/c.zip"})
		f.LstFile.SelectedIndex = 1

		Fire(f, "objMenuDel_Click")
		Assert.Equal({"/x/a.zip", "/x/c.zip"}, f.LstFile.Items.Cast(Of String))

		' With No then Yes queued, the first Clear All keeps both items and the second empties the
		' list. Each one asks once, which gives the two messages.
		Answer(DialogResult.No, DialogResult.Yes)
		Fire(f, "objMenuDelAll_Click")
		Assert.Equal(2, f.LstFile.Items.Count)
		Fire(f, "objMenuDelAll_Click")
		Assert.Empty(f.LstFile.Items)
		Assert.Equal(2, Shown.Count)
	End Sub

	<Fact>
	Public Sub Clear_LeavesFolderModeAndEmptiesListPasswordAndZipInZip()
		Dim f As frmPluralUnZip = Open()
		f.chkFolder.Checked = True
		f.LstFile.Items.Add("/x/a.zip")
		f.TxtPassword.Text = "pw"
		f.ChkUnZip.Checked = True

		Fire(f, "cmdClearControl_Click")

		' Clear also leaves folder mode, which disables the folder panel.
		Assert.False(f.chkFolder.Checked)
		Assert.False(f.panFolder.Enabled)
		Assert.Empty(f.LstFile.Items)
		Assert.Equal("", f.TxtPassword.Text)
		Assert.False(f.ChkUnZip.Checked)
	End Sub
End Class
