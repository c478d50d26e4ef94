' Maps one database table onto a StrataFrame business object whose eight columns are exposed as
' typed properties that read and write CurrentRow. A shared constructor builds the descriptor,
' field-list, type, enum, length and permission maps once, before the class is first used, and the
' instance overrides hand those same shared objects to the base layer, so every instance sees
' identical metadata. Nested descriptor classes let data binding reach each column through its
' typed property rather than the raw row. Each constructor runs InitializeComponent and then
' AddHandlers, and Retrieve fills the table from a fixed query.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports MicroFour.StrataFrame
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Security
Imports MicroFour.StrataFrame.UI.Windows.Forms
Imports MicroFour.StrataFrame.Business


''' <summary>
''' Works with the protected serialization constructor below; the Shared maps are not instance
''' state, so they come from the shared constructor rather than from the serialized data.
''' </summary>
<System.Serializable()>  _
Public Class EmpBO
	Inherits MicroFour.StrataFrame.Business.BusinessLayer

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Components are released only on explicit disposal; on the finalizer path (disposing
		' False) they are left alone. The Nothing check matters because InitializeComponent
		' assigns nothing to components.
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		' The base Dispose runs last and on every path, after the owned container has been
		' released.
		MyBase.Dispose(disposing)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Private Sub InitializeComponent()
	End Sub


#Region " The following items are part of the Business Layer framework "
#Region " You can change the Access Modifiers to suit your preference "

	'Restricts access to the BO property from forcing the developer
	'Into using the BO interface.  This allows the framework to
	'Determine when the BO is dirty.
	<System.ComponentModel.BrowsableAttribute(False) _
	, System.ComponentModel.DesignerSerializationVisibilityAttribute _
	(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Overrides Property RequiredFields() As Business.RequiredFieldsCollection
		Get
			Return MyBase.RequiredFields
		End Get
		Set(ByVal Value As Business.RequiredFieldsCollection)
			MyBase.RequiredFields = Value
		End Set
	End Property


	' This controls access to the parent relationship property.  If 
	' the relaionship is 0 to many, Friend is recommended, to avoid 
	' having two access points for the same property.
	<System.ComponentModel.BrowsableAttribute(False) _
	, System.ComponentModel.DesignerSerializationVisibilityAttribute _
	(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Overrides Property ParentRelationship() As MicroFour.StrataFrame.Business.IBusinessParentRelationship
		Get
			Return MyBase.ParentRelationship
		End Get
		Set(ByVal Value As MicroFour.StrataFrame.Business.IBusinessParentRelationship)
			MyBase.ParentRelationship = Value
		End Set
	End Property


#End Region

#Region " Override these to define BO Properties "


	''' <summary>
	''' The column list is kept in the same order as CreateTableSchema, AllFieldsList and the typed
	''' properties, so adding or renaming a column means changing all of them together.
	''' </summary>
	Protected Overrides ReadOnly Property AllFieldNames As String
		Get
			Return "[EMPNO],[ENAME],[JOB],[MGR],[HIREDATE],[SAL],[COMM],[DEPTNO]"
		End Get
	End Property

	''' <summary>
	''' Database and TableSchema return the same string; together with TableName they name the table
	''' that Retrieve also spells out in its query.
	''' </summary>
	Public Overrides ReadOnly Property Database() As String
		Get
			Return "SCOTT"
		End Get
	End Property

	' List fields in their order of significance
	Private Shared _PrimaryKeyFields() As String = New String() {"EMPNO"}

	''' <summary>
	''' Returns the shared array itself, not a copy, so every instance reports the same
	''' single-column key.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFields() As String()
		Get
			Return _PrimaryKeyFields
		End Get
	End Property


	Public Overrides ReadOnly Property TableName() As String
		Get
			Return "EMP"
		End Get
	End Property

	Public Overrides ReadOnly Property TableSchema() As String
		Get
			Return "SCOTT"
		End Get
	End Property

	''' <summary>
	''' The casts in the typed properties and descriptors assume these column types: Decimal for
	''' every numeric column and DateTime for HIREDATE.
	''' </summary>
	Protected Overrides Function CreateTableSchema() As DataColumn()
		Return New DataColumn() { _
		New DataColumn("EMPNO", GetType(Decimal)) _
		, New DataColumn("ENAME", GetType(String)) _
		, New DataColumn("JOB", GetType(String)) _
		, New DataColumn("MGR", GetType(Decimal)) _
		, New DataColumn("HIREDATE", GetType(DateTime)) _
		, New DataColumn("SAL", GetType(Decimal)) _
		, New DataColumn("COMM", GetType(Decimal)) _
		, New DataColumn("DEPTNO", GetType(Decimal)) _
		}
	End Function

#End Region

#Region " Type-safe Broken Rules "

	' Use this to add a broken rule
	Protected Overloads Sub AddBrokenRule(ByVal Field As EmpBOFieldNames, ByVal ErrorMessage As String)
		' The enum overload checks field names at compile time, while the string overload below
		' accepts any name, including one that is not a column.
		MyBase.AddBrokenRule(Field, ErrorMessage)
	End Sub

	Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
		MyBase.AddBrokenRule(FieldName, ErrorMessage)
	End Sub

	' Use this to add a broken rule using the key to locate the text in the resx file
	Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As EmpBOFieldNames, ByVal ErrorMessageKey As String)
		MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)
	End Sub

	''' <summary>
	''' String-keyed counterpart; the name is passed through without being checked against
	''' AllFieldsList.
	''' </summary>
	Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
		MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
	End Sub


#End Region

#Region " Initialize Dictionaries "
	''' <summary>
	''' These Shared collections exist once for the class, are filled only by the shared
	''' constructor, and are returned by reference from the overrides below, so any change made
	''' through a returned reference is seen by every instance.
	''' </summary>
	Private Shared _AllFieldsList As List(Of String)
	Private Shared _FieldDbTypes As Dictionary(Of String, DbType)
	Private Shared _FieldEnums As Business.BusinessLayerFieldEnumDictionary
	Private Shared _FieldLengths As Dictionary(Of String, Integer)
	''' <summary>
	''' Holds integer codes for each column's native type; they are passed on as-is and not
	''' interpreted in this class.
	''' </summary>
	Private Shared _FieldNativeDbTypes As Dictionary(Of String, Integer)
	''' <summary>
	''' This dictionary is created but never filled, so it lists no permission key for any field.
	''' </summary>
	Private Shared _FieldPermissionKeys As Dictionary(Of String, String)


	Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
		Get
			Return _AllFieldsList

		End Get
	End Property

	Public Overrides ReadOnly Property FieldDbTypes() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
		Get
			Return _FieldDbTypes
		End Get
	End Property

	Public Overrides ReadOnly Property FieldEnums() As Business.BusinessLayerFieldEnumDictionary
		Get
			Return _FieldEnums
		End Get
	End Property

	Public Overrides ReadOnly Property FieldLengths() As System.Collections.Generic.Dictionary(Of String, Integer)
		Get
			Return _FieldLengths
		End Get
	End Property

	Public Overrides ReadOnly Property FieldNativeDbTypes() As System.Collections.Generic.Dictionary(Of String, Integer)
		Get
			Return _FieldNativeDbTypes
		End Get
	End Property

	Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
		Get
			Return _FieldPermissionKeys
		End Get
	End Property
#End Region

#Region " Strongly Typed Field Properties and Properties "
	''' <summary>
	''' A DBNull column comes back as Nothing, which for a Decimal is 0, so a null EMPNO and an
	''' EMPNO of 0 read the same. The setter always stores the given Decimal and never stores
	''' DBNull.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("EMPNO")> _
	Public Property EMPNO() As Decimal
		Get
			Dim Value As Object = CurrentRow.Item("EMPNO")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, Decimal)
			End If
		End Get
		Set(ByVal Value As Decimal)
			CurrentRow.Item("EMPNO") = Value
		End Set
	End Property

	''' <summary>
	''' For a String, Nothing is a real null reference, so callers must handle a null ENAME;
	''' FieldLengths lists 10 for this column, but the setter does not check length.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("ENAME")> _
	Public Property ENAME() As String
		Get
			Dim Value As Object = CurrentRow.Item("ENAME")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, String)
			End If
		End Get
		Set(ByVal Value As String)
			CurrentRow.Item("ENAME") = Value
		End Set
	End Property

	''' <summary>
	''' Same null handling as ENAME; FieldLengths lists 9 for this column.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("JOB")> _
	Public Property JOB() As String
		Get
			Dim Value As Object = CurrentRow.Item("JOB")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, String)
			End If
		End Get
		Set(ByVal Value As String)
			CurrentRow.Item("JOB") = Value
		End Set
	End Property

	''' <summary>
	''' A missing MGR reads as 0, the same as an explicit 0.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("MGR")> _
	Public Property MGR() As Decimal
		Get
			Dim Value As Object = CurrentRow.Item("MGR")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, Decimal)
			End If
		End Get
		Set(ByVal Value As Decimal)
			CurrentRow.Item("MGR") = Value
		End Set
	End Property

	''' <summary>
	''' A DBNull HIREDATE reads as Nothing, which for DateTime is DateTime.MinValue, so callers must
	''' test for that value to detect a missing date.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("HIREDATE")> _
	Public Property HIREDATE() As DateTime
		Get
			Dim Value As Object = CurrentRow.Item("HIREDATE")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, DateTime)
			End If
		End Get
		Set(ByVal Value As DateTime)
			CurrentRow.Item("HIREDATE") = Value
		End Set
	End Property

	''' <summary>
	''' A null SAL reads as 0.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("SAL")> _
	Public Property SAL() As Decimal
		Get
			Dim Value As Object = CurrentRow.Item("SAL")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, Decimal)
			End If
		End Get
		Set(ByVal Value As Decimal)
			CurrentRow.Item("SAL") = Value
		End Set
	End Property

	''' <summary>
	''' A null COMM reads as 0, so SAL + COMM for a row with SAL 800 and no COMM gives 800.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("COMM")> _
	Public Property COMM() As Decimal
		Get
			Dim Value As Object = CurrentRow.Item("COMM")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, Decimal)
			End If
		End Get
		Set(ByVal Value As Decimal)
			CurrentRow.Item("COMM") = Value
		End Set
	End Property

	''' <summary>
	''' A null DEPTNO reads as 0, the same as an explicit 0.
	''' </summary>
	<MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor() _
	, System.ComponentModel.Browsable(False) _
	, System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
	, System.ComponentModel.Description("DEPTNO")> _
	Public Property DEPTNO() As Decimal
		Get
			Dim Value As Object = CurrentRow.Item("DEPTNO")
			If Value Is DBNull.Value Then
				Return Nothing
			Else
				Return CType(Value, Decimal)
			End If
		End Get
		Set(ByVal Value As Decimal)
			CurrentRow.Item("DEPTNO") = Value
		End Set
	End Property


#End Region

#Region " Type-safe Field Security Access and Event "

	' This type-safe enumerated list contains all field names in the table
	' plus any CUSTOM_FIELDS defined in the XML.
	Public Enum EmpBOFieldNames
		''' <summary>
		''' Members run from 0 for EMPNO to 8 for CUSTOM_FIELD in declaration order; FieldEnums maps
		''' each one by name, not by number.
		''' </summary>
		EMPNO
		ENAME
		JOB
		MGR
		HIREDATE
		SAL
		COMM
		DEPTNO
		''' <summary>
		''' CUSTOM_FIELD has no column, property or descriptor; FieldEnums is the only map that
		''' lists it, which is why it holds nine entries where the others hold eight.
		''' </summary>
		CUSTOM_FIELD
	End Enum


	''' <summary>
	''' This type must match the generic argument used in CreateNewFieldSecurityEventArgs and in the
	''' CheckFieldSecurity event.
	''' </summary>
	Public Overrides Function GetFieldEnumType() As Type
		Return GetType(EmpBOFieldNames)
	End Function

	''' <summary>
	''' The base layer builds its field-security arguments through this factory, so they arrive as
	''' the typed subclass that OnCheckFieldSecurity casts to.
	''' </summary>
	Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As PermissionInfo) As MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgsBase
		Return New CheckFieldSecurityEventArgs(Of EmpBOFieldNames)(Field, CustomField, PermissionKey, Perm)
	End Function

	''' <summary>
	''' Shadows hides the base event behind a typed signature, so handlers receive EmpBOFieldNames
	''' values directly without casting.
	''' </summary>
	Public Shadows Event CheckFieldSecurity(ByVal sender As Object, ByVal e As CheckFieldSecurityEventArgs(Of EmpBOFieldNames))

	''' <summary>
	''' Does not call the base OnCheckFieldSecurity, so only this typed event is raised here. The
	''' CType cast relies on the factory above; any other argument subtype would throw
	''' InvalidCastException.
	''' </summary>
	Protected Overrides Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
		' With no subscribers, RaiseEvent does nothing.
		RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of EmpBOFieldNames)))
	End Sub

#End Region

#Region " Type-safe PropertyDescriptors "


	''' <summary>
	''' This flag is Shared, so it is tracked once for the whole class rather than per instance.
	''' </summary>
	Private Shared _AreCustomDescriptorsEvaluated As Boolean = False

	''' <summary>
	''' A test-and-set: the first read on any instance returns False and sets the flag, and every
	''' later read returns True. For example, if instance A reads it first and gets False, a later
	''' instance B gets True.
	''' </summary>
	Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
		Get
			Dim WasEvaluated As Boolean = _AreCustomDescriptorsEvaluated
			_AreCustomDescriptorsEvaluated = True
			Return WasEvaluated
		End Get
	End Property

''' <summary>
''' Descriptors are keyed by column name and built once in the shared constructor; every instance
''' returns this same dictionary.
''' </summary>
Private Shared _PropertyDescriptors As Business.PropertyDescriptorDictionary
''' <summary>
''' Every nested descriptor reports this as its ComponentType.
''' </summary>
Private Shared _ComponentType As Type = GetType(EmpBO)

	Protected Overrides ReadOnly Property PropertyDescriptors() As Business.PropertyDescriptorDictionary
		Get
			Return _PropertyDescriptors
		End Get
	End Property

#Region " Define specialized PropertyDescriptors "

	''' <summary>
	''' Routes binding through the typed EMPNO property, so reads get the DBNull-to-0 conversion. In
	''' SetValue, CType turns Nothing into 0, converts a string such as "12" to 12, and throws
	''' InvalidCastException on a non-numeric string.
	''' </summary>
	Private Class Field_EMPNO_Descriptor
		Inherits FieldPropertyDescriptor

		''' <summary>
		''' Must stay equal to the type of the EMPNO property it describes.
		''' </summary>
		Private _PropertyType As Type = GetType(Decimal)

		Public Sub New()
			MyBase.New("EMPNO")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).EMPNO
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).EMPNO = CType(Value, Decimal)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_EMPNO_Descriptor
	''' <summary>
	''' SetValue converts any value to a String with CType, so a bound number is stored as its text
	''' form.
	''' </summary>
	Private Class Field_ENAME_Descriptor
		Inherits FieldPropertyDescriptor

		Private _PropertyType As Type = GetType(String)

		Public Sub New()
			MyBase.New("ENAME")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).ENAME
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).ENAME = CType(Value, String)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_ENAME_Descriptor
	''' <summary>
	''' Same pattern as the ENAME descriptor, reading and writing through the typed JOB property.
	''' </summary>
	Private Class Field_JOB_Descriptor
		Inherits FieldPropertyDescriptor

		Private _PropertyType As Type = GetType(String)

		Public Sub New()
			MyBase.New("JOB")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).JOB
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).JOB = CType(Value, String)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_JOB_Descriptor
	''' <summary>
	''' Binds MGR through its typed property, so a null MGR is shown as 0.
	''' </summary>
	Private Class Field_MGR_Descriptor
		Inherits FieldPropertyDescriptor

		Private _PropertyType As Type = GetType(Decimal)

		Public Sub New()
			MyBase.New("MGR")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).MGR
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).MGR = CType(Value, Decimal)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_MGR_Descriptor
	Private Class Field_HIREDATE_Descriptor
		Inherits FieldPropertyDescriptor

		''' <summary>
		''' Date is the Visual Basic alias for DateTime, so this agrees with the HIREDATE property
		''' and column types.
		''' </summary>
		Private _PropertyType As Type = GetType(Date)

		Public Sub New()
			MyBase.New("HIREDATE")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).HIREDATE
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).HIREDATE = CType(Value, Date)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_HIREDATE_Descriptor
	''' <summary>
	''' Binds SAL through its typed property, with the same Decimal conversion rules as the EMPNO
	''' descriptor.
	''' </summary>
	Private Class Field_SAL_Descriptor
		Inherits FieldPropertyDescriptor

		Private _PropertyType As Type = GetType(Decimal)

		Public Sub New()
			MyBase.New("SAL")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).SAL
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).SAL = CType(Value, Decimal)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_SAL_Descriptor
	''' <summary>
	''' Binds COMM the same way; a null COMM is shown as 0.
	''' </summary>
	Private Class Field_COMM_Descriptor
		Inherits FieldPropertyDescriptor

		Private _PropertyType As Type = GetType(Decimal)

		Public Sub New()
			MyBase.New("COMM")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).COMM
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).COMM = CType(Value, Decimal)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_COMM_Descriptor
	''' <summary>
	''' Binds DEPTNO the same way; it is the last descriptor added in the shared constructor.
	''' </summary>
	Private Class Field_DEPTNO_Descriptor
		Inherits FieldPropertyDescriptor

		Private _PropertyType As Type = GetType(Decimal)

		Public Sub New()
			MyBase.New("DEPTNO")
		End Sub

		Public Overrides Function GetValue(ByVal component As Object) As Object
			Return CType(component, EmpBO).DEPTNO
		End Function

		Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
			CType(component, EmpBO).DEPTNO = CType(Value, Decimal)
		End Sub

		Public Overrides ReadOnly Property PropertyType() As Type
			Get
				Return _PropertyType
			End Get
		End Property

		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property

	End Class 'Field_DEPTNO_Descriptor


	''' <summary>
	''' Runs once, after the Shared field initializers and before any instance or Shared member is
	''' used. It fills each map in turn; if an Add fails, type initialization fails and the class
	''' cannot be used.
	''' </summary>
	Shared Sub New()

		' Initialize PropertyDescriptors
		_PropertyDescriptors = New Business.PropertyDescriptorDictionary(13)

		' Each key must match both a column name and the name the descriptor passes to its base
		' constructor.
		_PropertyDescriptors.Add("EMPNO", New Field_EMPNO_Descriptor)
		_PropertyDescriptors.Add("ENAME", New Field_ENAME_Descriptor)
		_PropertyDescriptors.Add("JOB", New Field_JOB_Descriptor)
		_PropertyDescriptors.Add("MGR", New Field_MGR_Descriptor)
		_PropertyDescriptors.Add("HIREDATE", New Field_HIREDATE_Descriptor)
		_PropertyDescriptors.Add("SAL", New Field_SAL_Descriptor)
		_PropertyDescriptors.Add("COMM", New Field_COMM_Descriptor)
		_PropertyDescriptors.Add("DEPTNO", New Field_DEPTNO_Descriptor)

#Region " AllFields List "
		' The capacity matches the eight columns, and the order matches AllFieldNames.
		_AllFieldsList = New List(Of String)(8)
		_AllFieldsList.Add("EMPNO")
		_AllFieldsList.Add("ENAME")
		_AllFieldsList.Add("JOB")
		_AllFieldsList.Add("MGR")
		_AllFieldsList.Add("HIREDATE")
		_AllFieldsList.Add("SAL")
		_AllFieldsList.Add("COMM")
		_AllFieldsList.Add("DEPTNO")
#End Region

#Region " Data Type Map "
		' Dictionary.Add throws ArgumentException on a duplicate key, which here would abort the
		' shared constructor.
		_FieldDbTypes = New Dictionary(Of String, DbType)(8)

		' Every numeric column maps to VarNumeric, the two text columns map to AnsiString, and
		' HIREDATE maps to DateTime.
		_FieldDbTypes.Add("EMPNO", DbType.VarNumeric)
		_FieldDbTypes.Add("ENAME", DbType.AnsiString)
		_FieldDbTypes.Add("JOB", DbType.AnsiString)
		_FieldDbTypes.Add("MGR", DbType.VarNumeric)
		_FieldDbTypes.Add("HIREDATE", DbType.DateTime)
		_FieldDbTypes.Add("SAL", DbType.VarNumeric)
		_FieldDbTypes.Add("COMM", DbType.VarNumeric)
		_FieldDbTypes.Add("DEPTNO", DbType.VarNumeric)
#End Region

#Region " Field Enum Dictionary "
		' Nine entries, including CUSTOM_FIELD, so the enum can also be looked up from that name.
		_FieldEnums = New Business.BusinessLayerFieldEnumDictionary(9)

		_FieldEnums.Add("EMPNO", EmpBOFieldNames.EMPNO)
		_FieldEnums.Add("ENAME", EmpBOFieldNames.ENAME)
		_FieldEnums.Add("JOB", EmpBOFieldNames.JOB)
		_FieldEnums.Add("MGR", EmpBOFieldNames.MGR)
		_FieldEnums.Add("HIREDATE", EmpBOFieldNames.HIREDATE)
		_FieldEnums.Add("SAL", EmpBOFieldNames.SAL)
		_FieldEnums.Add("COMM", EmpBOFieldNames.COMM)
		_FieldEnums.Add("DEPTNO", EmpBOFieldNames.DEPTNO)
		_FieldEnums.Add("CUSTOM_FIELD", EmpBOFieldNames.CUSTOM_FIELD)
#End Region

#Region " Field Length Dictionary "
		_FieldLengths = New Dictionary(Of String, Integer)(8)

		' Only ENAME (10) and JOB (9) have nonzero lengths; every other column is listed with 0.
		_FieldLengths.Add("EMPNO", 0)
		_FieldLengths.Add("ENAME", 10)
		_FieldLengths.Add("JOB", 9)
		_FieldLengths.Add("MGR", 0)
		_FieldLengths.Add("HIREDATE", 0)
		_FieldLengths.Add("SAL", 0)
		_FieldLengths.Add("COMM", 0)
		_FieldLengths.Add("DEPTNO", 0)
#End Region

#Region " Native Dbtype Map"
		_FieldNativeDbTypes = New Dictionary(Of String, Integer)(8)

		' The numeric columns share one code, the two text columns share another, and HIREDATE has
		' its own.
		_FieldNativeDbTypes.Add("EMPNO", 13)
		_FieldNativeDbTypes.Add("ENAME", 22)
		_FieldNativeDbTypes.Add("JOB", 22)
		_FieldNativeDbTypes.Add("MGR", 13)
		_FieldNativeDbTypes.Add("HIREDATE", 6)
		_FieldNativeDbTypes.Add("SAL", 13)
		_FieldNativeDbTypes.Add("COMM", 13)
		_FieldNativeDbTypes.Add("DEPTNO", 13)
#End Region

#Region " Permission Key Dictionary "
		' Created with a capacity but left empty.
		_FieldPermissionKeys = New Dictionary(Of String, String)(8)

#End Region

	End Sub

#End Region

#End Region

#End Region

#Region " Object Initialization and Clean up "

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		' The order is base construction, then InitializeComponent, then AddHandlers, so the event
		' handlers are attached only once the base object exists.
		MyBase.New()
		InitializeComponent()
		AddHandlers()

	End Sub


	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New(ByVal Container As IContainer)
		MyBase.New()
		' Registers this object with the container so that disposing the container disposes it
		' too. If Container is Nothing, this line throws before any handler is attached.
		Container.Add(Me)
		InitializeComponent()
		AddHandlers()

	End Sub

#End Region

#Region " Serialization "

	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Also calls AddHandlers, so a deserialized instance has the same handlers as one created
		' with New.
		MyBase.New(info, context)
		InitializeComponent()
		AddHandlers()

	End Sub

#End Region

#Region " Add Event Handlers "

	''' <summary>
	''' Each constructor calls this exactly once; calling it again would attach the handlers twice
	''' and run each one twice per event.
	''' </summary>
	Private Sub AddHandlers()

		AddHandler CheckRulesOnCurrentRow, AddressOf EmpBO_CheckRulesOnCurrentRow
		AddHandler SetDefaultValues, AddressOf EmpBO_SetDefaultValues

	End Sub

#End Region

#Region " Custom Code "

	' Example of static Retrieve
	' BO.Retrieve()
	Public Sub Retrieve()

		' The query is fixed and takes no parameters. Because it names the table directly instead
		' of building the name from TableSchema and TableName, renaming the table means editing
		' both places.
		FillDataTable("SELECT * FROM SCOTT.EMP")
	End Sub

#End Region

#Region " Event Handlers "
	''' <summary>
	''' Empty, so no rule is checked and no broken rule is added for the current row here.
	''' </summary>
	Private Sub EmpBO_CheckRulesOnCurrentRow(ByVal e As MicroFour.StrataFrame.Business.CheckRulesEventArgs)

	End Sub

	''' <summary>
	''' Empty, so new rows get no default values from this class.
	''' </summary>
	Private Sub EmpBO_SetDefaultValues()


	End Sub

#End Region


End Class
