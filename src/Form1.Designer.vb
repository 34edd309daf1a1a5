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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.Label6 = New System.Windows.Forms.Label
    Me.lblData = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.lblMap = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.btnView = New System.Windows.Forms.Button
    Me.btnData = New System.Windows.Forms.Button
    Me.btnMap = New System.Windows.Forms.Button
    Me.btnQuit = New System.Windows.Forms.Button
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label6)
    Me.GroupBox1.Controls.Add(Me.lblData)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.lblMap)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.btnView)
    Me.GroupBox1.Controls.Add(Me.btnData)
    Me.GroupBox1.Controls.Add(Me.btnMap)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(268, 189)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(6, 165)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(152, 13)
    Me.Label6.TabIndex = 8
    Me.Label6.Text = "Press 'View' to see LOD score."
    '
    'lblData
    '
    Me.lblData.AutoSize = True
    Me.lblData.Location = New System.Drawing.Point(6, 111)
    Me.lblData.Name = "lblData"
    Me.lblData.Size = New System.Drawing.Size(41, 13)
    Me.lblData.TabIndex = 6
    Me.lblData.Text = "Not set"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(6, 80)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(162, 13)
    Me.Label3.TabIndex = 5
    Me.Label3.Text = "Select the Merlin results file (*.txt)"
    '
    'lblMap
    '
    Me.lblMap.AutoSize = True
    Me.lblMap.Location = New System.Drawing.Point(6, 49)
    Me.lblMap.Name = "lblMap"
    Me.lblMap.Size = New System.Drawing.Size(41, 13)
    Me.lblMap.TabIndex = 4
    Me.lblMap.Text = "Not set"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(6, 16)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(161, 13)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "Select the Merlin map file (*.map)"
    '
    'btnView
    '
    Me.btnView.Enabled = False
    Me.btnView.Location = New System.Drawing.Point(187, 160)
    Me.btnView.Name = "btnView"
    Me.btnView.Size = New System.Drawing.Size(75, 23)
    Me.btnView.TabIndex = 2
    Me.btnView.Text = "View"
    Me.btnView.UseVisualStyleBackColor = True
    '
    'btnData
    '
    Me.btnData.Enabled = False
    Me.btnData.Location = New System.Drawing.Point(187, 106)
    Me.btnData.Name = "btnData"
    Me.btnData.Size = New System.Drawing.Size(75, 23)
    Me.btnData.TabIndex = 1
    Me.btnData.Text = "Select"
    Me.btnData.UseVisualStyleBackColor = True
    '
    'btnMap
    '
    Me.btnMap.Location = New System.Drawing.Point(187, 44)
    Me.btnMap.Name = "btnMap"
    Me.btnMap.Size = New System.Drawing.Size(75, 23)
    Me.btnMap.TabIndex = 0
    Me.btnMap.Text = "Select"
    Me.btnMap.UseVisualStyleBackColor = True
    '
    'btnQuit
    '
    Me.btnQuit.Location = New System.Drawing.Point(21, 207)
    Me.btnQuit.Name = "btnQuit"
    Me.btnQuit.Size = New System.Drawing.Size(75, 23)
    Me.btnQuit.TabIndex = 3
    Me.btnQuit.Text = "Quit"
    Me.btnQuit.UseVisualStyleBackColor = True
    '
    'Form1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(292, 241)
    Me.Controls.Add(Me.btnQuit)
    Me.Controls.Add(Me.GroupBox1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "Form1"
    Me.Text = "Merlin Viewer"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub

#Region "Variables"
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents lblData As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents lblMap As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents btnView As System.Windows.Forms.Button
  Friend WithEvents btnData As System.Windows.Forms.Button
  Friend WithEvents btnMap As System.Windows.Forms.Button
  Friend WithEvents btnQuit As System.Windows.Forms.Button
#End Region

End Class
