Imports System.IO
Imports System.Windows.Forms
Imports MicroFour.StrataFrame.Security
Imports Textbox = MicroFour.StrataFrame.UI.Windows.Forms.Textbox
Imports Xunit

''' <summary>
''' Drives WinEmp, as the program builds it, through its tool strip and text boxes.
''' </summary>
Public Class WinEmpTests
	Implements IDisposable

	''' <summary>
	''' xUnit builds a new instance for each test, so each test gets its own window; it is created
	''' before the constructor body runs but is shown only after SeedEmployees has reset the table.
	''' </summary>
	Private ReadOnly Window As New WinEmp()

	Public Sub New()
		SeedEmployees()
		Window.Show()
		' DoEvents handles pending window messages, so the shown form is settled before a test
		' reads its boxes.
		Application.DoEvents()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Window.Dispose()
	End Sub

	Private Function Box(ByVal Name As String) As Textbox
		' Find searches nested controls too, and indexing the first match throws if no control has
		' that name.
		Return CType(Window.Controls.Find(Name, True)(0), Textbox)
	End Function

	Private Sub Click(ByVal ButtonText As String)
		' First throws if no tool strip item carries that text, which stops the test at the click.
		CType(Window.Controls.Find("MaintenanceFormToolStrip1", True)(0), ToolStrip).Items.Cast(Of ToolStripItem)().First(Function(Item) Item.Text = ButtonText).PerformClick()
	End Sub

	Private Sub Type(ByVal Name As String, ByVal Text As String)
		' The box is focused first, so that a later focus change makes it lose focus as a user's
		' edit would.
		Box(Name).Focus()
		Box(Name).Text = Text
	End Sub

	''' <summary>
	''' Answers the next message box as the user would.
	''' </summary>
	Private Sub Answer(ByVal Result As DialogResult)
		' The timer is started before the click opens the modal box. Its ticks still run while the
		' box blocks that click, and every 100 ms it looks for any open form other than Window.
		Dim Timer As New Timer() With {.Interval = 100}
		AddHandler Timer.Tick, Sub()
								   Dim Dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(Open) Open IsNot Window)
								   If Dialog IsNot Nothing Then
									   ' Disposing the timer at the first tick that finds a form
									   ' means one box is answered; setting DialogResult closes
									   ' that modal box.
									   Timer.Dispose()
									   Dialog.DialogResult = Result
								   End If
							   End Sub
		Timer.Start()
	End Sub

	<Fact()> _
	Public Sub BrowsesTheEmployees()
		' The seeded rows were inserted as 7369 and then 7499, so the window starts on SMITH.
		Assert.Equal("7369", Box("Textbox1").Text)
		Assert.Equal("SMITH", Box("Textbox2").Text)
		Click("Next")
		Assert.Equal("ALLEN", Box("Textbox2").Text)
		Click("First")
		Assert.Equal("7369", Box("Textbox1").Text)
		Click("Last")
		Assert.Equal("7499", Box("Textbox1").Text)
		Click("Previous")
		Assert.Equal("SMITH", Box("Textbox2").Text)
	End Sub

	<Fact()> _
	Public Sub AddsAnEmployee()
		Click("New")
		Assert.Equal("", Box("Textbox1").Text)
		Type("Textbox1", "7900")
		Type("Textbox2", "JAMES")
		Click("Save")
		' Employees orders by EMPNO, so the new row comes last.
		Assert.Equal("7369 SMITH, 7499 ALLEN, 7900 JAMES", Employees())
		Assert.Contains("EMPNO = 7900", File.ReadAllText(DebugFile))
	End Sub

	<Fact()> _
	Public Sub EditsAnEmployee()
		Click("Next")
		Click("Edit")
		Type("Textbox2", "ALLENE")
		Click("Save")
		Assert.Equal("7369 SMITH, 7499 ALLENE", Employees())
		Assert.Equal("ALLENE", Box("Textbox2").Text)
		Assert.True(Box("Textbox2").ReadOnly)
	End Sub

	<Fact()> _
	Public Sub UndoDropsTheUnsavedChangeOrNewRow()
		Click("Edit")
		Type("Textbox2", "SMYTHE")
		Click("Undo")
		Assert.Equal("SMITH", Box("Textbox2").Text)
		Click("New")
		Click("Undo")
		' Undoing the New leaves two rows, with the window on 7499, and the table untouched.
		Assert.Equal(2, Window.PrimaryBusinessObject.Count)
		Assert.Equal("7499", Box("Textbox1").Text)
		Assert.Equal("7369 SMITH, 7499 ALLEN", Employees())
	End Sub

	<Fact()> _
	Public Sub DeletesAnEmployeeTheUserConfirms()
		' The Delete answered No leaves both rows. The one answered Yes removes SMITH, the current
		' row, and the window moves on to ALLEN.
		Answer(DialogResult.No)
		Click("Delete")
		Assert.Equal("7369 SMITH, 7499 ALLEN", Employees())
		Answer(DialogResult.Yes)
		Click("Delete")
		Assert.Equal("7499 ALLEN", Employees())
		Assert.Equal("ALLEN", Box("Textbox2").Text)
	End Sub

	<Fact()> _
	Public Sub TextBoxesEditOnlyWhatTheFieldTakes()
		Assert.True(Box("Textbox1").ReadOnly)
		Click("Edit")
		Assert.False(Box("Textbox1").ReadOnly)
		Assert.Equal(10, Box("Textbox2").MaxLength)
		' The text 7369 is replaced by 73a9, but once the box loses focus it holds 7369 again.
		Type("Textbox1", "73a9")
		Box("Textbox2").Focus()
		Assert.Equal("7369", Box("Textbox1").Text)
	End Sub

	<Fact()> _
	Public Sub TextBoxesHonourTheFieldSecurity()
		' The handler makes only ENAME read-only, so after Edit only Textbox1 can be edited.
		AddHandler CType(Window.PrimaryBusinessObject, EmpBO).CheckFieldSecurity, Sub(sender, e)
																					If e.Field = EmpBO.EmpBOFieldNames.ENAME Then e.Permission.Action = PermissionAction.ReadOnly
																				End Sub
		Click("Edit")
		Assert.False(Box("Textbox1").ReadOnly)
		Assert.True(Box("Textbox2").ReadOnly)
	End Sub

End Class
