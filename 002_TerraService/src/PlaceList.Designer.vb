Partial Class PlaceList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPlace As System.Windows.Forms.Label
    Friend WithEvents txtPlace As System.Windows.Forms.TextBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents lstPlaces As System.Windows.Forms.ListBox
    Friend WithEvents btnGetPlace As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPlace = New System.Windows.Forms.Label
        Me.txtPlace = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.lstPlaces = New System.Windows.Forms.ListBox
        Me.btnGetPlace = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPlace
        '
        Me.lblPlace.Location = New System.Drawing.Point(16, 11)
        Me.lblPlace.Name = "lblPlace"
        Me.lblPlace.Size = New System.Drawing.Size(72, 16)
        Me.lblPlace.TabIndex = 0
        Me.lblPlace.Text = "Place Name:"
        '
        'txtPlace
        '
        Me.txtPlace.Location = New System.Drawing.Point(88, 8)
        Me.txtPlace.Name = "txtPlace"
        Me.txtPlace.Size = New System.Drawing.Size(200, 20)
        Me.txtPlace.TabIndex = 1
        Me.txtPlace.Text = ""
        '
        'btnFind
        '
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFind.Location = New System.Drawing.Point(296, 6)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(72, 24)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "&Find"
        '
        'lstPlaces
        '
        Me.lstPlaces.Location = New System.Drawing.Point(16, 40)
        Me.lstPlaces.Name = "lstPlaces"
        Me.lstPlaces.Size = New System.Drawing.Size(352, 225)
        Me.lstPlaces.TabIndex = 3
        '
        'btnGetPlace
        '
        Me.btnGetPlace.Enabled = False
        Me.btnGetPlace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGetPlace.Location = New System.Drawing.Point(16, 280)
        Me.btnGetPlace.Name = "btnGetPlace"
        Me.btnGetPlace.Size = New System.Drawing.Size(176, 24)
        Me.btnGetPlace.TabIndex = 4
        Me.btnGetPlace.Text = "&Display Selected Place"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(296, 280)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'PlaceList
        '
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 318)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnGetPlace)
        Me.Controls.Add(Me.lstPlaces)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.txtPlace)
        Me.Controls.Add(Me.lblPlace)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PlaceList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Places List"
        Me.ResumeLayout(False)

    End Sub

End Class
