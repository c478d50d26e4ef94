'-----------------------------------------------------------------------------------------------------------------------------------------
'Stand-in for the StrataFrame Windows Forms controls (MicroFour.StrataFrame.UI.Windows.Forms), which can't be had here.
'-----------------------------------------------------------------------------------------------------------------------------------------
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.Security

Namespace Global.MicroFour.StrataFrame.UI.Windows.Forms

	<AttributeUsage(AttributeTargets.Property)> _
	Public Class BusinessFieldDisplayInEditorAttribute
		Inherits Attribute
	End Class

	Public Class StandardForm
		Inherits Form

		Public Property PrimaryBusinessObject As BusinessLayer

		''' <summary>
		''' Mono's ToolStripContentPanel never raises its Load event, so there the form raises it once for the content panel
		''' of each of its tool strip containers.
		''' </summary>
		Protected Overrides Sub OnLoad(ByVal e As EventArgs)
			If Type.GetType("Mono.Runtime") IsNot Nothing Then
				Dim RaiseLoad As MethodInfo = GetType(ToolStripContentPanel).GetMethod("OnLoad", BindingFlags.NonPublic Or BindingFlags.Instance)
				For Each Container As ToolStripContainer In Controls.OfType(Of ToolStripContainer)()
					RaiseLoad.Invoke(Container.ContentPanel, New Object() {EventArgs.Empty})
				Next
			End If
			MyBase.OnLoad(e)
		End Sub

	End Class

	''' <summary>
	''' A band across the top of a form, shaded from blue to white.
	''' </summary>
	Public Class GradientFormHeader
		Inherits Control

		Public Property ParentContainer As ContainerControl
		Public Property PropertyToLocalize As String

		Public Sub New(ByVal Container As IContainer)
			Container.Add(Me)
			SetStyle(ControlStyles.ResizeRedraw, True)
		End Sub

		Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
			Using Brush As New Drawing2D.LinearGradientBrush(ClientRectangle, Color.SteelBlue, Color.White, Drawing2D.LinearGradientMode.Horizontal)
				e.Graphics.FillRectangle(Brush, ClientRectangle)
			End Using
			MyBase.OnPaint(e)
		End Sub

	End Class

	Public Class Label
		Inherits System.Windows.Forms.Label

		Public Property IgnoreManageReadOnlyState As Boolean
		Public Property ParentContainer As ContainerControl

	End Class

	''' <summary>
	''' A text box bound to BindingField of its BusinessObject, through the business object's property descriptors.
	''' </summary>
	Public Class Textbox
		Inherits System.Windows.Forms.TextBox

		Private _BusinessObject As BusinessLayer

		Public Property BindingField As String
		Public Property BindingEditable As Boolean
		Public Property BusinessObjectEvaluated As Boolean

		Public Property BusinessObject As BusinessLayer
			Get
				Return _BusinessObject
			End Get
			Set(ByVal Value As BusinessLayer)
				_BusinessObject = Value
				AddHandler Value.StateChanged, AddressOf ShowField
				ShowField(Value, EventArgs.Empty)
			End Set
		End Property

		''' <summary>
		''' Shows the field of the current row, editable with BindingEditable while the business object edits or adds, as far
		''' as the field security allows.
		''' </summary>
		Private Sub ShowField(ByVal sender As Object, ByVal e As EventArgs)
			Dim Access As PermissionAction = _BusinessObject.GetFieldPermission(BindingField).Action
			Dim Row As DataRow = _BusinessObject.CurrentRow
			If Row Is Nothing OrElse Access = PermissionAction.Deny OrElse Row(BindingField) Is DBNull.Value Then
				Text = ""
			Else
				Text = Convert.ToString(_BusinessObject.GetPropertyDescriptor(BindingField).GetValue(_BusinessObject))
			End If
			[ReadOnly] = Not (BindingEditable AndAlso Access = PermissionAction.Grant AndAlso _BusinessObject.EditingState <> BusinessEditingState.Idle)
			MaxLength = If(_BusinessObject.FieldLengths(BindingField) > 0, _BusinessObject.FieldLengths(BindingField), 32767)
		End Sub

		Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
			MyBase.OnValidating(e)
			WriteField()
		End Sub

		''' <summary>
		''' Writes the text back into the field. Text that the field's type can't take is refused, and the field's value shown again.
		''' </summary>
		Friend Sub WriteField()
			If [ReadOnly] Then Return
			Dim Descriptor As PropertyDescriptor = _BusinessObject.GetPropertyDescriptor(BindingField)
			Try
				Descriptor.SetValue(_BusinessObject, Convert.ChangeType(Text, Descriptor.PropertyType))
			Catch ex As FormatException
				ShowField(Me, EventArgs.Empty)
			Catch ex As OverflowException
				ShowField(Me, EventArgs.Empty)
			End Try
		End Sub

	End Class

	''' <summary>
	''' The tool strip of a maintenance form: it adds, edits, deletes, saves, undoes and moves through the rows of the form's
	''' PrimaryBusinessObject.
	''' </summary>
	Public Class MaintenanceFormToolStrip
		Inherits ToolStrip

		Private _BusinessObject As BusinessLayer
		Private _New, _Edit, _Delete, _Save, _Undo, _First, _Previous, _Next, _Last As ToolStripButton

		Public Property ParentContainer As ContainerControl

		Public Sub New()
			MyBase.New(New ToolStripItem() {})
			_New = AddButton("New", Sub(BO) BO.NewRow())
			_Edit = AddButton("Edit", Sub(BO) BO.Edit())
			_Delete = AddButton("Delete", AddressOf Delete)
			_Save = AddButton("Save", AddressOf Save)
			_Undo = AddButton("Undo", Sub(BO) BO.Undo())
			Items.Add(New ToolStripSeparator())
			_First = AddButton("First", Sub(BO) BO.MoveFirst())
			_Previous = AddButton("Previous", Sub(BO) BO.MovePrevious())
			_Next = AddButton("Next", Sub(BO) BO.MoveNext())
			_Last = AddButton("Last", Sub(BO) BO.MoveLast())
		End Sub

		Private Function AddButton(ByVal Text As String, ByVal Action As Action(Of BusinessLayer)) As ToolStripButton
			Dim Button As New ToolStripButton(Text)
			AddHandler Button.Click, Sub()
										 WriteActiveField()
										 Action(_BusinessObject)
									 End Sub
			Items.Add(Button)
			Return Button
		End Function

		''' <summary>
		''' The text box being typed in keeps the focus as a button is clicked, so its text is written back first.
		''' </summary>
		Private Sub WriteActiveField()
			Dim Active As Control = ParentContainer
			Do While TypeOf Active Is ContainerControl
				Active = CType(Active, ContainerControl).ActiveControl
			Loop
			If TypeOf Active Is Textbox Then CType(Active, Textbox).WriteField()
		End Sub

		Private Sub Delete(ByVal BO As BusinessLayer)
			If MessageBox.Show("Delete the current record?", ParentContainer.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then BO.DeleteCurrentRow()
		End Sub

		Private Sub Save(ByVal BO As BusinessLayer)
			If Not BO.Save() Then MessageBox.Show(String.Join(Environment.NewLine, BO.BrokenRules), "The record was not saved", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Sub

		Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
			MyBase.OnHandleCreated(e)
			If _BusinessObject Is Nothing Then
				_BusinessObject = CType(ParentContainer, StandardForm).PrimaryBusinessObject
				AddHandler _BusinessObject.StateChanged, AddressOf SetButtonStates
			End If
			SetButtonStates(Me, e)
		End Sub

		Private Sub SetButtonStates(ByVal sender As Object, ByVal e As EventArgs)
			Dim Idle As Boolean = _BusinessObject.EditingState = BusinessEditingState.Idle
			Dim Index As Integer = _BusinessObject.CurrentRowIndex
			_New.Enabled = Idle
			_Edit.Enabled = Idle AndAlso Index >= 0
			_Delete.Enabled = _Edit.Enabled
			_Save.Enabled = Not Idle
			_Undo.Enabled = Not Idle
			_First.Enabled = Idle AndAlso Index > 0
			_Previous.Enabled = _First.Enabled
			_Next.Enabled = Idle AndAlso Index < _BusinessObject.Count - 1
			_Last.Enabled = _Next.Enabled
		End Sub

	End Class

End Namespace
