<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinEmp
  Inherits MicroFour.StrataFrame.UI.Windows.Forms.StandardForm

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.GradientFormHeader1 = New MicroFour.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
    Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
    Me.Label2 = New MicroFour.StrataFrame.UI.Windows.Forms.Label
    Me.Label1 = New MicroFour.StrataFrame.UI.Windows.Forms.Label
    Me.Textbox2 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Me.EmpBO1 = New WinSCOTT.EmpBO(Me.components)
    Me.Textbox1 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Me.MaintenanceFormToolStrip1 = New MicroFour.StrataFrame.UI.Windows.Forms.MaintenanceFormToolStrip
    Me.ToolStripContainer1.ContentPanel.SuspendLayout()
    Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
    Me.ToolStripContainer1.SuspendLayout()
    Me.SuspendLayout()
    '
    'GradientFormHeader1
    '
    Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
    Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
    Me.GradientFormHeader1.Name = "GradientFormHeader1"
    Me.GradientFormHeader1.ParentContainer = Me
    Me.GradientFormHeader1.PropertyToLocalize = "Title"
    Me.GradientFormHeader1.Size = New System.Drawing.Size(575, 60)
    Me.GradientFormHeader1.TabIndex = 0
    Me.GradientFormHeader1.TabStop = False
    '
    'ToolStripContainer1
    '
    '
    'ToolStripContainer1.ContentPanel
    '
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label2)
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Textbox2)
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Textbox1)
    Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(575, 431)
    Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 60)
    Me.ToolStripContainer1.Name = "ToolStripContainer1"
    Me.ToolStripContainer1.Size = New System.Drawing.Size(575, 456)
    Me.ToolStripContainer1.TabIndex = 1
    Me.ToolStripContainer1.Text = "ToolStripContainer1"
    '
    'ToolStripContainer1.TopToolStripPanel
    '
    Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MaintenanceFormToolStrip1)
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.IgnoreManageReadOnlyState = True
    Me.Label2.Location = New System.Drawing.Point(228, 47)
    Me.Label2.Name = "Label2"
    Me.Label2.ParentContainer = Me
    Me.Label2.Size = New System.Drawing.Size(45, 13)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "ENAME"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.IgnoreManageReadOnlyState = True
    Me.Label1.Location = New System.Drawing.Point(69, 47)
    Me.Label1.Name = "Label1"
    Me.Label1.ParentContainer = Me
    Me.Label1.Size = New System.Drawing.Size(46, 13)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "EMPNO"
    '
    'Textbox2
    '
    Me.Textbox2.BindingEditable = True
    Me.Textbox2.BindingField = "ENAME"
    Me.Textbox2.BusinessObject = Me.EmpBO1
    Me.Textbox2.BusinessObjectEvaluated = True
    Me.Textbox2.Location = New System.Drawing.Point(231, 73)
    Me.Textbox2.Name = "Textbox2"
    Me.Textbox2.Size = New System.Drawing.Size(197, 20)
    Me.Textbox2.TabIndex = 1
    '
    'EmpBO1
    '
    Me.EmpBO1.ParentContainer = Me
    Me.EmpBO1.PrimaryKeyIsAutoIncremented = False
    Me.EmpBO1.SynchronizingObject = Me
    '
    'Textbox1
    '
    Me.Textbox1.BindingEditable = True
    Me.Textbox1.BindingField = "EMPNO"
    Me.Textbox1.BusinessObject = Me.EmpBO1
    Me.Textbox1.BusinessObjectEvaluated = True
    Me.Textbox1.Location = New System.Drawing.Point(72, 73)
    Me.Textbox1.Name = "Textbox1"
    Me.Textbox1.Size = New System.Drawing.Size(100, 20)
    Me.Textbox1.TabIndex = 0
    '
    'MaintenanceFormToolStrip1
    '
    Me.MaintenanceFormToolStrip1.AllowMerge = False
    Me.MaintenanceFormToolStrip1.Dock = System.Windows.Forms.DockStyle.None
    Me.MaintenanceFormToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.MaintenanceFormToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.MaintenanceFormToolStrip1.Name = "MaintenanceFormToolStrip1"
    Me.MaintenanceFormToolStrip1.ParentContainer = Me
    Me.MaintenanceFormToolStrip1.Size = New System.Drawing.Size(575, 25)
    Me.MaintenanceFormToolStrip1.Stretch = True
    Me.MaintenanceFormToolStrip1.TabIndex = 0
    Me.MaintenanceFormToolStrip1.Text = "MaintenanceFormToolStrip1"
    '
    'WinEmp
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(575, 516)
    Me.Controls.Add(Me.ToolStripContainer1)
    Me.Controls.Add(Me.GradientFormHeader1)
    Me.Name = "WinEmp"
    Me.PrimaryBusinessObject = Me.EmpBO1
    Me.Text = "WinEmp"
    Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
    Me.ToolStripContainer1.ContentPanel.PerformLayout()
    Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
    Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
    Me.ToolStripContainer1.ResumeLayout(False)
    Me.ToolStripContainer1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents GradientFormHeader1 As MicroFour.StrataFrame.UI.Windows.Forms.GradientFormHeader
  Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
  Friend WithEvents MaintenanceFormToolStrip1 As MicroFour.StrataFrame.UI.Windows.Forms.MaintenanceFormToolStrip
  Friend WithEvents Label2 As MicroFour.StrataFrame.UI.Windows.Forms.Label
  Friend WithEvents Label1 As MicroFour.StrataFrame.UI.Windows.Forms.Label
  Friend WithEvents Textbox2 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
  Friend WithEvents EmpBO1 As WinSCOTT.EmpBO
  Friend WithEvents Textbox1 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
End Class
