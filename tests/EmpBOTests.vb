Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Xunit

''' <summary>
''' xUnit builds a new instance for each test, so the constructor runs SeedEmployees before every
''' test.
''' </summary>
Public Class EmpBOTests

	''' <summary>
	''' An EmpBO with a rule and a default value, as a program adds them in its handlers.
	''' </summary>
	Private Class RuledEmpBO
		Inherits EmpBO

		Public Sub New()
			' Both rules are added unconditionally, so every Save of this object fails. Save
			' clears BrokenRules before raising the event, so each attempt lists just these two.
			AddHandler CheckRulesOnCurrentRow, Sub(e)
												   AddBrokenRule(EmpBOFieldNames.ENAME, "is taken")
												   AddBrokenRuleByKey("JOB", "JobUnknown")
											   End Sub
			' NewRow raises SetDefaultValues once the added row is current, so this value lands in
			' that row.
			AddHandler SetDefaultValues, Sub() JOB = "CLERK"
		End Sub
	End Class

	Public Sub New()
		SeedEmployees()
	End Sub

	<Fact()> _
	Public Sub NewRowTakesTheDefaultValues()
		Dim BO As New RuledEmpBO()
		BO.NewRow()
		Assert.Equal("CLERK", BO.JOB)
	End Sub

	<Fact()> _
	Public Sub BrokenRulesStopTheSave()
		Dim BO As New RuledEmpBO()
		BO.Retrieve()
		BO.Edit()
		BO.ENAME = "SMYTHE"
		Assert.False(BO.Save())
		' A message key stands for its own text, so it follows the field name and colon unchanged.
		Assert.Equal({"ENAME: is taken", "JOB: JobUnknown"}, BO.BrokenRules)
		Assert.Equal("7369 SMITH, 7499 ALLEN", Employees())
	End Sub

	<Fact()> _
	Public Sub ADuplicateEmpnoFailsTheSaveAndKeepsTheRow()
		Dim BO As New EmpBO()
		BO.Retrieve()
		BO.NewRow()
		BO.EMPNO = 7369
		BO.ENAME = "TWIN"
		Assert.False(BO.Save())
		' The database's refusal is caught into BrokenRules while the row stays Added, so the next
		' Save retries the INSERT.
		Assert.Contains("duplicate key", BO.BrokenRules(0))
		BO.EMPNO = 7900
		Assert.True(BO.Save())
		Assert.Equal("7369 SMITH, 7499 ALLEN, 7900 TWIN", Employees())
	End Sub

	<Fact()> _
	Public Sub ASerializedEmpBOComesBackWithItsRows()
		Dim BO As New EmpBO()
		BO.Retrieve()
		' The current index is serialized with the rows, so the copy's current row is the second
		' one.
		BO.MoveNext()
		Dim Stream As New MemoryStream()
		Dim Formatter As New BinaryFormatter()
		Formatter.Serialize(Stream, BO)
		Stream.Position = 0
		Dim Copy As EmpBO = CType(Formatter.Deserialize(Stream), EmpBO)
		Assert.Equal(2, Copy.Count)
		Assert.Equal("ALLEN", Copy.ENAME)
		Copy.Edit()
		Copy.ENAME = "ALLENE"
		Assert.True(Copy.Save())
		Assert.Equal("7369 SMITH, 7499 ALLENE", Employees())
	End Sub

End Class
