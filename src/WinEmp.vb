Public Class WinEmp

  ''' <summary>
  ''' Runs when the content panel's Load event fires, before the panel is first shown.
  ''' </summary>
  Private Sub ToolStripContainer1_ContentPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripContainer1.ContentPanel.Load
    EmpBO1.Retrieve()
  End Sub
End Class
