Partial Class TerraService
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    'NOTE: The following procedure is required by the Windows Form Designer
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

    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrintImage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileImageProps As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCitySFO As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCityOAK As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCityLAX As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCitySDX As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCitySEA As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCityMSFT As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCityNYC As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTheme As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThemePhoto As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThemeTopo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThemeGridlines As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThemeDistances As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThemeGetDates As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThemeSaveFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale16 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale32 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale64 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale128 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale256 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPixel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPixel24RGB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPixel16RGB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNav As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNavNorth As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNavEast As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNavSouth As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNavWest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNavOrigin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlaces As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlacesSel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlacesNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLandmarks As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLandmarksShow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTSHome As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTSWebServices As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpOnline As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents dlgFileSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblInit As System.Windows.Forms.Label
    Friend WithEvents dlgFileOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblVert As System.Windows.Forms.Label
    Friend WithEvents lblHoriz As System.Windows.Forms.Label
    Friend WithEvents pbTiledImage As System.Windows.Forms.ProgressBar
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TerraService))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem
        Me.mnuFileSave = New System.Windows.Forms.MenuItem
        Me.mnuFilePrintImage = New System.Windows.Forms.MenuItem
        Me.mnuFileImageProps = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuCity = New System.Windows.Forms.MenuItem
        Me.mnuCitySFO = New System.Windows.Forms.MenuItem
        Me.mnuCityOAK = New System.Windows.Forms.MenuItem
        Me.mnuCityLAX = New System.Windows.Forms.MenuItem
        Me.mnuCitySDX = New System.Windows.Forms.MenuItem
        Me.mnuCitySEA = New System.Windows.Forms.MenuItem
        Me.mnuCityMSFT = New System.Windows.Forms.MenuItem
        Me.mnuCityNYC = New System.Windows.Forms.MenuItem
        Me.mnuTheme = New System.Windows.Forms.MenuItem
        Me.mnuThemePhoto = New System.Windows.Forms.MenuItem
        Me.mnuThemeTopo = New System.Windows.Forms.MenuItem
        Me.mnuThemeGridlines = New System.Windows.Forms.MenuItem
        Me.mnuThemeDistances = New System.Windows.Forms.MenuItem
        Me.mnuThemeGetDates = New System.Windows.Forms.MenuItem
        Me.mnuThemeSaveFiles = New System.Windows.Forms.MenuItem
        Me.mnuScale = New System.Windows.Forms.MenuItem
        Me.mnuScale1 = New System.Windows.Forms.MenuItem
        Me.mnuScale2 = New System.Windows.Forms.MenuItem
        Me.mnuScale4 = New System.Windows.Forms.MenuItem
        Me.mnuScale8 = New System.Windows.Forms.MenuItem
        Me.mnuScale16 = New System.Windows.Forms.MenuItem
        Me.mnuScale32 = New System.Windows.Forms.MenuItem
        Me.mnuScale64 = New System.Windows.Forms.MenuItem
        Me.mnuScale128 = New System.Windows.Forms.MenuItem
        Me.mnuScale256 = New System.Windows.Forms.MenuItem
        Me.mnuPixel = New System.Windows.Forms.MenuItem
        Me.mnuPixel24RGB = New System.Windows.Forms.MenuItem
        Me.mnuPixel16RGB = New System.Windows.Forms.MenuItem
        Me.mnuNav = New System.Windows.Forms.MenuItem
        Me.mnuNavNorth = New System.Windows.Forms.MenuItem
        Me.mnuNavEast = New System.Windows.Forms.MenuItem
        Me.mnuNavSouth = New System.Windows.Forms.MenuItem
        Me.mnuNavWest = New System.Windows.Forms.MenuItem
        Me.mnuNavOrigin = New System.Windows.Forms.MenuItem
        Me.mnuPlaces = New System.Windows.Forms.MenuItem
        Me.mnuPlacesSel = New System.Windows.Forms.MenuItem
        Me.mnuPlacesNew = New System.Windows.Forms.MenuItem
        Me.mnuLandmarks = New System.Windows.Forms.MenuItem
        Me.mnuLandmarksShow = New System.Windows.Forms.MenuItem
        Me.mnuTS = New System.Windows.Forms.MenuItem
        Me.mnuTSHome = New System.Windows.Forms.MenuItem
        Me.mnuTSWebServices = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpOnline = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog
        Me.lblInit = New System.Windows.Forms.Label
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog
        Me.lblVert = New System.Windows.Forms.Label
        Me.lblHoriz = New System.Windows.Forms.Label
        Me.pbTiledImage = New System.Windows.Forms.ProgressBar
        Me.dlgPrint = New System.Windows.Forms.PrintDialog
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuCity, Me.mnuTheme, Me.mnuScale, Me.mnuPixel, Me.mnuNav, Me.mnuPlaces, Me.mnuLandmarks, Me.mnuTS, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFilePrintImage, Me.mnuFileImageProps, Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 0
        Me.mnuFileOpen.Text = "&Open JPEG File ..."
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Enabled = False
        Me.mnuFileSave.Index = 1
        Me.mnuFileSave.Text = "Save Bitmap &As ..."
        '
        'mnuFilePrintImage
        '
        Me.mnuFilePrintImage.Enabled = False
        Me.mnuFilePrintImage.Index = 2
        Me.mnuFilePrintImage.Text = "&Print Image ..."
        '
        'mnuFileImageProps
        '
        Me.mnuFileImageProps.Enabled = False
        Me.mnuFileImageProps.Index = 3
        Me.mnuFileImageProps.Text = "&Image Properties"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 4
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuCity
        '
        Me.mnuCity.Index = 1
        Me.mnuCity.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCitySFO, Me.mnuCityOAK, Me.mnuCityLAX, Me.mnuCitySDX, Me.mnuCitySEA, Me.mnuCityMSFT, Me.mnuCityNYC})
        Me.mnuCity.Text = "&City"
        '
        'mnuCitySFO
        '
        Me.mnuCitySFO.Index = 0
        Me.mnuCitySFO.Text = "&San Francisco"
        '
        'mnuCityOAK
        '
        Me.mnuCityOAK.Index = 1
        Me.mnuCityOAK.Text = "&Oakland"
        '
        'mnuCityLAX
        '
        Me.mnuCityLAX.Index = 2
        Me.mnuCityLAX.Text = "&Los Angeles"
        '
        'mnuCitySDX
        '
        Me.mnuCitySDX.Index = 3
        Me.mnuCitySDX.Text = "&San Diego"
        '
        'mnuCitySEA
        '
        Me.mnuCitySEA.Index = 4
        Me.mnuCitySEA.Text = "Sea&ttle"
        '
        'mnuCityMSFT
        '
        Me.mnuCityMSFT.Index = 5
        Me.mnuCityMSFT.Text = "&Redmond"
        '
        'mnuCityNYC
        '
        Me.mnuCityNYC.Index = 6
        Me.mnuCityNYC.Text = "&New York City"
        '
        'mnuTheme
        '
        Me.mnuTheme.Index = 2
        Me.mnuTheme.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuThemePhoto, Me.mnuThemeTopo, Me.mnuThemeGridlines, Me.mnuThemeDistances, Me.mnuThemeGetDates, Me.mnuThemeSaveFiles})
        Me.mnuTheme.Text = "&Theme"
        '
        'mnuThemePhoto
        '
        Me.mnuThemePhoto.Index = 0
        Me.mnuThemePhoto.Text = "Aerial &Photo"
        '
        'mnuThemeTopo
        '
        Me.mnuThemeTopo.Index = 1
        Me.mnuThemeTopo.Text = "Topo &Map"
        '
        'mnuThemeGridlines
        '
        Me.mnuThemeGridlines.Index = 2
        Me.mnuThemeGridlines.Text = "Draw &Gridlines"
        '
        'mnuThemeDistances
        '
        Me.mnuThemeDistances.Index = 3
        Me.mnuThemeDistances.Text = "&Show Distances"
        '
        'mnuThemeGetDates
        '
        Me.mnuThemeGetDates.Index = 4
        Me.mnuThemeGetDates.Text = "Get Image &Dates"
        '
        'mnuThemeSaveFiles
        '
        Me.mnuThemeSaveFiles.Index = 5
        Me.mnuThemeSaveFiles.Text = "Save Local &Files"
        '
        'mnuScale
        '
        Me.mnuScale.Index = 3
        Me.mnuScale.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuScale1, Me.mnuScale2, Me.mnuScale4, Me.mnuScale8, Me.mnuScale16, Me.mnuScale32, Me.mnuScale64, Me.mnuScale128, Me.mnuScale256})
        Me.mnuScale.Text = "&Scale"
        '
        'mnuScale1
        '
        Me.mnuScale1.Index = 0
        Me.mnuScale1.Text = "&1 m/px"
        '
        'mnuScale2
        '
        Me.mnuScale2.Index = 1
        Me.mnuScale2.Text = "&2 m/px"
        '
        'mnuScale4
        '
        Me.mnuScale4.Index = 2
        Me.mnuScale4.Text = "&4 m/px"
        '
        'mnuScale8
        '
        Me.mnuScale8.Index = 3
        Me.mnuScale8.Text = "&8 m/px"
        '
        'mnuScale16
        '
        Me.mnuScale16.Index = 4
        Me.mnuScale16.Text = "1&6 m/px"
        '
        'mnuScale32
        '
        Me.mnuScale32.Index = 5
        Me.mnuScale32.Text = "&32 m/px"
        '
        'mnuScale64
        '
        Me.mnuScale64.Index = 6
        Me.mnuScale64.Text = "64 &m/px"
        '
        'mnuScale128
        '
        Me.mnuScale128.Index = 7
        Me.mnuScale128.Text = "128 m/&px"
        '
        'mnuScale256
        '
        Me.mnuScale256.Index = 8
        Me.mnuScale256.Text = "256 m/p&x"
        '
        'mnuPixel
        '
        Me.mnuPixel.Index = 4
        Me.mnuPixel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPixel24RGB, Me.mnuPixel16RGB})
        Me.mnuPixel.Text = "&Pixel Format"
        '
        'mnuPixel24RGB
        '
        Me.mnuPixel24RGB.Checked = True
        Me.mnuPixel24RGB.Index = 0
        Me.mnuPixel24RGB.Text = "24 bpp &RGB"
        '
        'mnuPixel16RGB
        '
        Me.mnuPixel16RGB.Index = 1
        Me.mnuPixel16RGB.Text = "16 bpp RG&B (555)"
        '
        'mnuNav
        '
        Me.mnuNav.Enabled = False
        Me.mnuNav.Index = 5
        Me.mnuNav.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNavNorth, Me.mnuNavEast, Me.mnuNavSouth, Me.mnuNavWest, Me.mnuNavOrigin})
        Me.mnuNav.Text = "&Navigate"
        '
        'mnuNavNorth
        '
        Me.mnuNavNorth.Index = 0
        Me.mnuNavNorth.Text = "&North"
        '
        'mnuNavEast
        '
        Me.mnuNavEast.Index = 1
        Me.mnuNavEast.Text = "&East"
        '
        'mnuNavSouth
        '
        Me.mnuNavSouth.Index = 2
        Me.mnuNavSouth.Text = "&South"
        '
        'mnuNavWest
        '
        Me.mnuNavWest.Index = 3
        Me.mnuNavWest.Text = "&West"
        '
        'mnuNavOrigin
        '
        Me.mnuNavOrigin.Index = 4
        Me.mnuNavOrigin.Text = "&To Origin"
        '
        'mnuPlaces
        '
        Me.mnuPlaces.Index = 6
        Me.mnuPlaces.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlacesSel, Me.mnuPlacesNew})
        Me.mnuPlaces.Text = "Places &List"
        '
        'mnuPlacesSel
        '
        Me.mnuPlacesSel.Index = 0
        Me.mnuPlacesSel.Text = "In &Selection"
        '
        'mnuPlacesNew
        '
        Me.mnuPlacesNew.Index = 1
        Me.mnuPlacesNew.Text = "&New Selection"
        '
        'mnuLandmarks
        '
        Me.mnuLandmarks.Enabled = False
        Me.mnuLandmarks.Index = 7
        Me.mnuLandmarks.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLandmarksShow})
        Me.mnuLandmarks.Text = "&Landmarks"
        '
        'mnuLandmarksShow
        '
        Me.mnuLandmarksShow.Index = 0
        Me.mnuLandmarksShow.Text = "&Show List"
        '
        'mnuTS
        '
        Me.mnuTS.Index = 8
        Me.mnuTS.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTSHome, Me.mnuTSWebServices})
        Me.mnuTS.Text = "TerraServer-&USA"
        '
        'mnuTSHome
        '
        Me.mnuTSHome.Index = 0
        Me.mnuTSHome.Text = "&HomePage"
        '
        'mnuTSWebServices
        '
        Me.mnuTSWebServices.Index = 1
        Me.mnuTSWebServices.Text = "&Web Services"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 9
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpOnline, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpOnline
        '
        Me.mnuHelpOnline.Index = 0
        Me.mnuHelpOnline.Text = "Online &Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 1
        Me.mnuHelpAbout.Text = "&About"
        '
        'dlgFileSave
        '
        Me.dlgFileSave.DefaultExt = "jpg"
        Me.dlgFileSave.Filter = "JPEG files (*.jpg)|*.jpg|PNG files (*.png)|*.png|GIF files (*.gif)|*.gif|BMP fil" & _
        "es (*.bmp)|*.bmp"
        Me.dlgFileSave.Title = "Save Current Bitmap File"
        '
        'lblInit
        '
        Me.lblInit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInit.Location = New System.Drawing.Point(184, 136)
        Me.lblInit.Name = "lblInit"
        Me.lblInit.Size = New System.Drawing.Size(280, 56)
        Me.lblInit.TabIndex = 0
        Me.lblInit.Text = "Left-Click to Load Default Image or Make a City Selection from the Menu (Require" & _
        "s an Internet Connection)"
        '
        'dlgFileOpen
        '
        Me.dlgFileOpen.DefaultExt = "jpg"
        Me.dlgFileOpen.Filter = "JPEG files (*.jpg)|*.jpg"
        Me.dlgFileOpen.Title = "Open Saved Image File"
        '
        'lblVert
        '
        Me.lblVert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVert.Location = New System.Drawing.Point(318, 0)
        Me.lblVert.Name = "lblVert"
        Me.lblVert.Size = New System.Drawing.Size(1, 488)
        Me.lblVert.TabIndex = 1
        Me.lblVert.Visible = False
        '
        'lblHoriz
        '
        Me.lblHoriz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHoriz.Location = New System.Drawing.Point(0, 216)
        Me.lblHoriz.Name = "lblHoriz"
        Me.lblHoriz.Size = New System.Drawing.Size(640, 1)
        Me.lblHoriz.TabIndex = 2
        Me.lblHoriz.Visible = False
        '
        'pbTiledImage
        '
        Me.pbTiledImage.Location = New System.Drawing.Point(184, 432)
        Me.pbTiledImage.Name = "pbTiledImage"
        Me.pbTiledImage.Size = New System.Drawing.Size(272, 16)
        Me.pbTiledImage.Step = 1
        Me.pbTiledImage.TabIndex = 4
        Me.pbTiledImage.Visible = False
        '
        'TerraService
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 479)
        Me.Controls.Add(Me.lblVert)
        Me.Controls.Add(Me.pbTiledImage)
        Me.Controls.Add(Me.lblHoriz)
        Me.Controls.Add(Me.lblInit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Name = "TerraService"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Microsoft Research TerraService Web Service Client Demonstration"
        Me.ResumeLayout(False)

    End Sub

End Class
