Imports System.IO
Imports Xunit

Public Class UpdaterTests
	' True when the stand-in was started.
	Private Shared Function Run(withNewVersion As Boolean) As Boolean
		Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
		' Each run works in a new random temp directory made current, so the relative paths below
		' resolve there.
		ChDir(Directory.CreateDirectory(Path.GetTempPath() & Path.GetRandomFileName()).FullName)
		File.Copy(bin & "/App.exe", "App.exe")
		File.Copy(bin & "/../../../../stubs/Mentations.exe", "Mentations.exe")
		If withNewVersion Then
			File.Copy("Mentations.exe", "MentationsNew.exe")
			' The appended text marks the copy, so its ending later shows which file became
			' Mentations.exe.
			File.AppendAllText("MentationsNew.exe", "echo new")
		End If
		Process.Start("mono", "App.exe").WaitForExit()
		' Polls for up to 10000 ms for the log and returns false if it never appears.
		Return Threading.SpinWait.SpinUntil(Function() File.Exists("Mentations.log"), 10000)
	End Function

	<Fact>
	Public Sub SwapsInWaitingVersionAndStartsIt()
		Assert.True(Run(True))
		Assert.False(File.Exists("MentationsNew.exe"))
		Assert.EndsWith("echo new", File.ReadAllText("Mentations.exe"))
	End Sub

	<Fact>
	Public Sub StartsMentationsWithoutNewVersion()
		Assert.True(Run(False))
	End Sub
End Class
