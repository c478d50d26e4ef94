'-----------------------------------------------------------------------------------------------------------------------------------------
'Stand-in for the StrataFrame data layer (MicroFour.StrataFrame.Data), which can't be had here. The data sources reach PostgreSQL
'through Npgsql, in the Oracle server's place.
'-----------------------------------------------------------------------------------------------------------------------------------------
Imports System.Configuration
Imports System.Net
Imports Npgsql

Namespace Global.MicroFour.StrataFrame.Data

	Public Enum DataSourceTypeOptions
		OraOledb
	End Enum

	Public NotInheritable Class ConnectionManager

		' The title of each required data source, by its key. The title names the connection string setting.
		Private Shared _RequiredItems As New Dictionary(Of String, String)

		Public Shared Property ApplicationKey As String
		Public Shared Property ApplicationDefaultTitle As String
		Public Shared Property ApplicationDefaultDescription As String

		Public Shared Sub AddRequiredDataSourceItem(ByVal DataSourceKey As String, ByVal Title As String, ByVal DataSourceType As DataSourceTypeOptions, ByVal DefaultConnection As String, ByVal Description As String)
			_RequiredItems(DataSourceKey) = Title
		End Sub

		''' <summary>
		''' Builds DataBasics.DataSources anew from the program's connection string settings. A missing setting is told to the
		''' user, and its data source left out.
		''' </summary>
		Public Shared Sub SetConnections()
			DataBasics.DataSources.Clear()
			For Each Item As KeyValuePair(Of String, String) In _RequiredItems
				Dim Setting As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(Item.Value)
				If Setting Is Nothing Then
					MessageBox.Show(String.Format("The connection string setting ""{0}"" is missing from the configuration file of {1}.", Item.Value, ApplicationKey), ApplicationDefaultTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Else
					DataBasics.DataSources.Add(New NpgsqlDataSourceItem(Setting.ConnectionString))
				End If
			Next
		End Sub

	End Class

	Public NotInheritable Class DataBasics

		Public Shared ReadOnly DataSources As New List(Of NpgsqlDataSourceItem)

	End Class

	''' <summary>
	''' A data source on a PostgreSQL database, which runs the commands of the business objects.
	''' </summary>
	Public Class NpgsqlDataSourceItem

		Private _ConnectionString As String
		Private _DebugFile As String

		Public Sub New(ByVal ConnectionString As String)
			_ConnectionString = ConnectionString
		End Sub

		''' <summary>
		''' Writes each command that this data source runs, its text and parameter values, into an HTML file, which Overwrite
		''' starts afresh.
		''' </summary>
		Public Sub SetDebugOn(ByVal FileName As String, ByVal Overwrite As Boolean)
			_DebugFile = FileName
			If Overwrite Then IO.File.WriteAllText(FileName, "<html><body>" & Environment.NewLine)
		End Sub

		''' <summary>
		''' Runs a command. With a Target table, the rows that it returns are added to that table, by column name, and their
		''' count is returned; else the count of rows that it changed.
		''' </summary>
		Public Function ExecuteCommand(ByVal Sql As String, ByVal Parameters As NpgsqlParameter(), ByVal Target As DataTable) As Integer
			If _DebugFile IsNot Nothing Then
				Dim Entry As New Text.StringBuilder("<p><code>" & WebUtility.HtmlEncode(Sql) & "</code><br/>")
				For Each Parameter As NpgsqlParameter In Parameters
					Entry.Append(WebUtility.HtmlEncode(String.Format("{0} = {1}", Parameter.ParameterName, Parameter.Value))).Append("<br/>")
				Next
				IO.File.AppendAllText(_DebugFile, Entry.AppendLine("</p>").ToString())
			End If

			Using Connection As New NpgsqlConnection(_ConnectionString), Command As New NpgsqlCommand(Sql, Connection)
				Command.Parameters.AddRange(Parameters)
				Connection.Open()
				If Target Is Nothing Then Return Command.ExecuteNonQuery()
				Using Reader As NpgsqlDataReader = Command.ExecuteReader()
					While Reader.Read()
						Dim Row As DataRow = Target.NewRow()
						For Index As Integer = 0 To Reader.FieldCount - 1
							Row(Reader.GetName(Index)) = Reader.GetValue(Index)
						Next
						Target.Rows.Add(Row)
					End While
				End Using
				Return Target.Rows.Count
			End Using
		End Function

	End Class

End Namespace
