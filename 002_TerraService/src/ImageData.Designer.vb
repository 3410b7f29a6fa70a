Partial Class ImageData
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtLatPoint As System.Windows.Forms.TextBox
    Friend WithEvents txtLatNW As System.Windows.Forms.TextBox
    Friend WithEvents txtLonNW As System.Windows.Forms.TextBox
    Friend WithEvents txtLatSE As System.Windows.Forms.TextBox
    Friend WithEvents txtLonSE As System.Windows.Forms.TextBox
    Friend WithEvents txtImageBytes As System.Windows.Forms.TextBox
    Friend WithEvents txtImageBase64 As System.Windows.Forms.TextBox
    Friend WithEvents txtLonPoint As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblLatPoint As System.Windows.Forms.Label
    Friend WithEvents lblLonPoint As System.Windows.Forms.Label
    Friend WithEvents lblLatNW As System.Windows.Forms.Label
    Friend WithEvents lblLonNW As System.Windows.Forms.Label
    Friend WithEvents lblLonSE As System.Windows.Forms.Label
    Friend WithEvents lblLatSE As System.Windows.Forms.Label
    Friend WithEvents lblImageBytes As System.Windows.Forms.Label
    Friend WithEvents lblImageBase64 As System.Windows.Forms.Label
    Friend WithEvents lblRawFormat As System.Windows.Forms.Label
    Friend WithEvents lblPixelFormat As System.Windows.Forms.Label
    Friend WithEvents txtRawFormat As System.Windows.Forms.TextBox
    Friend WithEvents txtPixelFormat As System.Windows.Forms.TextBox
    Friend WithEvents lblTileDistY As System.Windows.Forms.Label
    Friend WithEvents txtTileDistY As System.Windows.Forms.TextBox
    Friend WithEvents txtImageDistX As System.Windows.Forms.TextBox
    Friend WithEvents lblImageDistX As System.Windows.Forms.Label
    Friend WithEvents txtTileDistX As System.Windows.Forms.TextBox
    Friend WithEvents lblTileDistX As System.Windows.Forms.Label
    Friend WithEvents txtImageDistY As System.Windows.Forms.TextBox
    Friend WithEvents lblImageDistY As System.Windows.Forms.Label
    Friend WithEvents txtOffsetY As System.Windows.Forms.TextBox
    Friend WithEvents txtOffsetX As System.Windows.Forms.TextBox
    Friend WithEvents lblOffsetX As System.Windows.Forms.Label
    Friend WithEvents lblTileOffset As System.Windows.Forms.Label
    Friend WithEvents txtTiles As System.Windows.Forms.TextBox
    Friend WithEvents lblTiles As System.Windows.Forms.Label
    Friend WithEvents txtEarliest As System.Windows.Forms.TextBox
    Friend WithEvents txtLatest As System.Windows.Forms.TextBox
    Friend WithEvents txtGetImageTime As System.Windows.Forms.TextBox
    Friend WithEvents lblGetImageTime As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ImageData))
        Me.txtLatPoint = New System.Windows.Forms.TextBox
        Me.txtLonPoint = New System.Windows.Forms.TextBox
        Me.txtLatNW = New System.Windows.Forms.TextBox
        Me.txtLonNW = New System.Windows.Forms.TextBox
        Me.txtLatSE = New System.Windows.Forms.TextBox
        Me.txtLonSE = New System.Windows.Forms.TextBox
        Me.txtImageBytes = New System.Windows.Forms.TextBox
        Me.txtImageBase64 = New System.Windows.Forms.TextBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblLatPoint = New System.Windows.Forms.Label
        Me.lblLonPoint = New System.Windows.Forms.Label
        Me.lblLatNW = New System.Windows.Forms.Label
        Me.lblLonNW = New System.Windows.Forms.Label
        Me.lblLonSE = New System.Windows.Forms.Label
        Me.lblLatSE = New System.Windows.Forms.Label
        Me.lblImageBytes = New System.Windows.Forms.Label
        Me.lblImageBase64 = New System.Windows.Forms.Label
        Me.lblTileDistY = New System.Windows.Forms.Label
        Me.txtTileDistY = New System.Windows.Forms.TextBox
        Me.lblRawFormat = New System.Windows.Forms.Label
        Me.lblPixelFormat = New System.Windows.Forms.Label
        Me.txtRawFormat = New System.Windows.Forms.TextBox
        Me.txtPixelFormat = New System.Windows.Forms.TextBox
        Me.txtImageDistX = New System.Windows.Forms.TextBox
        Me.lblImageDistX = New System.Windows.Forms.Label
        Me.txtTileDistX = New System.Windows.Forms.TextBox
        Me.lblTileDistX = New System.Windows.Forms.Label
        Me.txtImageDistY = New System.Windows.Forms.TextBox
        Me.lblImageDistY = New System.Windows.Forms.Label
        Me.txtOffsetY = New System.Windows.Forms.TextBox
        Me.txtOffsetX = New System.Windows.Forms.TextBox
        Me.lblOffsetX = New System.Windows.Forms.Label
        Me.lblTileOffset = New System.Windows.Forms.Label
        Me.txtTiles = New System.Windows.Forms.TextBox
        Me.lblTiles = New System.Windows.Forms.Label
        Me.txtEarliest = New System.Windows.Forms.TextBox
        Me.txtLatest = New System.Windows.Forms.TextBox
        Me.txtGetImageTime = New System.Windows.Forms.TextBox
        Me.lblGetImageTime = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtLatPoint
        '
        Me.txtLatPoint.Location = New System.Drawing.Point(200, 128)
        Me.txtLatPoint.Name = "txtLatPoint"
        Me.txtLatPoint.ReadOnly = True
        Me.txtLatPoint.Size = New System.Drawing.Size(104, 20)
        Me.txtLatPoint.TabIndex = 1
        Me.txtLatPoint.Text = ""
        '
        'txtLonPoint
        '
        Me.txtLonPoint.Location = New System.Drawing.Point(200, 152)
        Me.txtLonPoint.Name = "txtLonPoint"
        Me.txtLonPoint.ReadOnly = True
        Me.txtLonPoint.Size = New System.Drawing.Size(104, 20)
        Me.txtLonPoint.TabIndex = 2
        Me.txtLonPoint.Text = ""
        '
        'txtLatNW
        '
        Me.txtLatNW.Location = New System.Drawing.Point(200, 176)
        Me.txtLatNW.Name = "txtLatNW"
        Me.txtLatNW.ReadOnly = True
        Me.txtLatNW.Size = New System.Drawing.Size(104, 20)
        Me.txtLatNW.TabIndex = 3
        Me.txtLatNW.Text = ""
        '
        'txtLonNW
        '
        Me.txtLonNW.Location = New System.Drawing.Point(200, 200)
        Me.txtLonNW.Name = "txtLonNW"
        Me.txtLonNW.ReadOnly = True
        Me.txtLonNW.Size = New System.Drawing.Size(104, 20)
        Me.txtLonNW.TabIndex = 4
        Me.txtLonNW.Text = ""
        '
        'txtLatSE
        '
        Me.txtLatSE.Location = New System.Drawing.Point(200, 224)
        Me.txtLatSE.Name = "txtLatSE"
        Me.txtLatSE.ReadOnly = True
        Me.txtLatSE.Size = New System.Drawing.Size(104, 20)
        Me.txtLatSE.TabIndex = 5
        Me.txtLatSE.Text = ""
        '
        'txtLonSE
        '
        Me.txtLonSE.Location = New System.Drawing.Point(200, 248)
        Me.txtLonSE.Name = "txtLonSE"
        Me.txtLonSE.ReadOnly = True
        Me.txtLonSE.Size = New System.Drawing.Size(104, 20)
        Me.txtLonSE.TabIndex = 6
        Me.txtLonSE.Text = ""
        '
        'txtImageBytes
        '
        Me.txtImageBytes.Location = New System.Drawing.Point(200, 368)
        Me.txtImageBytes.Name = "txtImageBytes"
        Me.txtImageBytes.ReadOnly = True
        Me.txtImageBytes.Size = New System.Drawing.Size(72, 20)
        Me.txtImageBytes.TabIndex = 7
        Me.txtImageBytes.Text = ""
        '
        'txtImageBase64
        '
        Me.txtImageBase64.Location = New System.Drawing.Point(200, 392)
        Me.txtImageBase64.Name = "txtImageBase64"
        Me.txtImageBase64.ReadOnly = True
        Me.txtImageBase64.Size = New System.Drawing.Size(72, 20)
        Me.txtImageBase64.TabIndex = 8
        Me.txtImageBase64.Text = ""
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(128, 424)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 24)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "&Close"
        '
        'lblLatPoint
        '
        Me.lblLatPoint.Location = New System.Drawing.Point(40, 128)
        Me.lblLatPoint.Name = "lblLatPoint"
        Me.lblLatPoint.Size = New System.Drawing.Size(152, 17)
        Me.lblLatPoint.TabIndex = 11
        Me.lblLatPoint.Text = "Centerpoint Latitude:"
        Me.lblLatPoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLonPoint
        '
        Me.lblLonPoint.Location = New System.Drawing.Point(40, 152)
        Me.lblLonPoint.Name = "lblLonPoint"
        Me.lblLonPoint.Size = New System.Drawing.Size(152, 17)
        Me.lblLonPoint.TabIndex = 12
        Me.lblLonPoint.Text = "Centerpoint Longitude:"
        Me.lblLonPoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLatNW
        '
        Me.lblLatNW.Location = New System.Drawing.Point(40, 176)
        Me.lblLatNW.Name = "lblLatNW"
        Me.lblLatNW.Size = New System.Drawing.Size(152, 17)
        Me.lblLatNW.TabIndex = 13
        Me.lblLatNW.Text = "NW Corner Tile Latitude:"
        Me.lblLatNW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLonNW
        '
        Me.lblLonNW.Location = New System.Drawing.Point(40, 200)
        Me.lblLonNW.Name = "lblLonNW"
        Me.lblLonNW.Size = New System.Drawing.Size(152, 17)
        Me.lblLonNW.TabIndex = 14
        Me.lblLonNW.Text = "NW Corner Tile Longitude:"
        Me.lblLonNW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLonSE
        '
        Me.lblLonSE.Location = New System.Drawing.Point(40, 248)
        Me.lblLonSE.Name = "lblLonSE"
        Me.lblLonSE.Size = New System.Drawing.Size(152, 17)
        Me.lblLonSE.TabIndex = 16
        Me.lblLonSE.Text = "SE Corner Tile Longitude:"
        Me.lblLonSE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLatSE
        '
        Me.lblLatSE.Location = New System.Drawing.Point(40, 224)
        Me.lblLatSE.Name = "lblLatSE"
        Me.lblLatSE.Size = New System.Drawing.Size(152, 17)
        Me.lblLatSE.TabIndex = 15
        Me.lblLatSE.Text = "SE Corner Tile Latitude:"
        Me.lblLatSE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblImageBytes
        '
        Me.lblImageBytes.Location = New System.Drawing.Point(24, 368)
        Me.lblImageBytes.Name = "lblImageBytes"
        Me.lblImageBytes.Size = New System.Drawing.Size(168, 17)
        Me.lblImageBytes.TabIndex = 17
        Me.lblImageBytes.Text = "JPEG Bitmap Size, bytes:"
        Me.lblImageBytes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblImageBase64
        '
        Me.lblImageBase64.Location = New System.Drawing.Point(24, 392)
        Me.lblImageBase64.Name = "lblImageBase64"
        Me.lblImageBase64.Size = New System.Drawing.Size(168, 17)
        Me.lblImageBase64.TabIndex = 18
        Me.lblImageBase64.Text = "Base64 Encoded Size, bytes:"
        Me.lblImageBase64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTileDistY
        '
        Me.lblTileDistY.Location = New System.Drawing.Point(16, 296)
        Me.lblTileDistY.Name = "lblTileDistY"
        Me.lblTileDistY.Size = New System.Drawing.Size(176, 17)
        Me.lblTileDistY.TabIndex = 21
        Me.lblTileDistY.Text = "North-South (Y) Tile Distance, km:"
        Me.lblTileDistY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTileDistY
        '
        Me.txtTileDistY.Location = New System.Drawing.Point(200, 296)
        Me.txtTileDistY.Name = "txtTileDistY"
        Me.txtTileDistY.ReadOnly = True
        Me.txtTileDistY.Size = New System.Drawing.Size(104, 20)
        Me.txtTileDistY.TabIndex = 19
        Me.txtTileDistY.Text = ""
        '
        'lblRawFormat
        '
        Me.lblRawFormat.Location = New System.Drawing.Point(16, 33)
        Me.lblRawFormat.Name = "lblRawFormat"
        Me.lblRawFormat.Size = New System.Drawing.Size(176, 17)
        Me.lblRawFormat.TabIndex = 26
        Me.lblRawFormat.Text = "Tile Bitmap Raw Format:"
        Me.lblRawFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPixelFormat
        '
        Me.lblPixelFormat.Location = New System.Drawing.Point(40, 9)
        Me.lblPixelFormat.Name = "lblPixelFormat"
        Me.lblPixelFormat.Size = New System.Drawing.Size(152, 17)
        Me.lblPixelFormat.TabIndex = 25
        Me.lblPixelFormat.Text = "Tile Bitmap Pixel Format:"
        Me.lblPixelFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRawFormat
        '
        Me.txtRawFormat.Location = New System.Drawing.Point(200, 32)
        Me.txtRawFormat.Name = "txtRawFormat"
        Me.txtRawFormat.ReadOnly = True
        Me.txtRawFormat.Size = New System.Drawing.Size(35, 20)
        Me.txtRawFormat.TabIndex = 24
        Me.txtRawFormat.Text = ""
        '
        'txtPixelFormat
        '
        Me.txtPixelFormat.Location = New System.Drawing.Point(200, 8)
        Me.txtPixelFormat.Name = "txtPixelFormat"
        Me.txtPixelFormat.ReadOnly = True
        Me.txtPixelFormat.Size = New System.Drawing.Size(104, 20)
        Me.txtPixelFormat.TabIndex = 23
        Me.txtPixelFormat.Text = ""
        '
        'txtImageDistX
        '
        Me.txtImageDistX.Location = New System.Drawing.Point(200, 320)
        Me.txtImageDistX.Name = "txtImageDistX"
        Me.txtImageDistX.ReadOnly = True
        Me.txtImageDistX.Size = New System.Drawing.Size(104, 20)
        Me.txtImageDistX.TabIndex = 32
        Me.txtImageDistX.Text = ""
        '
        'lblImageDistX
        '
        Me.lblImageDistX.Location = New System.Drawing.Point(8, 320)
        Me.lblImageDistX.Name = "lblImageDistX"
        Me.lblImageDistX.Size = New System.Drawing.Size(184, 17)
        Me.lblImageDistX.TabIndex = 34
        Me.lblImageDistX.Text = "West-East (X) Image Distance, km:"
        Me.lblImageDistX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTileDistX
        '
        Me.txtTileDistX.Location = New System.Drawing.Point(200, 272)
        Me.txtTileDistX.Name = "txtTileDistX"
        Me.txtTileDistX.ReadOnly = True
        Me.txtTileDistX.Size = New System.Drawing.Size(104, 20)
        Me.txtTileDistX.TabIndex = 39
        Me.txtTileDistX.Text = ""
        '
        'lblTileDistX
        '
        Me.lblTileDistX.Location = New System.Drawing.Point(25, 272)
        Me.lblTileDistX.Name = "lblTileDistX"
        Me.lblTileDistX.Size = New System.Drawing.Size(168, 17)
        Me.lblTileDistX.TabIndex = 40
        Me.lblTileDistX.Text = "West-East (X) Tile Distance, km:"
        Me.lblTileDistX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtImageDistY
        '
        Me.txtImageDistY.Location = New System.Drawing.Point(200, 344)
        Me.txtImageDistY.Name = "txtImageDistY"
        Me.txtImageDistY.ReadOnly = True
        Me.txtImageDistY.Size = New System.Drawing.Size(104, 20)
        Me.txtImageDistY.TabIndex = 41
        Me.txtImageDistY.Text = ""
        '
        'lblImageDistY
        '
        Me.lblImageDistY.Location = New System.Drawing.Point(0, 344)
        Me.lblImageDistY.Name = "lblImageDistY"
        Me.lblImageDistY.Size = New System.Drawing.Size(192, 17)
        Me.lblImageDistY.TabIndex = 42
        Me.lblImageDistY.Text = "North-South (Y) Image Distance, km:"
        Me.lblImageDistY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOffsetY
        '
        Me.txtOffsetY.Location = New System.Drawing.Point(272, 104)
        Me.txtOffsetY.Name = "txtOffsetY"
        Me.txtOffsetY.ReadOnly = True
        Me.txtOffsetY.Size = New System.Drawing.Size(32, 20)
        Me.txtOffsetY.TabIndex = 46
        Me.txtOffsetY.Text = ""
        '
        'txtOffsetX
        '
        Me.txtOffsetX.Location = New System.Drawing.Point(200, 104)
        Me.txtOffsetX.Name = "txtOffsetX"
        Me.txtOffsetX.ReadOnly = True
        Me.txtOffsetX.Size = New System.Drawing.Size(32, 20)
        Me.txtOffsetX.TabIndex = 43
        Me.txtOffsetX.Text = ""
        '
        'lblOffsetX
        '
        Me.lblOffsetX.Location = New System.Drawing.Point(256, 107)
        Me.lblOffsetX.Name = "lblOffsetX"
        Me.lblOffsetX.Size = New System.Drawing.Size(16, 16)
        Me.lblOffsetX.TabIndex = 45
        Me.lblOffsetX.Text = "Y:"
        '
        'lblTileOffset
        '
        Me.lblTileOffset.Location = New System.Drawing.Point(24, 104)
        Me.lblTileOffset.Name = "lblTileOffset"
        Me.lblTileOffset.Size = New System.Drawing.Size(168, 18)
        Me.lblTileOffset.TabIndex = 44
        Me.lblTileOffset.Text = "NorthWest Tile Offset, pixels X:"
        Me.lblTileOffset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTiles
        '
        Me.txtTiles.Location = New System.Drawing.Point(200, 56)
        Me.txtTiles.Name = "txtTiles"
        Me.txtTiles.ReadOnly = True
        Me.txtTiles.Size = New System.Drawing.Size(32, 20)
        Me.txtTiles.TabIndex = 47
        Me.txtTiles.Text = ""
        '
        'lblTiles
        '
        Me.lblTiles.Location = New System.Drawing.Point(32, 56)
        Me.lblTiles.Name = "lblTiles"
        Me.lblTiles.Size = New System.Drawing.Size(160, 17)
        Me.lblTiles.TabIndex = 48
        Me.lblTiles.Text = "Number of Tiles:"
        Me.lblTiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEarliest
        '
        Me.txtEarliest.Location = New System.Drawing.Point(240, 32)
        Me.txtEarliest.Name = "txtEarliest"
        Me.txtEarliest.ReadOnly = True
        Me.txtEarliest.Size = New System.Drawing.Size(64, 20)
        Me.txtEarliest.TabIndex = 49
        Me.txtEarliest.Text = ""
        Me.txtEarliest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLatest
        '
        Me.txtLatest.Location = New System.Drawing.Point(240, 56)
        Me.txtLatest.Name = "txtLatest"
        Me.txtLatest.ReadOnly = True
        Me.txtLatest.Size = New System.Drawing.Size(64, 20)
        Me.txtLatest.TabIndex = 50
        Me.txtLatest.Text = ""
        Me.txtLatest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGetImageTime
        '
        Me.txtGetImageTime.Location = New System.Drawing.Point(200, 80)
        Me.txtGetImageTime.Name = "txtGetImageTime"
        Me.txtGetImageTime.ReadOnly = True
        Me.txtGetImageTime.Size = New System.Drawing.Size(42, 20)
        Me.txtGetImageTime.TabIndex = 51
        Me.txtGetImageTime.Text = ""
        '
        'lblGetImageTime
        '
        Me.lblGetImageTime.Location = New System.Drawing.Point(24, 80)
        Me.lblGetImageTime.Name = "lblGetImageTime"
        Me.lblGetImageTime.Size = New System.Drawing.Size(168, 17)
        Me.lblGetImageTime.TabIndex = 52
        Me.lblGetImageTime.Text = "Image Acquisition Time, secs.:"
        Me.lblGetImageTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(330, 456)
        Me.Controls.Add(Me.txtGetImageTime)
        Me.Controls.Add(Me.lblGetImageTime)
        Me.Controls.Add(Me.txtLatest)
        Me.Controls.Add(Me.txtEarliest)
        Me.Controls.Add(Me.txtTiles)
        Me.Controls.Add(Me.txtOffsetY)
        Me.Controls.Add(Me.txtOffsetX)
        Me.Controls.Add(Me.txtImageDistY)
        Me.Controls.Add(Me.txtTileDistX)
        Me.Controls.Add(Me.txtImageDistX)
        Me.Controls.Add(Me.txtRawFormat)
        Me.Controls.Add(Me.txtPixelFormat)
        Me.Controls.Add(Me.txtTileDistY)
        Me.Controls.Add(Me.txtImageBase64)
        Me.Controls.Add(Me.txtImageBytes)
        Me.Controls.Add(Me.txtLonSE)
        Me.Controls.Add(Me.txtLatSE)
        Me.Controls.Add(Me.txtLonNW)
        Me.Controls.Add(Me.txtLatNW)
        Me.Controls.Add(Me.txtLonPoint)
        Me.Controls.Add(Me.txtLatPoint)
        Me.Controls.Add(Me.lblTiles)
        Me.Controls.Add(Me.lblOffsetX)
        Me.Controls.Add(Me.lblTileOffset)
        Me.Controls.Add(Me.lblImageDistY)
        Me.Controls.Add(Me.lblTileDistX)
        Me.Controls.Add(Me.lblImageDistX)
        Me.Controls.Add(Me.lblRawFormat)
        Me.Controls.Add(Me.lblPixelFormat)
        Me.Controls.Add(Me.lblTileDistY)
        Me.Controls.Add(Me.lblImageBase64)
        Me.Controls.Add(Me.lblImageBytes)
        Me.Controls.Add(Me.lblLonSE)
        Me.Controls.Add(Me.lblLatSE)
        Me.Controls.Add(Me.lblLonNW)
        Me.Controls.Add(Me.lblLatNW)
        Me.Controls.Add(Me.lblLonPoint)
        Me.Controls.Add(Me.lblLatPoint)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImageData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Data"
        Me.ResumeLayout(False)

    End Sub

End Class
