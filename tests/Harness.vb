' The tests share the process's settings folder variable and standard output.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh temp folder, with the settings folder under it, and opens the form as
''' the program does. Handlers are fired through reflection, and the message boxes that they open
''' are answered in turn.
''' </summary>
Public MustInherit Class FormTest
	Implements IDisposable

	Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "lordaVia.Tests", Guid.NewGuid.ToString("N"))
	Protected ReadOnly Forms As New List(Of frmPluralUnZip)
	Private ReadOnly mAnswers As New Queue(Of DialogResult)
	''' <summary>The message texts shown, in order.</summary>
	Protected ReadOnly Shown As New List(Of String)
	Private WithEvents mTimer As New Timer With {.Interval = 30}

	Protected Sub New()
		Directory.CreateDirectory(Root)
		Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Dir("config"))
		Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Dir("desktop"))
		mTimer.Start()
	End Sub

	''' <summary>A folder under the test's root, made on first use.</summary>
	Protected Function Dir(strName As String) As String
		Return Directory.CreateDirectory(Path.Combine(Root, strName)).FullName
	End Function

	Protected Function Setting(strName As String) As String
		Return Path.Combine(pGetPath2GalratecAppExeRoute(), strName)
	End Function

	Protected Function Open() As frmPluralUnZip
		Dim f As New frmPluralUnZip
		Forms.Add(f)
		f.Show()
		Application.DoEvents()
		Return f
	End Function

	''' <summary>The answers for the next message boxes, in order; unanswered ones get OK.</summary>
	Protected Sub Answer(ParamArray answers() As DialogResult)
		For Each a As DialogResult In answers
			mAnswers.Enqueue(a)
		Next
	End Sub

	Protected Sub Fire(f As frmPluralUnZip, strHandler As String, Optional e As EventArgs = Nothing)
		Try
			GetType(frmPluralUnZip).GetMethod(strHandler, BindingFlags.NonPublic Or BindingFlags.Instance).
				Invoke(f, {f, If(e, EventArgs.Empty)})
		Catch ex As TargetInvocationException
			Throw ex.InnerException
		End Try
	End Sub

	''' <summary>Drops the paths on a control through its DragEnter and DragDrop handlers; gives the effect.</summary>
	Protected Function Drop(f As frmPluralUnZip, strControl As String, ParamArray paths() As String) As DragDropEffects
		Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
		Fire(f, strControl & "_DragEnter", e)
		If e.Effect <> DragDropEffects.None Then Fire(f, strControl & "_DragDrop", e)
		Return e.Effect
	End Function

	''' <summary>Packs the files (each "folder/name", holding its own name) with the command, whose
	''' arguments take the archive's path as {0}; gives the archive's path.</summary>
	Protected Function Pack(strArchive As String, strCmd As String, strArgs As String, ParamArray files() As String) As String
		Dim strStage As String = Dir("stage_" & Path.GetFileName(strArchive))
		For Each strFile As String In files
			Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(strStage, strFile)))
			File.WriteAllText(Path.Combine(strStage, strFile), strFile)
		Next
		Directory.CreateDirectory(Path.GetDirectoryName(strArchive))
		Dim info As New ProcessStartInfo(strCmd, String.Format(strArgs, strArchive)) With {.WorkingDirectory = strStage, .UseShellExecute = False}
		Using p As Process = Process.Start(info)
			p.WaitForExit()
		End Using
		Return strArchive
	End Function

	Protected Function Zip(strArchive As String, ParamArray files() As String) As String
		Return Pack(strArchive, "zip", "-q -r ""{0}"" .", files)
	End Function

	''' <summary>Runs the action and gives what the programs that it starts write on the standard
	''' output once it holds strExpected, or after five seconds.</summary>
	Protected Function ChildOutput(strExpected As String, action As Action) As String
		Dim strFile As String = Path.Combine(Root, "stdout.txt")
		Dim fd As Integer = OpenFd(strFile, O_WRONLY_CREAT_TRUNC, &O644)
		Dim fdSaved As Integer = dup(1)
		dup2(fd, 1)
		close(fd)
		Try
			action()
		Finally
			dup2(fdSaved, 1)
			close(fdSaved)
		End Try
		Dim strOut As String = ""
		For i As Integer = 1 To 100
			strOut = File.ReadAllText(strFile)
			If strOut.Contains(strExpected) Then Exit For
			Threading.Thread.Sleep(50)
		Next
		Return strOut
	End Function

	Private Const O_WRONLY_CREAT_TRUNC As Integer = &H1 Or &H40 Or &H200
	<DllImport("libc", EntryPoint:="open")> Private Shared Function OpenFd(strPath As String, intFlags As Integer, intMode As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function dup(fd As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function dup2(fd As Integer, fd2 As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function close(fd As Integer) As Integer
	End Function

	Private Sub Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
		For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
			Dim text As FieldInfo = box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
			Shown.Add(If(text Is Nothing, box.Text, CStr(text.GetValue(box))))
			box.DialogResult = If(mAnswers.Count > 0, mAnswers.Dequeue, DialogResult.OK)
		Next
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		mTimer.Dispose()
		For Each f As frmPluralUnZip In Forms
			f.Dispose()
		Next
		Directory.Delete(Root, True)
	End Sub
End Class
