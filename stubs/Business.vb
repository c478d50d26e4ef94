'-----------------------------------------------------------------------------------------------------------------------------------------
'Stand-in for the StrataFrame business layer (MicroFour.StrataFrame.Business), which can't be had here. A business object holds
'the rows of its table in a DataTable shaped by CreateTableSchema, and saves them through the first data source.
'-----------------------------------------------------------------------------------------------------------------------------------------
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Security
Imports Npgsql

Namespace Global.MicroFour.StrataFrame.Business

	Public Interface IBusinessParentRelationship
	End Interface

	Public Class RequiredFieldsCollection
		Inherits ObjectModel.Collection(Of String)
	End Class

	Public Class BusinessLayerFieldEnumDictionary
		Inherits Dictionary(Of String, System.Enum)

		Public Sub New(ByVal Capacity As Integer)
			MyBase.New(Capacity)
		End Sub
	End Class

	Public Class PropertyDescriptorDictionary
		Inherits Dictionary(Of String, PropertyDescriptor)

		Public Sub New(ByVal Capacity As Integer)
			MyBase.New(Capacity)
		End Sub
	End Class

	''' <summary>
	''' The descriptor of a field property, through which bound controls read and write the field.
	''' </summary>
	Public MustInherit Class FieldPropertyDescriptor
		Inherits PropertyDescriptor

		Public Sub New(ByVal FieldName As String)
			MyBase.New(FieldName, Nothing)
		End Sub

		Public Overrides ReadOnly Property IsReadOnly As Boolean
			Get
				Return False
			End Get
		End Property

		Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
			Return False
		End Function

		Public Overrides Sub ResetValue(ByVal component As Object)
		End Sub

		Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
			Return False
		End Function
	End Class

	Public Class CheckRulesEventArgs
		Inherits EventArgs
	End Class

	Public MustInherit Class CheckFieldSecurityEventArgsBase
		Inherits EventArgs

		Public Sub New(ByVal Permission As PermissionInfo)
			Me.Permission = Permission
		End Sub

		''' <summary>
		''' The user's access to the field; a handler may change it.
		''' </summary>
		Public Property Permission As PermissionInfo
	End Class

	Public Class CheckFieldSecurityEventArgs(Of T)
		Inherits CheckFieldSecurityEventArgsBase

		Public Sub New(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Permission As PermissionInfo)
			MyBase.New(Permission)
			Me.Field = CType(CObj(Field), T)
		End Sub

		Public ReadOnly Property Field As T
	End Class

	Public Enum BusinessEditingState
		Idle
		Editing
		Adding
	End Enum

	<Serializable()> _
	Public MustInherit Class BusinessLayer
		Inherits Component
		Implements ISerializable

		Private _Table As DataTable
		Private _Index As Integer = -1
		Private _EditingState As BusinessEditingState
		Private _BrokenRules As New List(Of String)

		Public Event CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)
		Public Event SetDefaultValues()

		''' <summary>
		''' Raised when the rows, the current row or the editing state change, so that bound controls show them anew.
		''' </summary>
		Public Event StateChanged As EventHandler

#Region " Object Initialization and Serialization "

		Public Sub New()
			_Table = New DataTable(TableName)
			_Table.Columns.AddRange(CreateTableSchema())
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			_Table = CType(info.GetValue("Table", GetType(DataTable)), DataTable)
			_Index = info.GetInt32("Index")
			_EditingState = CType(info.GetInt32("EditingState"), BusinessEditingState)
		End Sub

		Public Overridable Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
			info.AddValue("Table", _Table)
			info.AddValue("Index", _Index)
			info.AddValue("EditingState", CInt(_EditingState))
		End Sub

#End Region

#Region " Defined by each business object "

		Protected MustOverride ReadOnly Property AllFieldNames As String
		Public MustOverride ReadOnly Property Database As String
		Public MustOverride ReadOnly Property PrimaryKeyFields As String()
		Public MustOverride ReadOnly Property TableName As String
		Public MustOverride ReadOnly Property TableSchema As String
		Protected MustOverride Function CreateTableSchema() As DataColumn()
		Public MustOverride ReadOnly Property AllFieldsList As List(Of String)
		Public MustOverride ReadOnly Property FieldDbTypes As Dictionary(Of String, DbType)
		Public MustOverride ReadOnly Property FieldEnums As BusinessLayerFieldEnumDictionary
		Public MustOverride ReadOnly Property FieldLengths As Dictionary(Of String, Integer)
		Public MustOverride ReadOnly Property FieldNativeDbTypes As Dictionary(Of String, Integer)
		Public MustOverride ReadOnly Property FieldPermissionKeys As Dictionary(Of String, String)
		Public MustOverride Function GetFieldEnumType() As Type
		Protected MustOverride Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As PermissionInfo) As CheckFieldSecurityEventArgsBase
		Protected MustOverride Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
		Protected MustOverride ReadOnly Property AreCustomDescriptorsEvaluated As Boolean
		Protected MustOverride ReadOnly Property PropertyDescriptors As PropertyDescriptorDictionary

		Public Overridable Property RequiredFields As New RequiredFieldsCollection
		Public Overridable Property ParentRelationship As IBusinessParentRelationship
		Public Property ParentContainer As ContainerControl
		Public Property PrimaryKeyIsAutoIncremented As Boolean
		Public Property SynchronizingObject As ISynchronizeInvoke

#End Region

#Region " Rows and Navigation "

		Public ReadOnly Property CurrentRow As DataRow
			Get
				Return If(_Index < 0, Nothing, _Table.Rows(_Index))
			End Get
		End Property

		Public ReadOnly Property CurrentRowIndex As Integer
			Get
				Return _Index
			End Get
		End Property

		Public ReadOnly Property Count As Integer
			Get
				Return _Table.Rows.Count
			End Get
		End Property

		Public ReadOnly Property EditingState As BusinessEditingState
			Get
				Return _EditingState
			End Get
		End Property

		''' <summary>
		''' The broken rules, or the database's reason, that stopped the last save.
		''' </summary>
		Public ReadOnly Property BrokenRules As List(Of String)
			Get
				Return _BrokenRules
			End Get
		End Property

		''' <summary>
		''' Replaces the rows held with those that the query returns, and moves to the first.
		''' </summary>
		Protected Sub FillDataTable(ByVal Sql As String)
			_Table.Rows.Clear()
			DataSource.ExecuteCommand(Sql, New NpgsqlParameter() {}, _Table)
			_Table.AcceptChanges()
			_EditingState = BusinessEditingState.Idle
			MoveTo(0)
		End Sub

		Public Sub MoveFirst()
			MoveTo(0)
		End Sub

		Public Sub MovePrevious()
			MoveTo(_Index - 1)
		End Sub

		Public Sub MoveNext()
			MoveTo(_Index + 1)
		End Sub

		Public Sub MoveLast()
			MoveTo(Count - 1)
		End Sub

		Private Sub MoveTo(ByVal Index As Integer)
			_Index = If(Count = 0, -1, Math.Max(0, Math.Min(Index, Count - 1)))
			RaiseEvent StateChanged(Me, EventArgs.Empty)
		End Sub

		Friend Function GetPropertyDescriptor(ByVal FieldName As String) As PropertyDescriptor
			Return PropertyDescriptors(FieldName)
		End Function

#End Region

#Region " Editing and Saving "

		''' <summary>
		''' Adds an empty row, shaped by CreateTableSchema, as the current row, and lets the SetDefaultValues handlers fill it.
		''' </summary>
		Public Sub NewRow()
			_Table.Rows.Add(_Table.NewRow())
			_Index = Count - 1
			_EditingState = BusinessEditingState.Adding
			RaiseEvent SetDefaultValues()
			MoveTo(_Index)
		End Sub

		Public Sub Edit()
			_EditingState = BusinessEditingState.Editing
			MoveTo(_Index)
		End Sub

		''' <summary>
		''' Drops the unsaved changes of the current row, or the current row itself when it is new.
		''' </summary>
		Public Sub Undo()
			CurrentRow.RejectChanges()
			_EditingState = BusinessEditingState.Idle
			MoveTo(_Index)
		End Sub

		''' <summary>
		''' Checks the rules of the current row and, when none is broken, inserts or updates it. Returns False when a rule or
		''' the database stops the save; BrokenRules then tells why, and the row keeps its changes.
		''' </summary>
		Public Function Save() As Boolean
			_BrokenRules.Clear()
			RaiseEvent CheckRulesOnCurrentRow(New CheckRulesEventArgs())
			If _BrokenRules.Count = 0 Then
				Dim Row As DataRow = CurrentRow
				Dim Parameters As New List(Of NpgsqlParameter)
				Dim Sql As String
				If Row.RowState = DataRowState.Added Then
					Dim Fields As List(Of String) = AllFieldsList.FindAll(Function(Field) Not (PrimaryKeyIsAutoIncremented AndAlso Array.IndexOf(PrimaryKeyFields, Field) >= 0))
					Fields.ForEach(Sub(Field) Parameters.Add(CreateParameter(Field, Field, Row(Field))))
					Sql = String.Format("INSERT INTO {0} ({1}) VALUES (@{2})", QualifiedTableName, String.Join(", ", Fields), String.Join(", @", Fields))
				Else
					AllFieldsList.ForEach(Sub(Field) Parameters.Add(CreateParameter(Field, Field, Row(Field))))
					Sql = String.Format("UPDATE {0} SET {1}", QualifiedTableName, String.Join(", ", AllFieldsList.ConvertAll(Function(Field) Field & " = @" & Field))) & KeyCondition(Row, Parameters)
				End If
				Try
					DataSource.ExecuteCommand(Sql, Parameters.ToArray(), Nothing)
					Row.AcceptChanges()
					_EditingState = BusinessEditingState.Idle
				Catch ex As Common.DbException
					_BrokenRules.Add(ex.Message)
				End Try
			End If
			MoveTo(_Index)
			Return _BrokenRules.Count = 0
		End Function

		''' <summary>
		''' Deletes the current row from the database and from the rows held.
		''' </summary>
		Public Sub DeleteCurrentRow()
			Dim Parameters As New List(Of NpgsqlParameter)
			DataSource.ExecuteCommand("DELETE FROM " & QualifiedTableName & KeyCondition(CurrentRow, Parameters), Parameters.ToArray(), Nothing)
			_Table.Rows.Remove(CurrentRow)
			MoveTo(_Index)
		End Sub

		Private ReadOnly Property DataSource As NpgsqlDataSourceItem
			Get
				Return DataBasics.DataSources(0)
			End Get
		End Property

		Private ReadOnly Property QualifiedTableName As String
			Get
				Return TableSchema & "." & TableName
			End Get
		End Property

		''' <summary>
		''' The WHERE clause on the primary key fields, as they were read from the database.
		''' </summary>
		Private Function KeyCondition(ByVal Row As DataRow, ByVal Parameters As List(Of NpgsqlParameter)) As String
			Dim Conditions As New List(Of String)
			For Each Field As String In PrimaryKeyFields
				Conditions.Add(Field & " = @Original_" & Field)
				Parameters.Add(CreateParameter("Original_" & Field, Field, Row(Field, DataRowVersion.Original)))
			Next
			Return " WHERE " & String.Join(" AND ", Conditions)
		End Function

		Private Function CreateParameter(ByVal Name As String, ByVal Field As String, ByVal Value As Object) As NpgsqlParameter
			Return New NpgsqlParameter(Name, FieldDbTypes(Field)) With {.Value = Value}
		End Function

#End Region

#Region " Broken Rules and Field Security "

		Protected Sub AddBrokenRule(ByVal Field As System.Enum, ByVal ErrorMessage As String)
			AddBrokenRule(Field.ToString(), ErrorMessage)
		End Sub

		Protected Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
			_BrokenRules.Add(FieldName & ": " & ErrorMessage)
		End Sub

		' There is no message store here to look a key up in, so a key stands for its own text.
		Protected Sub AddBrokenRuleByKey(ByVal Field As System.Enum, ByVal ErrorMessageKey As String)
			AddBrokenRule(Field, ErrorMessageKey)
		End Sub

		Protected Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
			AddBrokenRule(FieldName, ErrorMessageKey)
		End Sub

		''' <summary>
		''' Asks the field security handlers what access the user has to a field.
		''' </summary>
		Public Function GetFieldPermission(ByVal FieldName As String) As PermissionInfo
			Dim PermissionKey As String = Nothing
			FieldPermissionKeys.TryGetValue(FieldName, PermissionKey)
			Dim e As CheckFieldSecurityEventArgsBase = CreateNewFieldSecurityEventArgs(FieldEnums(FieldName), "", PermissionKey, New PermissionInfo())
			OnCheckFieldSecurity(e)
			Return e.Permission
		End Function

#End Region

	End Class

End Namespace
