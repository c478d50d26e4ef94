Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports MicroFour.StrataFrame.Application
Imports MicroFour.StrataFrame.UI
Imports Xunit

Public Class StartupTests

	''' <summary>
	''' Starts WinSCOTT.exe as a user does, on the display and window manager of the test run, and closes its window.
	''' </summary>
	<Fact()> _
	Public Sub MainOpensWinEmpAndEndsWhenItCloses()
		Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
		Dim Program As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WinSCOTT.exe") & """") With {.WorkingDirectory = Folder, .UseShellExecute = False})
		Try
			' Alt+F4 reaches the window once the window manager has taken it on, so it is sent until the program ends.
			For Attempt As Integer = 1 To 30
				Process.Start("xdotool", "search --name ^WinEmp$ windowactivate --sync key alt+F4").WaitForExit(5000)
				If Program.WaitForExit(1000) Then Exit For
			Next
			Assert.True(Program.HasExited)
			Assert.Contains("SELECT * FROM SCOTT.EMP", File.ReadAllText(Path.Combine(Folder, DebugFile)))
		Finally
			If Not Program.HasExited Then Program.Kill()
		End Try
	End Sub

	<Fact()> _
	Public Sub SetDataSourcesConnectsAndLogsEachCommandAfresh()
		File.WriteAllText(DebugFile, "an earlier run")
		SeedEmployees()
		Dim BO As New EmpBO()
		BO.Retrieve()
		Assert.Equal(2, BO.Count)
		Dim Log As String = File.ReadAllText(DebugFile)
		Assert.DoesNotContain("an earlier run", Log)
		Assert.Contains("SELECT * FROM SCOTT.EMP", Log)
	End Sub

	<Fact()> _
	Public Sub InitApplicationOpensWinEmpInTheActiveLanguage()
		Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
		Dim e As New InitializingApplicationEventArgs()
		RunAppMainHandler("InitApplication", e)
		Assert.Equal(GetType(WinEmp), e.Forms(0))
		Assert.Equal(1031, Localization.MessageLocaleID)
	End Sub

End Class
