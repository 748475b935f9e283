Option Strict On
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Module modMain
	Sub Main()

		If File.Exists(Application.StartupPath & "\MentationsNew.exe") = True Then
			Try
				' The new version is copied over the old one before it is deleted, so a failed swap leaves a program;
				' File.Delete raises no error if it is already gone.
				File.Copy(Application.StartupPath & "\MentationsNew.exe", Application.StartupPath & "\Mentations.exe", True)
				Application.DoEvents()
				File.Delete(Application.StartupPath & "\MentationsNew.exe")
				Application.DoEvents()
			Catch exIO As IOException
				MessageBox.Show("Please reboot your system in order to use the new version of Mentations.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
			Catch ex As Exception
				MessageBox.Show(ex.Source & ": " & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
			End Try
		End If

		' Runs whether or not the swap succeeded.
		Shell(Application.StartupPath & "\Mentations.exe", AppWinStyle.NormalFocus)

	End Sub
End Module
