Option Strict On
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Module modMain
	Sub Main()

		If File.Exists(Application.StartupPath & "\MentationsNew.exe") = True Then
			Try
				' The old executable is deleted first because Rename fails when the target exists;
				' File.Delete raises no error if it is already gone.
				File.Delete(Application.StartupPath & "\Mentations.exe")
				Application.DoEvents()
				Microsoft.VisualBasic.Rename(Application.StartupPath & "\MentationsNew.exe", Application.StartupPath & "\Mentations.exe")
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
