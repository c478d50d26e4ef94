Imports System.Configuration
Imports System.Reflection
Imports Npgsql
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Sets up the data sources as AppMain does, on the test database of App.config, and gives each test the same two employees, in a freshly emptied table so that they are read back in the order that they were inserted.
''' </summary>
Friend Module TestDatabase

	Friend Const DebugFile As String = "c:\temp\mydebugfile.html"

	''' <summary>
	''' Runs one of AppMain's start-up handlers, as RunApplication raises it.
	''' </summary>
	Friend Sub RunAppMainHandler(ByVal Name As String, ParamArray Arguments() As Object)
		GetType(AppMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Arguments)
	End Sub

	Friend Sub SeedEmployees()
		RunAppMainHandler("SetDataSources")
		Query("TRUNCATE scott.emp; INSERT INTO scott.emp (empno, ename, job) VALUES (7369, 'SMITH', 'CLERK'), (7499, 'ALLEN', 'SALESMAN')")
	End Sub

	''' <summary>
	''' The employees in the table, as "EMPNO ENAME" by EMPNO.
	''' </summary>
	Friend Function Employees() As String
		Return Convert.ToString(Query("SELECT string_agg(empno || ' ' || ename, ', ' ORDER BY empno) FROM scott.emp"))
	End Function

	Private Function Query(ByVal Sql As String) As Object
		Using Connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Oracle Connection").ConnectionString), Command As New NpgsqlCommand(Sql, Connection)
			Connection.Open()
			Return Command.ExecuteScalar()
		End Using
	End Function

End Module
