<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.StatusBar = New System.Windows.Forms.TextBox()
    Me.SuspendLayout()
    '
    'StatusBar
    '
    Me.StatusBar.Dock = System.Windows.Forms.DockStyle.Fill
    Me.StatusBar.Location = New System.Drawing.Point(0, 0)
    Me.StatusBar.Multiline = True
    Me.StatusBar.Name = "StatusBar"
    Me.StatusBar.ReadOnly = True
    Me.StatusBar.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.StatusBar.Size = New System.Drawing.Size(484, 328)
    Me.StatusBar.TabIndex = 0
    '
    'Form2
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(484, 328)
    Me.Controls.Add(Me.StatusBar)
    Me.Name = "Form2"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Status"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents StatusBar As System.Windows.Forms.TextBox

End Class
