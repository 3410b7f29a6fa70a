Partial Class LandMarks
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstTypes As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnGetLMs As System.Windows.Forms.Button
    Friend WithEvents lstLandmarks As System.Windows.Forms.ListBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnGetLM As System.Windows.Forms.Button
    Friend WithEvents lblTypes As System.Windows.Forms.Label
    Friend WithEvents lblLandmarks As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LandMarks))
      Me.btnCancel = New System.Windows.Forms.Button()
      Me.lstTypes = New System.Windows.Forms.CheckedListBox()
      Me.btnGetLMs = New System.Windows.Forms.Button()
      Me.lstLandmarks = New System.Windows.Forms.ListBox()
      Me.btnGetLM = New System.Windows.Forms.Button()
      Me.lblTypes = New System.Windows.Forms.Label()
      Me.lblLandmarks = New System.Windows.Forms.Label()
      Me.SuspendLayout()
      '
      'btnCancel
      '
      Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.btnCancel.Location = New System.Drawing.Point(184, 280)
      Me.btnCancel.Name = "btnCancel"
      Me.btnCancel.Size = New System.Drawing.Size(72, 24)
      Me.btnCancel.TabIndex = 0
      Me.btnCancel.Text = "&Cancel"
      '
      'lstTypes
      '
      Me.lstTypes.Location = New System.Drawing.Point(16, 24)
      Me.lstTypes.Name = "lstTypes"
      Me.lstTypes.Size = New System.Drawing.Size(152, 229)
      Me.lstTypes.TabIndex = 1
      '
      'btnGetLMs
      '
      Me.btnGetLMs.Enabled = False
      Me.btnGetLMs.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.btnGetLMs.Location = New System.Drawing.Point(16, 280)
      Me.btnGetLMs.Name = "btnGetLMs"
      Me.btnGetLMs.Size = New System.Drawing.Size(152, 24)
      Me.btnGetLMs.TabIndex = 2
      Me.btnGetLMs.Text = "Get &Selected Landmarks"
      '
      'lstLandmarks
      '
      Me.lstLandmarks.Location = New System.Drawing.Point(184, 24)
      Me.lstLandmarks.Name = "lstLandmarks"
      Me.lstLandmarks.Size = New System.Drawing.Size(264, 238)
      Me.lstLandmarks.TabIndex = 3
      '
      'btnGetLM
      '
      Me.btnGetLM.Enabled = False
      Me.btnGetLM.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.btnGetLM.Location = New System.Drawing.Point(272, 280)
      Me.btnGetLM.Name = "btnGetLM"
      Me.btnGetLM.Size = New System.Drawing.Size(176, 24)
      Me.btnGetLM.TabIndex = 4
      Me.btnGetLM.Text = "&Display Selected Landmark"
      '
      'lblTypes
      '
      Me.lblTypes.BackColor = System.Drawing.Color.Transparent
      Me.lblTypes.Location = New System.Drawing.Point(16, 8)
      Me.lblTypes.Name = "lblTypes"
      Me.lblTypes.Size = New System.Drawing.Size(104, 16)
      Me.lblTypes.TabIndex = 5
      Me.lblTypes.Text = "Landmark Types"
      '
      'lblLandmarks
      '
      Me.lblLandmarks.BackColor = System.Drawing.Color.Transparent
      Me.lblLandmarks.Location = New System.Drawing.Point(184, 8)
      Me.lblLandmarks.Name = "lblLandmarks"
      Me.lblLandmarks.Size = New System.Drawing.Size(208, 16)
      Me.lblLandmarks.TabIndex = 6
      Me.lblLandmarks.Text = "Landmarks of Select Type(s)"
      '
      'LandMarks
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.CancelButton = Me.btnCancel
      Me.ClientSize = New System.Drawing.Size(466, 318)
      Me.Controls.Add(Me.lblLandmarks)
      Me.Controls.Add(Me.lblTypes)
      Me.Controls.Add(Me.btnGetLM)
      Me.Controls.Add(Me.lstLandmarks)
      Me.Controls.Add(Me.btnGetLMs)
      Me.Controls.Add(Me.lstTypes)
      Me.Controls.Add(Me.btnCancel)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "LandMarks"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Landmarks in Current Selection"
      Me.ResumeLayout(False)

    End Sub
End Class
