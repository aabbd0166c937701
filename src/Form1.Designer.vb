<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
    Me.components = New System.ComponentModel.Container()
    Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
    Me.ExitButton = New System.Windows.Forms.Button()
    Me.SaveLogButton = New System.Windows.Forms.Button()
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.DoneLabel = New System.Windows.Forms.Label()
    Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.VersionLabel = New System.Windows.Forms.Label()
    Me.InformationBar = New System.Windows.Forms.TextBox()
    Me.LogsBox = New System.Windows.Forms.GroupBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.SimCheckBox = New System.Windows.Forms.CheckBox()
    Me.DllCheckBox = New System.Windows.Forms.CheckBox()
    Me.LogsBox.SuspendLayout()
    Me.SuspendLayout()
    '
    'ProgressBar1
    '
    Me.ProgressBar1.Location = New System.Drawing.Point(12, 229)
    Me.ProgressBar1.Maximum = 50
    Me.ProgressBar1.Name = "ProgressBar1"
    Me.ProgressBar1.Size = New System.Drawing.Size(500, 74)
    Me.ProgressBar1.TabIndex = 10
    Me.ProgressBar1.Tag = ""
    '
    'ExitButton
    '
    Me.ExitButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.ExitButton.Enabled = False
    Me.ExitButton.Location = New System.Drawing.Point(518, 230)
    Me.ExitButton.Name = "ExitButton"
    Me.ExitButton.Size = New System.Drawing.Size(73, 73)
    Me.ExitButton.TabIndex = 2
    Me.ExitButton.Text = "Exit"
    Me.ExitButton.UseVisualStyleBackColor = True
    '
    'SaveLogButton
    '
    Me.SaveLogButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.SaveLogButton.Location = New System.Drawing.Point(6, 93)
    Me.SaveLogButton.Name = "SaveLogButton"
    Me.SaveLogButton.Size = New System.Drawing.Size(187, 27)
    Me.SaveLogButton.TabIndex = 3
    Me.SaveLogButton.Text = "Save configurator's log"
    Me.SaveLogButton.UseVisualStyleBackColor = True
    Me.SaveLogButton.Visible = False
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.Label1.Location = New System.Drawing.Point(12, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(63, 13)
    Me.Label1.TabIndex = 11
    Me.Label1.Text = "Welcome!"
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(12, 22)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(371, 40)
    Me.Label2.TabIndex = 12
    Me.Label2.Text = "This program will configure your ... airport scenery for ..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'DoneLabel
    '
    Me.DoneLabel.AutoSize = True
    Me.DoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.DoneLabel.Location = New System.Drawing.Point(8, 62)
    Me.DoneLabel.Name = "DoneLabel"
    Me.DoneLabel.Size = New System.Drawing.Size(124, 37)
    Me.DoneLabel.TabIndex = 14
    Me.DoneLabel.Text = "DONE!"
    Me.DoneLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.DoneLabel.Visible = False
    '
    'FolderBrowserDialog1
    '
    Me.FolderBrowserDialog1.Description = "Please choose the simulator root directory!"
    Me.FolderBrowserDialog1.ShowNewFolderButton = False
    '
    'Timer1
    '
    '
    'VersionLabel
    '
    Me.VersionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.VersionLabel.ImageAlign = System.Drawing.ContentAlignment.TopRight
    Me.VersionLabel.Location = New System.Drawing.Point(9, 306)
    Me.VersionLabel.Name = "VersionLabel"
    Me.VersionLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.VersionLabel.Size = New System.Drawing.Size(168, 19)
    Me.VersionLabel.TabIndex = 17
    Me.VersionLabel.Text = "VersionLabel"
    '
    'InformationBar
    '
    Me.InformationBar.BackColor = System.Drawing.SystemColors.InactiveCaption
    Me.InformationBar.Location = New System.Drawing.Point(12, 150)
    Me.InformationBar.Multiline = True
    Me.InformationBar.Name = "InformationBar"
    Me.InformationBar.ReadOnly = True
    Me.InformationBar.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.InformationBar.Size = New System.Drawing.Size(579, 73)
    Me.InformationBar.TabIndex = 1
    '
    'LogsBox
    '
    Me.LogsBox.Controls.Add(Me.Label3)
    Me.LogsBox.Controls.Add(Me.SimCheckBox)
    Me.LogsBox.Controls.Add(Me.DllCheckBox)
    Me.LogsBox.Controls.Add(Me.SaveLogButton)
    Me.LogsBox.Location = New System.Drawing.Point(389, 12)
    Me.LogsBox.Name = "LogsBox"
    Me.LogsBox.Size = New System.Drawing.Size(200, 132)
    Me.LogsBox.TabIndex = 18
    Me.LogsBox.TabStop = False
    Me.LogsBox.Text = "Log options"
    Me.LogsBox.Visible = False
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(7, 68)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(170, 13)
    Me.Label3.TabIndex = 4
    Me.Label3.Text = "You can launch the simulator now!"
    Me.Label3.Visible = False
    '
    'SimCheckBox
    '
    Me.SimCheckBox.AutoSize = True
    Me.SimCheckBox.Location = New System.Drawing.Point(7, 44)
    Me.SimCheckBox.Name = "SimCheckBox"
    Me.SimCheckBox.Size = New System.Drawing.Size(99, 17)
    Me.SimCheckBox.TabIndex = 1
    Me.SimCheckBox.Text = "Simconnect log"
    Me.SimCheckBox.UseVisualStyleBackColor = True
    Me.SimCheckBox.Visible = False
    '
    'DllCheckBox
    '
    Me.DllCheckBox.AutoSize = True
    Me.DllCheckBox.Location = New System.Drawing.Point(7, 20)
    Me.DllCheckBox.Name = "DllCheckBox"
    Me.DllCheckBox.Size = New System.Drawing.Size(126, 17)
    Me.DllCheckBox.TabIndex = 0
    Me.DllCheckBox.Text = "Objectplacer DLL log"
    Me.DllCheckBox.UseVisualStyleBackColor = True
    Me.DllCheckBox.Visible = False
    '
    'Form1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.ExitButton
    Me.ClientSize = New System.Drawing.Size(601, 328)
    Me.Controls.Add(Me.LogsBox)
    Me.Controls.Add(Me.VersionLabel)
    Me.Controls.Add(Me.DoneLabel)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.ExitButton)
    Me.Controls.Add(Me.InformationBar)
    Me.Controls.Add(Me.ProgressBar1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Form1"
    Me.Text = "WelreVik - Scenery Configurator"
    Me.LogsBox.ResumeLayout(False)
    Me.LogsBox.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
  Friend WithEvents ExitButton As System.Windows.Forms.Button
  Friend WithEvents SaveLogButton As System.Windows.Forms.Button
  Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents DoneLabel As System.Windows.Forms.Label
  Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents VersionLabel As System.Windows.Forms.Label
  Friend WithEvents InformationBar As System.Windows.Forms.TextBox
  Friend WithEvents LogsBox As System.Windows.Forms.GroupBox
  Friend WithEvents SimCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents DllCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
