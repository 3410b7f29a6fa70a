' Fetches map tiles for a named place or a latitude/longitude, stitches them into one 640 × 480
' bitmap and shows it in this window with optional tile gridlines and distance arrows. Menu, mouse
' and dialog handlers set the shared state (place names in PublicVars, scale, theme, pixel format,
' navigation point) and then call UpdateDisplay. UpdateDisplay picks between a cached JPEG in the
' startup folder, GetPlacePoint (place name to point) and GetTileImage (point to stitched bitmap).
' GetTileImage also fills PublicVars with corner coordinates, tile count, formats, sizes and
' capture dates, which navigation, painting, printing and the image data dialog read later.
' OnPaint draws only from this stored state, so handlers that change a display option just
' invalidate the form. A navigation point of 0, 0 means centred on the named place, and
' UpdateDisplay writes the disk cache only for such views.
Imports TerraService.TS
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Public Class TerraService
    ''' <summary>
    ''' The bitmap OnPaint draws and that the save, print and clipboard code use. UpdateDisplay
    ''' disposes the old one only after a new fetch returns, and it stays Nothing until the first
    ''' image arrives, which is what the left-click start gesture tests.
    ''' </summary>
    Dim bmpImage As Bitmap
    ''' <summary>
    ''' Relative path checked with File.Exists at load to enable the web menu, and passed as the
    ''' program to Shell by the web and help handlers.
    ''' </summary>
    Dim strIE As String = "\Program Files\Internet Explorer\IExplore.exe"
    ''' <summary>
    ''' Scale passed to GetAreaFromPt; every scale change sets it together with strScale so the
    ''' requested scale and the title text agree.
    ''' </summary>
    Dim tsScale As TS.Scale = 0
    Dim tsTheme As TS.Theme = 0
    ''' <summary>
    ''' Holds the last theme info read in GetPlacePoint; only its description and projection name
    ''' are copied out to PublicVars.
    ''' </summary>
    Dim tiImage As New TS.ThemeInfo
    'Default to 24-bit RGB
    Dim pixFormat As Imaging.PixelFormat = Imaging.PixelFormat.Format24bppRgb
    ''' <summary>
    ''' Overwritten with a bare number at load; the title, the suggested save name and the landmark
    ''' test in GetTileImage (Val(strScale) &lt; 64) all read that number.
    ''' </summary>
    Dim strScale As String = "16 mm/px"
    Dim strUSGS As String = " - Images from USGS"
    ''' <summary>
    ''' Created once at load and reshown modally from the About item.
    ''' </summary>
    Dim frmTSHelp As Form
    ''' <summary>
    ''' Current navigation point. Both at zero means the view is centred on the named place:
    ''' UpdateDisplay then resolves the place by name and is allowed to cache the image on disk.
    ''' </summary>
    Dim dblLatNav As Double = 0
    Dim dblLonNav As Double = 0
    ''' <summary>
    ''' Gridline endpoints filled by GetTileImage: one row per tile edge, column 0 the start point
    ''' and column 1 the end point.
    ''' </summary>
    Dim aptfLinesHor(1, 1) As PointF
    Dim aptfLinesVert(1, 1) As PointF
    ''' <summary>
    ''' True when the topo theme is chosen; it selects the theme in GetAreaFromPt, the cache file,
    ''' the gridline colour and the red distance bars.
    ''' </summary>
    Dim blnIsTopoMap As Boolean
    Dim strFilePath As String = Application.StartupPath
    ''' <summary>
    ''' One cache file per theme in the startup folder; DeleteSavedFiles removes both, and the
    ''' file-open handler copies chosen files to these names.
    ''' </summary>
    Dim strPhotoFile As String = Application.StartupPath & "\TempPhoto.jpg"
    Dim strTopoFile As String = Application.StartupPath & "\TempTopo.jpg"
    ''' <summary>
    ''' True when that theme's cache file belongs to the current view. UpdateDisplay reuses the file
    ''' only with its flag set, and while it is set OnPaint skips gridlines and the right-click
    ''' handler refuses image data.
    ''' </summary>
    Dim blnPhotoFile As Boolean
    Dim blnTopoFile As Boolean
    ''' <summary>
    ''' Identifier strings matched, after upper-casing, against the text of a tile's RawFormat, as a
    ''' second test beside the reference comparison with the ImageFormat properties.
    ''' </summary>
    Dim wiaJPEG As String = "B96B3CAE-0728-11D3-9D7B-0000F81EF32E"
    Dim wiaGIF As String = "B96B3CB0-0728-11D3-9D7B-0000F81EF32E"
    Dim wiaBMP As String = "B96B3CAB-0728-11D3-9D7B-0000F81EF32E"
    Dim wiaPNG As String = "B96B3CAF-0728-11D3-9D7B-0000F81EF32E"
    Dim wiaTIFF As String = "B96B3CB1-0728-11D3-9D7B-0000F81EF32E"
    ''' <summary>
    ''' Set by the print handler before printing so PrintPage can use it for every line it draws.
    ''' </summary>
    Dim fntPrint As Font

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Startup puts the form in its no-image state: image menus off, 16 m/px photo as the default,
    ''' cache files from an earlier run removed. Nothing is fetched until the first left click.
    ''' </summary>
    Private Sub TerraService_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Disable menu commands that require a bitmap
        Me.mnuPlacesSel.Enabled = False
        Me.mnuFileSave.Enabled = False
        Me.mnuTheme.Enabled = False
        Me.mnuScale.Enabled = False
        Me.mnuPixel.Enabled = False
        'Initiate the Help about dialog
        Me.frmTSHelp = New TSHelp
        'The modeless Landmarks form hands its choice over when it hides
        AddHandler PublicVars.frmLandmarks.VisibleChanged, AddressOf TerraService_GotFocus
        'Enable the TerraServer-USA menu if IE 5.x or later is installed
        If System.IO.File.Exists(strIE) Then
            Me.mnuTS.Enabled = True
        Else
            Me.mnuTS.Enabled = False
        End If
        'Initialilze data display dialog to 1:64000 aerial photo
        tsScale = TS.Scale.Scale16m
        ' strScale must match tsScale; both now say 16.
        strScale = "16"
        'Check the 16m/px scale ratio button
        Me.mnuScale16.Checked = True
        Me.mnuThemePhoto.Checked = True
        'Delete saved files from previous compile session
        DeleteSavedFiles()
        'Fix height of form (buggy resize in VB 6/.NET)
        Me.Height = 532
        'Position VB and HB lines at center of window
        Dim lblPoint As System.Drawing.Point
        ' With the height fixed at 532, the horizontal label's Y is 532 \ 2 - 27 = 239; the
        ' vertical label's X is half the form width less 2. Integer division keeps both on whole
        ' pixels.
        Dim frmSize As System.Drawing.Size = Me.Size
        lblPoint.X = frmSize.Width \ 2 - 2
        lblPoint.Y = 0
        Me.lblVert.Location = lblPoint
        lblPoint.X = 0
        lblPoint.Y = frmSize.Height \ 2 - 27
        Me.lblHoriz.Location = lblPoint
    End Sub

    ''' <summary>
    ''' Left click on an empty window is the start gesture and loads San Francisco at 16 m/px. Once
    ''' bmpImage is set the click does nothing; if the fetch fails bmpImage stays Nothing, so
    ''' another click tries again.
    ''' </summary>
    Private Sub TerraService_LeftMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        'Display San Francisco (scale 16 aerial photo or topo map) on left-click if no image
        If e.Button = MouseButtons.Left And bmpImage Is Nothing Then
            tsScale = TS.Scale.Scale16m
            PublicVars.strCity = "San Francisco"
            PublicVars.strState = "CA"
            strScale = "16"
            Me.Text = "TerraServer-USA Web Service - " & PublicVars.strCity & ", " & PublicVars.strState & " (Scale = 16 m/px)" & strUSGS
            Me.lblInit.Visible = False
            ' (0, 0) selects the place branch of UpdateDisplay; with no cache flag set, this goes
            ' to the service.
            UpdateDisplay(0, 0)
            Me.mnuLandmarks.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Forwarded so a click on the start label acts like a click on the form itself.
    ''' </summary>
    Private Sub lblInit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblInit.MouseDown
        TerraService_LeftMouseDown(sender, e)
    End Sub

    ''' <summary>
    ''' Central refresh path used by every handler that changes what is shown. A latitude of exactly
    ''' 0 means centre on PublicVars.strCity/strState; any other latitude is used with the longitude
    ''' as the centre point. It swaps the new bitmap into bmpImage and invalidates for OnPaint. It
    ''' then either caches the image to disk and locks the menus that would change it, or deletes
    ''' the cache and unlocks them.
    ''' </summary>
    Private Sub UpdateDisplay(ByVal dblLatUD As Double, ByVal dblLonUD As Double)
        Application.DoEvents()
        Try
            Me.lblInit.Visible = False
            'Change the cursor
            Me.Cursor = Cursors.WaitCursor
            ' DoEvents lets pending paints run so the hidden label and wait cursor appear before
            ' the blocking web calls.
            Application.DoEvents()
            Dim bmpNewImage As Bitmap
            ' Cache reuse needs all of these: a place view (latitude 0), the save-files item
            ' checked, the theme's flag set, its file present and the matching theme. Image
            ' properties are turned off here, as the right-click handler also refuses image data
            ' for file images.
            If dblLatUD = 0 And blnPhotoFile And Me.mnuThemeSaveFiles.Checked And System.IO.File.Exists(strPhotoFile) And Not blnIsTopoMap Then
                Me.mnuFileImageProps.Enabled = False
                bmpNewImage = GetFileImage(640, 480)
            ElseIf dblLatUD = 0 And Me.mnuThemeSaveFiles.Checked And System.IO.File.Exists(strTopoFile) And blnTopoFile And blnIsTopoMap Then
                Me.mnuFileImageProps.Enabled = False
                bmpNewImage = GetFileImage(640, 480)
            Else
                If dblLatUD = 0 Then
                    'Center image on Place
                    bmpNewImage = GetPlacePoint(640, 480)
                    Me.mnuFileImageProps.Enabled = True
                Else
                    'Center image on navigation point
                    Dim ptCity As New TS.LonLatPt
                    With ptCity
                        .Lat = dblLatUD
                        .Lon = dblLonUD
                    End With
                    Dim TS As New TS.TerraService
                    TS.Timeout = 30000
                    bmpNewImage = GetTileImage(TS, ptCity, 640, 480)
                End If
            End If
            ' The old bitmap is disposed only after the fetch returns, so paints during the fetch
            ' still show the previous image; a failed fetch leaves bmpImage as Nothing.
            If Not bmpImage Is Nothing Then
                bmpImage.Dispose()
            End If
            bmpImage = bmpNewImage
            ' The centre-cross labels show only while gridlines are off.
            Me.lblVert.Visible = Not Me.mnuThemeGridlines.Checked
            Me.lblHoriz.Visible = Not Me.mnuThemeGridlines.Checked
            Application.DoEvents()
            Me.Invalidate()
            ' A failed fetch has shown its error already; nothing is saved and no menu changes.
            If bmpImage Is Nothing Then Return
            'Save bitmap to file if navigating (leaving default) or if user checks save files menu item 
            'but don't save files if getting image dates
            If dblLatNav = 0 And dblLonNav = 0 And Me.mnuThemeSaveFiles.Checked And Not Me.mnuThemeGetDates.Checked Then
                If blnIsTopoMap Then
                    ' Setting the flag after a successful save is what lets the next place view of
                    ' this theme load from disk instead of the service.
                    bmpImage.Save(strTopoFile)
                    blnTopoFile = True
                Else
                    bmpImage.Save(strPhotoFile)
                    blnPhotoFile = True
                End If
                'Disable menu commands that change an unsaved image
                Me.mnuScale.Enabled = False
                Me.mnuPixel.Enabled = False
                Me.mnuPlacesSel.Enabled = False
                Me.mnuFileImageProps.Enabled = False
                Me.mnuThemeDistances.Enabled = False
                Me.mnuThemeGridlines.Enabled = False
            Else
                ' Any other view removes both cache files and clears both flags, so neither stale
                ' file is reused later.
                DeleteSavedFiles()
                'Enable menu commands that change an unsaved image
                Me.mnuScale.Enabled = True
                Me.mnuPixel.Enabled = True
                Me.mnuPlacesSel.Enabled = True
                Me.mnuFileImageProps.Enabled = True
                Me.mnuThemeDistances.Enabled = True
                Me.mnuThemeGridlines.Enabled = True
            End If
            'Enable more main form menu items
            Me.mnuFileSave.Enabled = True
            Me.mnuTheme.Enabled = True
        Catch exc As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(exc.Message & exc.StackTrace, "Error in UpdateDisplay Procedure")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Draws the current theme's cache file at (0, 0) onto a new bitmap of the requested size in
    ''' the current pixel format, so a file image has the same size and format as a fetched one.
    ''' Navigation, landmarks and pixel menus are turned off for a file image. On any error it shows
    ''' a message and returns Nothing.
    ''' </summary>
    Private Function GetFileImage(ByVal intWidth As Integer, ByVal intHeight As Integer) As Bitmap
        'Create display bitmap
        Dim bmpFileImage As New Bitmap(intWidth, intHeight, pixFormat)
        'Create a graphics for the display bitmap
        Dim grpImage As Graphics = Graphics.FromImage(bmpFileImage)
        'Create an untyped object for the file-based bitmap
        Dim bmpLocalImage As Image
        Try

            If blnIsTopoMap Then
                bmpLocalImage = System.Drawing.Image.FromFile(strTopoFile)
            Else
                bmpLocalImage = System.Drawing.Image.FromFile(strPhotoFile)
            End If
            Dim ptRender As New PointF(0, 0)
            grpImage.DrawImage(bmpLocalImage, ptRender)
            ' Disposing releases the lock Image.FromFile keeps on the file, so the cache file can
            ' be deleted or overwritten later.
            bmpLocalImage.Dispose()
            Me.mnuFilePrintImage.Enabled = True
            'Disable menu commands that don't access an image
            Me.mnuNav.Enabled = False
            Me.mnuLandmarks.Enabled = False
            Me.mnuPixel.Enabled = False
            Return bmpFileImage
        Catch exc As Exception
            Dim strErr As String = "Error displaying image from locally saved file."
            MsgBox(strErr & exc.StackTrace, MsgBoxStyle.Exclamation, "Error Displaying Image")
        Finally
            grpImage.Dispose()
            If Not bmpLocalImage Is Nothing Then
                bmpLocalImage.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resolves the current PublicVars city and state, with the country fixed to USA, to a point
    ''' with ConvertPlaceToLonLatPt and passes it to GetTileImage. The photo and topo theme
    ''' descriptions are fetched only while their PublicVars strings are still Nothing, so each is
    ''' requested once per run. Any failure shows a message and returns Nothing.
    ''' </summary>
    Private Function GetPlacePoint(ByVal intWidth As Integer, ByVal intHeight As Integer) As Bitmap
        Try
            Dim TS As New TS.TerraService
            TS.Timeout = 30000
            'Set the file view description and projection system for San Francisco/Bay Area
            'This appears to be a necessary step to suppress runtime exceptions, even though
            'the values are retained in a public variable
            If PublicVars.strDescPhoto Is Nothing Then
                tiImage = TS.GetTheme(Theme.Photo)
                PublicVars.strDescPhoto = tiImage.Description
                PublicVars.strProjPhoto = tiImage.ProjectionName
            End If
            If PublicVars.strDescTopo Is Nothing Then
                tiImage = TS.GetTheme(Theme.Topo)
                PublicVars.strDescTopo = tiImage.Description
                PublicVars.strProjTopo = tiImage.ProjectionName
            End If
            Dim plCity As New TS.Place
            With plCity
                .City = PublicVars.strCity
                .State = PublicVars.strState
                .Country = "USA"
            End With
            Dim ptCity As LonLatPt = TS.ConvertPlaceToLonLatPt(plCity)
            GetPlacePoint = GetTileImage(TS, ptCity, intWidth, intHeight)
        Catch exc As Exception
            MsgBox(exc.Message & exc.StackTrace, MsgBoxStyle.Exclamation, "Get PlacePoint Function Error")
        End Try
    End Function

    ''' <summary>
    ''' Asks the service which tiles cover an intWidth × intHeight area around ptCity at tsScale,
    ''' downloads each tile and draws it onto one bitmap, shifted so that the area's top-left pixel
    ''' lands at (0, 0). Along the way it records in PublicVars the centre, corners, tile count, raw
    ''' and pixel formats, timing, byte sizes and optional capture dates, and it fills the gridline
    ''' arrays. Failures show a message and return Nothing; the progress bar is hidden either way.
    ''' </summary>
    Private Function GetTileImage(ByVal TS As TS.TerraService, ByVal ptCity As LonLatPt, ByVal intWidth As Integer, ByVal intHeight As Integer) As Bitmap
        Try
            pbTiledImage.Value = 0
            pbTiledImage.Visible = True
            Application.DoEvents()
            Dim abbInfo As New AreaBoundingBox
            If blnIsTopoMap Then
                abbInfo = TS.GetAreaFromPt(ptCity, Theme.Topo, tsScale, intWidth, intHeight)
            Else
                abbInfo = TS.GetAreaFromPt(ptCity, Theme.Photo, tsScale, intWidth, intHeight)
            End If
            ' These become the centre for later navigation steps, which add to or subtract from
            ' them.
            PublicVars.dblLatPoint = ptCity.Lat
            PublicVars.dblLonPoint = ptCity.Lon
            ' Pixel offset of the wanted area's top-left corner inside the north-west tile;
            ' subtracting it when drawing cuts off the surplus tile edges.
            PublicVars.intOffsetX = abbInfo.NorthWest.Offset.XOffset
            PublicVars.intOffsetY = abbInfo.NorthWest.Offset.YOffset
            'Create a bitmap for display
            Dim bmpDisplay As New Bitmap(intWidth, intHeight, pixFormat)
            'Create a graphics for the display bitmap
            Dim grpImage As Graphics = Graphics.FromImage(bmpDisplay)
            Dim intTileX, intMaxTileX, intTileY, intMaxTileY As Integer
            Dim intX, intY As Integer
            Dim intTileCountX As Integer = 0
            Dim intTileCountY As Integer = 0
            Dim intCursorX As Integer = 0
            Dim intCursorY As Integer = 0
            ' The loops treat tile X as growing eastward and tile Y as shrinking southward: X runs
            ' from the north-west to the north-east tile, and Y counts down from the north-west to
            ' the south-west tile.
            intTileX = abbInfo.NorthWest.TileMeta.Id.X
            intTileY = abbInfo.NorthWest.TileMeta.Id.Y
            intMaxTileX = abbInfo.NorthEast.TileMeta.Id.X
            intMaxTileY = abbInfo.SouthWest.TileMeta.Id.Y
            'Number of tiles in image for progress bar
            pbTiledImage.Maximum = (intMaxTileX - intTileX + 1) * (intTileY - intMaxTileY + 1)
            ' One row per column or row of tiles: 4 columns give rows 0..3 here, one vertical line
            ' at each tile's left edge.
            ReDim Me.aptfLinesVert(intMaxTileX - intTileX, 1)
            ReDim Me.aptfLinesHor(intTileY - intMaxTileY, 1)
            'Initialize tile counter and acquisition time difference in ticks = ms *10000
            PublicVars.intTiles = 0
            ' Today marks the dates as not yet collected; the date code below and PrintPage both
            ' test for it.
            PublicVars.datEarliestTile = Today
            PublicVars.datLatestTile = Today
            PublicVars.lngGetImageTime = Now.Ticks
            For intX = intTileX To intMaxTileX
                intTileCountY = 0
                For intY = intTileY To intMaxTileY Step -1
                    ' The north-west id supplies the fields other than X and Y for each request.
                    Dim TileID As TS.TileId = abbInfo.NorthWest.TileMeta.Id
                    Dim tmImageDate As TS.TileMeta
                    ' Corner coordinates come from the first and last tile of the loops: the
                    ' north-west corner of the north-west tile and the south-east corner of the
                    ' south-east tile. GetLatNav, GetLonNav and the distance code use them.
                    If intY = intTileY And intX = intTileX Then
                        PublicVars.dblLatNW = abbInfo.NorthWest.TileMeta.NorthWest.Lat
                        PublicVars.dblLonNW = abbInfo.NorthWest.TileMeta.NorthWest.Lon
                    ElseIf intY = intMaxTileY And intX = intMaxTileX Then
                        PublicVars.dblLatSE = abbInfo.SouthEast.TileMeta.SouthEast.Lat
                        PublicVars.dblLonSE = abbInfo.SouthEast.TileMeta.SouthEast.Lon
                    End If
                    TileID.X = intX
                    TileID.Y = intY
                    ' GetTile returns the tile's encoded bytes, which are decoded through a
                    ' MemoryStream.
                    Dim imImage As Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(TS.GetTile(TileID)))
                    'Correct the offset (left/top edge)
                    grpImage.DrawImage(imImage, (intX - intTileX) * imImage.Width - abbInfo.NorthWest.Offset.XOffset, _
                    (intTileY - intY) * imImage.Height - abbInfo.NorthWest.Offset.YOffset, imImage.Width, imImage.Height)
                    'Record Cartesian (display) coordinates for grid display
                    Dim ptfHoriz As PointF
                    ' Horizontal line positions are taken only from the first column and vertical
                    ' ones only from the first row, so each tile edge is recorded once; the lines
                    ' span the form's current width or height.
                    If intTileCountX = 0 Then
                        ptfHoriz.Y = intTileCountY * imImage.Height - abbInfo.NorthWest.Offset.YOffset
                        ptfHoriz.X = 0
                        Me.aptfLinesHor(intTileCountY, 0) = ptfHoriz
                        ptfHoriz.X = Me.Width
                        Me.aptfLinesHor(intTileCountY, 1) = ptfHoriz
                    End If
                    Dim ptfVert As PointF
                    If intTileCountY = 0 Then
                        ptfVert.X = intTileCountX * imImage.Width - abbInfo.NorthWest.Offset.XOffset
                        ptfVert.Y = 0
                        Me.aptfLinesVert(intTileCountX, 0) = ptfVert
                        ptfVert.Y = Me.Height
                        Me.aptfLinesVert(intTileCountX, 1) = ptfVert
                    End If
                    'Set the raw format and pixel format for File menu / File Information display
                    If intTileCountY = 0 And intTileCountX = 0 Then
                        Dim strRawProps As String = imImage.RawFormat.ToString
                        ' Each test passes on either the reference match with the ImageFormat
                        ' property or the identifier text inside RawFormat.ToString; Or evaluates
                        ' both sides.
                        If imImage.RawFormat() Is Imaging.ImageFormat.Jpeg Or InStr(UCase(strRawProps), wiaJPEG) > 0 Then
                            PublicVars.strRawFormat = "JPEG"
                        ElseIf imImage.RawFormat() Is Imaging.ImageFormat.Gif Or InStr(UCase(strRawProps), wiaGIF) > 0 Then
                            PublicVars.strRawFormat = "GIF"
                        ElseIf imImage.RawFormat() Is Imaging.ImageFormat.Png Or InStr(UCase(strRawProps), wiaPNG) > 0 Then
                            PublicVars.strRawFormat = "PNG"
                        ElseIf imImage.RawFormat() Is Imaging.ImageFormat.Tiff Or InStr(UCase(strRawProps), wiaTIFF) > 0 Then
                            PublicVars.strRawFormat = "TIFF"
                        ElseIf imImage.RawFormat() Is Imaging.ImageFormat.Bmp Or InStr(UCase(strRawProps), wiaBMP) > 0 Then
                            PublicVars.strRawFormat = "BMP"
                        Else
                            PublicVars.strRawFormat = "Unknown"
                        End If
                        If imImage.PixelFormat = Imaging.PixelFormat.Format8bppIndexed Then
                            PublicVars.strPixFormat = "8 bpp Indexed"
                        ElseIf imImage.PixelFormat = Imaging.PixelFormat.Format24bppRgb Then
                            PublicVars.strPixFormat = "24 bpp RGB"
                        ElseIf imImage.PixelFormat = Imaging.PixelFormat.Format4bppIndexed Then
                            PublicVars.strPixFormat = "4 bpp Indexed"
                        ElseIf imImage.PixelFormat = Imaging.PixelFormat.Format32bppRgb Then
                            PublicVars.strPixFormat = "32 bpp RGB"
                        ElseIf imImage.PixelFormat = Imaging.PixelFormat.Format16bppRgb555 Then
                            PublicVars.strPixFormat = "16 bpp RGB 555"
                        ElseIf imImage.PixelFormat = Imaging.PixelFormat.Format16bppRgb565 Then
                            PublicVars.strPixFormat = "16 bpp RGB 565"
                        ElseIf imImage.PixelFormat = Imaging.PixelFormat.Format16bppGrayScale Then
                            PublicVars.strPixFormat = "16 bpp Grayscale"
                        Else
                            ' Any pixel format not listed above is shown by its enum name.
                            PublicVars.strPixFormat = imImage.PixelFormat.ToString
                        End If
                    End If
                    'Update the number of tiles returned
                    PublicVars.intTiles += 1
                    ' intTiles stays within the progress bar maximum because both count the same
                    ' tile grid.
                    pbTiledImage.Value = PublicVars.intTiles
                    If intX = intTileX Then
                        intCursorY += imImage.Height
                    End If
                    If intY = intMaxTileY Then
                        intCursorX += imImage.Width
                    End If
                    ' Each tile is disposed as soon as it has been drawn and measured.
                    imImage.Dispose()
                    If Me.mnuThemeGetDates.Checked Then
                        'Get the tile's date
                        tmImageDate = TS.GetTileMetaFromTileId(TileID)
                        If tmImageDate.TileExists Then
                            Dim datTile As Date = tmImageDate.Capture
                            ' The first date found replaces the Today marker at both ends; each
                            ' later date can only widen the range.
                            If PublicVars.datEarliestTile = Today Then
                                PublicVars.datEarliestTile = datTile
                                PublicVars.datLatestTile = datTile
                            Else
                                If datTile < PublicVars.datEarliestTile Then
                                    PublicVars.datEarliestTile = datTile
                                ElseIf datTile > PublicVars.datLatestTile Then
                                    PublicVars.datLatestTile = datTile
                                End If
                            End If
                        End If
                    End If

                    intTileCountY += 1
                Next
                intTileCountX = intTileCountX + 1
            Next
            grpImage.Dispose()

            'Calculate data acquisition time
            PublicVars.lngGetImageTime = Now.Ticks - PublicVars.lngGetImageTime

            ' Re-encodes the finished bitmap in the first tile's raw format only to record its
            ' byte size and Base64 length for the image data dialog. For BMP or Unknown nothing is
            ' written, so both sizes come out as zero. Example: 30,000 bytes give a Base64 length
            ' of 40,000, at 4 characters per 3 bytes.
            Dim memStream As New System.IO.MemoryStream
            Dim bit64encoded As String
            Dim bitBytes() As Byte
            If PublicVars.strRawFormat = "JPEG" Then
                bmpDisplay.Save(memStream, Imaging.ImageFormat.Jpeg)
            ElseIf PublicVars.strRawFormat = "GIF" Then
                bmpDisplay.Save(memStream, Imaging.ImageFormat.Gif)
            ElseIf PublicVars.strRawFormat = "PNG" Then
                bmpDisplay.Save(memStream, Imaging.ImageFormat.Png)
            ElseIf PublicVars.strRawFormat = "TIFF" Then
                bmpDisplay.Save(memStream, Imaging.ImageFormat.Tiff)
            End If
            bitBytes = memStream.ToArray
            PublicVars.intImageBytes = bitBytes.Length
            memStream.Close()

            bit64encoded = Convert.ToBase64String(bitBytes)
            PublicVars.intImageBase64 = Len(bit64encoded)

            'Reset the arrays to release memory
            ReDim bitBytes(0)
            bit64encoded = ""

            'Enable file print command
            Me.mnuFilePrintImage.Enabled = True
            Me.mnuNav.Enabled = True
            ' Landmarks are offered only below 64 m/px: Val("32") is 32, so the item is enabled;
            ' at "64" and above it stays as the scale handler left it.
            If Val(strScale) < 64 Then
                Me.mnuLandmarks.Enabled = True
            End If
            Me.pbTiledImage.Visible = False
            GetTileImage = bmpDisplay
        Catch exc As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(exc.Message & exc.StackTrace, "Error in GetTileImage Function")
        Finally
            Me.pbTiledImage.Visible = False
        End Try
    End Function

    ''' <summary>
    ''' Redraws from stored state only and makes no web calls. The bitmap is drawn at its own size
    ''' from the top-left, then tile gridlines and distance arrows are added as the Theme items
    ''' request. Gridlines are skipped whenever the current theme's image came from a cache file,
    ''' since the line arrays then belong to an earlier fetch.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim intX As Integer
        If Not bmpImage Is Nothing Then
            Try
                e.Graphics.DrawImage(bmpImage, 0, 0, bmpImage.Width, bmpImage.Height)
                Dim pnGridLines As Pen
                ' Red lines on topo maps, white lines on photos.
                If Me.blnIsTopoMap Then
                    pnGridLines = New Pen(Color.Red, 2)
                Else
                    pnGridLines = New Pen(Color.White, 2)
                End If
                If Me.mnuThemeGridlines.Checked And Not ((Me.blnIsTopoMap And Me.blnTopoFile) Or (Not Me.blnIsTopoMap And Me.blnPhotoFile)) Then
                    'Place lines on horizontal and vertical tile edges
                    For intX = 0 To UBound(aptfLinesHor, 1)
                        e.Graphics.DrawLine(pnGridLines, aptfLinesHor(intX, 0), aptfLinesHor(intX, 1))
                    Next
                    For intX = 0 To UBound(aptfLinesVert, 1)
                        e.Graphics.DrawLine(pnGridLines, aptfLinesVert(intX, 0), aptfLinesVert(intX, 1))
                    Next
                End If
                If Me.mnuThemeDistances.Checked Then
                    'Calculate image - final tiles distance in km
                    PublicVars.dblTileDistX = PublicVars.GetDistanceKm(PublicVars.dblLatNW, PublicVars.dblLonNW, PublicVars.dblLatNW, PublicVars.dblLonSE)
                    PublicVars.dblTileDistY = PublicVars.GetDistanceKm(PublicVars.dblLatNW, PublicVars.dblLonNW, PublicVars.dblLatSE, PublicVars.dblLonNW)
                    'Calculate final image distance in km adjusted for actual offsets
                    PublicVars.dblImageDistX = PublicVars.CalculateImageDist(PublicVars.dblTileDistX, "X")
                    PublicVars.dblImageDistY = PublicVars.CalculateImageDist(PublicVars.dblTileDistY, "Y")
                    Dim strDistFormat As String
                    ' Precision drops as distance grows: 123.4 km prints as "123", 12.34 as "12.3"
                    ' and 5.678 as "5.68". The larger of the two spans decides the format for both
                    ' labels.
                    If PublicVars.dblImageDistX >= 100 Or PublicVars.dblImageDistY >= 100 Then
                        strDistFormat = "#,##0"
                    ElseIf PublicVars.dblImageDistX >= 10 Or PublicVars.dblImageDistY >= 10 Then
                        strDistFormat = "#0.0"
                    Else
                        strDistFormat = "#0.00"
                    End If
                    Dim strWestEast As String = Format(PublicVars.dblImageDistX, strDistFormat) & " km"
                    Dim strSouthNorth As String = Format(PublicVars.dblImageDistY, strDistFormat) & " km"
                    Dim pnDistArrowHead As Pen = New Pen(Color.White, 20)
                    If Me.blnIsTopoMap Then
                        pnDistArrowHead.Color = Color.Red
                    End If
                    With e.Graphics
                        'Vertical lines
                        .DrawLine(pnGridLines, 20, 0, 20, 200)
                        .DrawLine(pnGridLines, 20, 280, 20, 480)
                        If Me.blnIsTopoMap Then
                            .DrawLine(pnDistArrowHead, 20, 200, 20, 280)
                        End If
                        ' Short diagonal strokes at each end form the arrow heads.
                        .DrawLine(pnGridLines, 20, 0, 27, 10)
                        .DrawLine(pnGridLines, 20, 0, 13, 10)
                        .DrawLine(pnGridLines, 20, 480, 27, 470)
                        .DrawLine(pnGridLines, 20, 480, 13, 470)
                        'Horizontal lines
                        .DrawLine(pnGridLines, 0, 460, 280, 460)
                        .DrawLine(pnGridLines, 360, 460, 640, 460)
                        If Me.blnIsTopoMap Then
                            .DrawLine(pnDistArrowHead, 280, 460, 360, 460)
                        End If
                        .DrawLine(pnGridLines, 0, 460, 10, 453)
                        .DrawLine(pnGridLines, 0, 460, 10, 467)
                        .DrawLine(pnGridLines, 640, 460, 630, 453)
                        .DrawLine(pnGridLines, 640, 460, 630, 467)
                        Dim fntArial As New Font("Arial", 12, FontStyle.Bold)
                        Dim brSolidWhite As New SolidBrush(System.Drawing.Color.White)
                        Dim sfVert As New StringFormat
                        ' Right-to-left vertical flow turns the north-south label to run down the
                        ' arrow's gap; the flags are cleared before the west-east label so it
                        ' draws horizontally.
                        sfVert.FormatFlags = StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.DirectionVertical
                        .DrawString(strSouthNorth, fntArial, brSolidWhite, 27, 210, sfVert)
                        sfVert.FormatFlags = 0
                        .DrawString(strWestEast, fntArial, brSolidWhite, 290, 450, sfVert)
                        pnDistArrowHead.Dispose()
                        fntArial.Dispose()
                        brSolidWhite.Dispose()
                        sfVert.Dispose()
                    End With
                End If
                pnGridLines.Dispose()
            Catch exc As Exception
                Dim strErr As String = "Error in overridden OnPaint event handler."
                MsgBox(strErr & exc.StackTrace, MsgBoxStyle.Exclamation, "OnPaint Exception")
            End Try
        End If
    End Sub

    Private Sub OldOnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Added 20030622 to prevent display of distorted bitmap image on minimize/restore
        If Not bmpImage Is Nothing Then
            With e.Graphics
                Dim intX As Integer
                Try
                    e.Graphics.DrawImage(bmpImage, 0, 0, bmpImage.Width, bmpImage.Height)
                    If Me.mnuThemeGridlines.Checked And Not ((Me.blnIsTopoMap And Me.blnTopoFile) Or (Not Me.blnIsTopoMap And Me.blnPhotoFile)) Then
                        'Place lines on horizontal and vertical tile edges
                        Dim pnGridLines As Pen
                        If Me.blnIsTopoMap Then
                            pnGridLines = New Pen(Color.Red, 2)
                        Else
                            pnGridLines = New Pen(Color.White, 2)
                        End If
                        For intX = 0 To UBound(aptfLinesHor, 1)
                            e.Graphics.DrawLine(pnGridLines, aptfLinesHor(intX, 0), aptfLinesHor(intX, 1))
                        Next
                        For intX = 0 To UBound(aptfLinesVert, 1)
                            e.Graphics.DrawLine(pnGridLines, aptfLinesVert(intX, 0), aptfLinesVert(intX, 1))
                        Next
                    End If
                Catch exc As Exception
                    Dim strErr As String = "Error in overridden OnPaint event handler."
                    MsgBox(strErr & exc.StackTrace, MsgBoxStyle.Exclamation, "OnPaint Error")
                End Try
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets the title from the current place and strScale, turns printing off until a fetch turns
    ''' it back on, and refreshes at the stored navigation point. Handlers that change the place
    ''' reset that point to zero first, so the new place is looked up by name.
    ''' </summary>
    Private Sub UpdateFromMenu()
        Me.Text = "TerraServer-USA Web Service - " & PublicVars.strCity & ", " & PublicVars.strState & " (Scale = " & strScale & " m/px)" & strUSGS
        Application.DoEvents()
        Me.mnuFilePrintImage.Enabled = False
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    ''' <summary>
    ''' Only shows the dialog; the work happens in its FileOk handler.
    ''' </summary>
    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        Dim dlgOpen As OpenFileDialog = Me.dlgFileOpen
        dlgOpen.InitialDirectory = strFilePath
        dlgOpen.ShowDialog()
    End Sub

    ''' <summary>
    ''' Accepts only names ending in lower-case "jpg", since the test is case-sensitive. A theme
    ''' letter of T or P copies the file over that theme's cache file; choosing a cache file itself
    ''' just sets its flags; any other name keeps the current theme and flags. UpdateDisplay(0, 0)
    ''' then shows the cache file only when the save-files item is checked, and otherwise fetches
    ''' the current place.
    ''' </summary>
    Private Sub dlgFileOpen_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgFileOpen.FileOk
        Try
            Dim dlgOpen As OpenFileDialog = Me.dlgFileOpen
            ' Mid from Len − 2 for 3 characters: for "a.jpg" (length 5) that is characters 3 to 5,
            ' "jpg".
            If Mid(dlgOpen.FileName, Len(dlgOpen.FileName) - 2, 3) = "jpg" Then
                ' Names made by the save dialog end in the theme letter followed by "16" or
                ' "24", so the theme letter is the third character before the last dot. For
                ' example, "SanFranciscoCA16T24.jpg" gives "T".
                If Mid(dlgOpen.FileName, InStrRev(dlgOpen.FileName, ".") - 3, 1) = "T" Then
                    System.IO.File.Copy(dlgOpen.FileName, strFilePath & "\TempTopo.jpg", True)
                    blnTopoFile = True
                    blnIsTopoMap = True
                ElseIf Mid(dlgOpen.FileName, InStrRev(dlgOpen.FileName, ".") - 3, 1) = "P" Then
                    System.IO.File.Copy(dlgOpen.FileName, strFilePath & "\TempPhoto.jpg", True)
                    blnPhotoFile = True
                    blnIsTopoMap = False
                ElseIf dlgOpen.FileName = strFilePath & "\TempPhoto.jpg" Then
                    blnPhotoFile = True
                    blnIsTopoMap = False
                ElseIf dlgOpen.FileName = strFilePath & "\TempTopo.jpg" Then
                    blnTopoFile = True
                    blnIsTopoMap = True
                End If
                If blnIsTopoMap Then
                    Me.Text = "Topo"
                Else
                    Me.Text = "Photo"
                End If
                ' The quoted file name in the title is what the save handler later cuts out for
                ' its suggested name, and the ".jpg" in it makes PrintPage leave out the data
                ' table.
                Me.Text = Me.Text & " Image From '" & System.IO.Path.GetFileName(dlgOpen.FileName) & "' File" & strUSGS
                UpdateDisplay(0, 0)
                Me.mnuTheme.Enabled = False
                Me.mnuScale.Enabled = False
                Me.mnuPixel.Enabled = False
                Me.mnuPlacesSel.Enabled = False
            Else
                MsgBox("You can open only JPEG files.", MsgBoxStyle.Exclamation, "Wrong Bitmap Type")
            End If
        Catch exc As Exception
            MsgBox(exc.Message & exc.StackTrace, MsgBoxStyle.Exclamation, "Error Opening File")
        End Try
    End Sub

    ''' <summary>
    ''' Suggests a file name, then shows the dialog; the saving itself happens in
    ''' dlgFileSave_FileOk. The name is the city without spaces, the state, the scale, T or P, then
    ''' 16 or 24: "SanFrancisco" + "CA" + "16" + "P" + "24" gives "SanFranciscoCA16P24", the pattern
    ''' the open handler parses. With no city set, the name is the quoted file name in the title up
    ''' to its first dot.
    ''' </summary>
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        If Not bmpImage Is Nothing Then
            Dim dlgSave As SaveFileDialog = Me.dlgFileSave
            Dim strTitle As String
            Try
                dlgSave.InitialDirectory = strFilePath
                PublicVars.AbbreviateState()
                If PublicVars.strCity Is Nothing Then
                    strTitle = Me.Text
                    If InStr(strTitle, "'") > 0 Then
                        strTitle = Mid(strTitle, InStr(strTitle, "'") + 1)
                        dlgSave.FileName = Mid(strTitle, 1, InStr(strTitle, ".") - 1)
                    Else
                        dlgSave.FileName = ""
                    End If
                Else
                    dlgSave.FileName = Replace(PublicVars.strCity, " ", "") & PublicVars.strState & strScale
                    If blnIsTopoMap Then
                        dlgSave.FileName = dlgSave.FileName & "T"
                    Else
                        dlgSave.FileName = dlgSave.FileName & "P"
                    End If
                    If Me.mnuPixel16RGB.Checked Then
                        dlgSave.FileName = dlgSave.FileName & "16"
                    Else
                        dlgSave.FileName = dlgSave.FileName & "24"
                    End If
                End If
                dlgSave.ShowDialog()
            Catch exc As Exception
                MsgBox(exc.Message & exc.StackTrace, MsgBoxStyle.Exclamation, "Error in File Name")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The format follows the chosen extension, taken from the last dot and compared
    ''' case-insensitively; any other extension only shows a message and nothing is written.
    ''' </summary>
    Private Sub dlgFileSave_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgFileSave.FileOk
        If Not bmpImage Is Nothing Then
            Dim strTarget As String
            Try
                Dim dlgSave As SaveFileDialog = Me.dlgFileSave
                strTarget = dlgSave.FileName
                strTarget = Mid(strTarget, InStrRev(strTarget, "."))
                If UCase(strTarget) = ".JPG" Then
                    bmpImage.Save(dlgSave.FileName, Imaging.ImageFormat.Jpeg)
                ElseIf UCase(strTarget) = ".PNG" Then
                    bmpImage.Save(dlgSave.FileName, Imaging.ImageFormat.Png)
                ElseIf UCase(strTarget) = ".GIF" Then
                    bmpImage.Save(dlgSave.FileName, Imaging.ImageFormat.Gif)
                ElseIf UCase(strTarget) = ".BMP" Then
                    bmpImage.Save(dlgSave.FileName, Imaging.ImageFormat.Bmp)
                Else
                    MsgBox("Only JPEG, PNG, GIF, or BMP formats are allowed.", MsgBoxStyle.Exclamation, "Bitmat Format Error")
                End If
            Catch exc As Exception
                MsgBox(exc.Message & exc.StackTrace, MsgBoxStyle.Exclamation, "Error Saving File")
            End Try
        End If
    End Sub

    Private Sub mnuFileImageProps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileImageProps.Click
        PublicVars.frmImageData.ShowDialog()
    End Sub

    ''' <summary>
    ''' End stops the program at once, without the normal form closing sequence.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        End
    End Sub

    ''' <summary>
    ''' A new PrintDocument is built for each print: one landscape page with 75 left/right and 50
    ''' top/bottom margins, in hundredths of an inch. PrintPage is attached only after the dialog
    ''' returns OK, and it reads fntPrint and bmpImage from the form.
    ''' </summary>
    Private Sub mnuFilePrintImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrintImage.Click
        Try
            'View file output by choosing Microsoft Office Document Image Writer Driver as the printer
            'Reduce font size by 10% for better printed appearance
            fntPrint = New Font("Arial", 10, FontStyle.Bold)
            Dim pdDoc As New PrintDocument
            Dim psSettings As New PrinterSettings
            Dim pgMargins As New Margins
            With pgMargins
                .Top = 50
                .Bottom = 50
                .Left = 75
                .Right = 75
            End With
            With psSettings
                .Collate = False
                .MaximumPage = 1
                .MinimumPage = 1
            End With
            With pdDoc
                .PrinterSettings = psSettings
                .DefaultPageSettings.Landscape = True
                .DefaultPageSettings.Margins = pgMargins
            End With
            dlgPrint.Document = pdDoc
            If dlgPrint.ShowDialog() = DialogResult.OK Then
                AddHandler pdDoc.PrintPage, AddressOf PrintPage
                pdDoc.Print()
            End If
        Catch exc As Exception
            Dim strPrintError As String = "An error occurred printing the image. "
            MsgBox(strPrintError & exc.StackTrace, MsgBoxStyle.Exclamation, "Printing Error")
        End Try
    End Sub

    ''' <summary>
    ''' Prints the window title, the bitmap at (200, 100) and, for fetched images (title without
    ''' ".jpg"), a table of centre, distances and capture dates starting at (250, 650). Columns
    ''' advance by 200 after label columns and by 100 after value columns, giving x = 250, 450, 550,
    ''' 750; rows sit at y = 650, 680 and 710.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)
        Try
            'hLoc default values assume landscape pageprint layout
            Dim hLoc As Integer = 200
            Dim vLoc As Integer = ev.MarginBounds.Top
            'Determine which document was printed by parsing the title for .jpg
            Dim strLine As String = Me.Text
            'Print the document title first
            ev.Graphics.DrawString(strLine, fntPrint, Brushes.Black, hLoc, vLoc, New StringFormat)
            Dim ptImage As New PointF
            ptImage.X = 200
            ptImage.Y = 100
            ev.Graphics.DrawImage(bmpImage, ptImage)
            If InStr(strLine, ".jpg") = 0 Then
                'Adjust horizontal text offset for portrait page layout
                'All VB.NET documents print in landscape orientation
                hLoc = 250
                vLoc = 650
                'Strings as of April 7, 2003
                Dim intMainString As Integer
                Dim intSubString As Integer
                ' The outer loop picks the column (labels, values, labels, values) and the inner
                ' loop the row; the Select fills strLine for that cell.
                For intMainString = 1 To 4
                    For intSubString = 1 To 3
                        Select Case intMainString
                            Case 1
                                Select Case intSubString
                                    Case 1
                                        strLine = "Centerpoint Latitude:"
                                    Case 2
                                        strLine = "Centerpoint Longitude:"
                                    Case 3
                                        strLine = "Earliest Tile Capture Date:"
                                End Select
                            Case 2
                                Select Case intSubString
                                    Case 1
                                        strLine = Format(PublicVars.dblLatPoint, "#0.000")
                                    Case 2
                                        strLine = Format(PublicVars.dblLonPoint, "#0.000")
                                    Case 3
                                        strLine = PublicVars.datEarliestTile.ToShortDateString
                                End Select
                            Case 3
                                Select Case intSubString
                                    Case 1
                                        strLine = "West-East Distance, km:"
                                    Case 2
                                        strLine = "North-South Distance, km:"
                                    Case 3
                                        strLine = "Latest Tile Capture Date:"
                                End Select
                            Case 4
                                Select Case intSubString
                                    Case 1
                                        ' The distances are recomputed here, so the printed values
                                        ' do not depend on the distances item having been painted.
                                        PublicVars.dblTileDistX = PublicVars.GetDistanceKm(PublicVars.dblLatNW, PublicVars.dblLonNW, PublicVars.dblLatNW, PublicVars.dblLonSE)
                                        strLine = Format(PublicVars.CalculateImageDist(PublicVars.dblTileDistX, "X"), "#0.000")
                                    Case 2
                                        PublicVars.dblTileDistY = PublicVars.GetDistanceKm(PublicVars.dblLatNW, PublicVars.dblLonNW, PublicVars.dblLatSE, PublicVars.dblLonNW)
                                        strLine = Format(PublicVars.CalculateImageDist(PublicVars.dblTileDistY, "Y"), "#0.000")
                                    Case 3
                                        strLine = PublicVars.datLatestTile.ToShortDateString
                                End Select
                        End Select
                        If intSubString = 1 Then
                            ev.Graphics.DrawString(strLine, fntPrint, Brushes.Black, hLoc, vLoc, New StringFormat)
                        ElseIf intSubString = 2 Then
                            ev.Graphics.DrawString(strLine, fntPrint, Brushes.Black, hLoc, vLoc + 30, New StringFormat)
                            'skip if image tile information was not obtained from GetTileMeta
                            If PublicVars.datEarliestTile = Today Or Not Me.mnuThemeGetDates.Checked Then
                                Exit For
                            End If
                        Else
                            ev.Graphics.DrawString(strLine, fntPrint, Brushes.Black, hLoc, vLoc + 60, New StringFormat)
                        End If
                    Next
                    'Adjust offset for each column in image information
                    If intMainString = 1 Or intMainString = 3 Then
                        hLoc += 200
                    Else
                        hLoc += 100
                    End If

                Next
            End If
            'Indicate no more pages
            ev.HasMorePages = False
        Catch exc As Exception
            Dim strPrintError2 As String = "An error occurred in the PrintPage event handler. "
            MsgBox(strPrintError2 & exc.StackTrace, MsgBoxStyle.Exclamation, "Printing Error")
        End Try
    End Sub

    ''' <summary>
    ''' Each place item follows the same order: re-enable the topo theme, set the place, discard
    ''' cache files, reset navigation to zero so UpdateDisplay looks the place up by name, then
    ''' refresh.
    ''' </summary>
    Private Sub mnuCitySFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCitySFO.Click
        Me.mnuThemeTopo.Enabled = True
        PublicVars.strCity = "San Francisco"
        PublicVars.strState = "CA"
        DeleteSavedFiles()
        dblLatNav = 0
        dblLonNav = 0
        UpdateFromMenu()
    End Sub

    Private Sub mnuCityOAK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCityOAK.Click
        Me.mnuThemeTopo.Enabled = True
        PublicVars.strCity = "Oakland"
        PublicVars.strState = "CA"
        DeleteSavedFiles()
        dblLatNav = 0
        dblLonNav = 0
        UpdateFromMenu()
    End Sub

    Private Sub mnuCityLAX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCityLAX.Click
        Me.mnuThemeTopo.Enabled = True
        PublicVars.strCity = "Los Angeles City Hall"
        PublicVars.strState = "CA"
        DeleteSavedFiles()
        dblLatNav = 0
        dblLonNav = 0
        UpdateFromMenu()
        ' The lookup uses the longer landmark name; the title is shortened afterwards because
        ' UpdateFromMenu writes it from strCity.
        Me.Text = Replace(Me.Text, PublicVars.strCity, "Los Angeles")
    End Sub

    Private Sub mnuCitySDX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCitySDX.Click
        Me.mnuThemeTopo.Enabled = True
        PublicVars.strCity = "San Diego Convention Center"
        PublicVars.strState = "CA"
        DeleteSavedFiles()
        dblLatNav = 0
        dblLonNav = 0
        UpdateFromMenu()
        Me.Text = Replace(Me.Text, PublicVars.strCity, "San Diego")
    End Sub

    Private Sub mnuCitySEA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCitySEA.Click
        Me.mnuThemeTopo.Enabled = True
        PublicVars.strCity = "Seattle"
        PublicVars.strState = "WA"
        DeleteSavedFiles()
        dblLatNav = 0
        dblLonNav = 0
        UpdateFromMenu()
    End Sub

    Private Sub mnuCityMSFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCityMSFT.Click
        Me.mnuThemeTopo.Enabled = True
        PublicVars.strCity = "Redmond"
        PublicVars.strState = "WA"
        DeleteSavedFiles()
        dblLatNav = 0
        dblLonNav = 0
        UpdateFromMenu()
    End Sub

    Private Sub mnuCityNYC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCityNYC.Click
        Me.mnuThemeTopo.Enabled = True
        PublicVars.strCity = "New York"
        PublicVars.strState = "NY"
        DeleteSavedFiles()
        dblLatNav = 0
        dblLonNav = 0
        UpdateFromMenu()
    End Sub

    ''' <summary>
    ''' Switching theme re-checks whether that theme's cache file exists, so an earlier cached place
    ''' image of this theme can be shown again without a fetch. The 1 m/px item is available only
    ''' for photos.
    ''' </summary>
    Private Sub mnuThemePhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThemePhoto.Click
        blnIsTopoMap = False
        Me.mnuScale1.Enabled = True
        If System.IO.File.Exists(strPhotoFile) Then
            blnPhotoFile = True
        Else
            blnPhotoFile = False
        End If
        'Check the photo menu item and uncheck the topo map menu item
        Me.mnuThemePhoto.Checked = True
        Me.mnuThemeTopo.Checked = False
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    Private Sub mnuThemeTopo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThemeTopo.Click
        blnIsTopoMap = True
        Me.mnuScale1.Enabled = False
        ' The topo cache is reused only while gridlines are off; with gridlines on, the view is
        ' fetched again, which refills the line arrays.
        If System.IO.File.Exists(strTopoFile) And Not Me.mnuThemeGridlines.Checked Then
            blnTopoFile = True
        Else
            blnTopoFile = False
        End If
        'Check the topo map menu item and uncheck the photo menu item
        Me.mnuThemePhoto.Checked = False
        Me.mnuThemeTopo.Checked = True
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    ''' <summary>
    ''' Turning gridlines on clears both cache flags, so OnPaint treats the image as fetched and the
    ''' next refresh goes to the service, which refills the line arrays. Only a repaint follows
    ''' here; no fetch is started.
    ''' </summary>
    Private Sub mnuThemeGridlines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThemeGridlines.Click
        With Me.mnuThemeGridlines
            If .Checked Then
                .Checked = False
                Me.lblVert.Visible = True
                Me.lblHoriz.Visible = True
            Else
                .Checked = True
                blnPhotoFile = False
                blnTopoFile = False
                Me.lblVert.Visible = False
                Me.lblHoriz.Visible = False
            End If
            Me.Invalidate()
        End With
    End Sub

    ''' <summary>
    ''' Turning dates on asks first, then clears the cache and refetches so GetTileImage collects
    ''' dates; answering No leaves the item off. Turning it off only unchecks the item, and the
    ''' dates already in PublicVars stay.
    ''' </summary>
    Private Sub mnuThemeGetDates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThemeGetDates.Click
        With Me.mnuThemeGetDates
            Dim strMsgBoxText As String
            If .Checked Then
                .Checked = False
            Else
                strMsgBoxText = "Obtaining earliest and latest tile dates increases image acquisition time by about 50%. Do you want to display these dates in the Image Data dialog?" & vbCrLf & vbCrLf
                strMsgBoxText = strMsgBoxText & "You must re-acquire every image to obtain tile dates."
                If MsgBox(strMsgBoxText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Get Image Dates Requested") = MsgBoxResult.Yes Then
                    .Checked = True
                    blnPhotoFile = False
                    blnTopoFile = False
                    DeleteSavedFiles()
                    UpdateDisplay(dblLatNav, dblLonNav)
                End If
                Me.Invalidate()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Every scale item sets strScale and tsScale together, clears all scale checks, checks itself,
    ''' discards cache files and refreshes at the current navigation point. 1 m/px disables the topo
    ''' theme; 64 m/px and above disable landmarks.
    ''' </summary>
    Private Sub mnuScale1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale1.Click
        '1m scale not available for topo maps
        Me.mnuThemeTopo.Enabled = False
        'Images < 2 m/px centered on a place are typically landmark images
        Me.mnuLandmarks.Enabled = True
        strScale = "1"
        tsScale = TS.Scale.Scale1m
        ClearScaleCheck()
        Me.mnuScale1.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale2.Click
        Me.mnuThemeTopo.Enabled = True
        Me.mnuLandmarks.Enabled = True
        strScale = "2"
        tsScale = TS.Scale.Scale2m
        ClearScaleCheck()
        Me.mnuScale2.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale4.Click
        Me.mnuThemeTopo.Enabled = True
        Me.mnuLandmarks.Enabled = True
        strScale = "4"
        tsScale = TS.Scale.Scale4m
        ClearScaleCheck()
        Me.mnuScale4.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale8.Click
        Me.mnuThemeTopo.Enabled = True
        Me.mnuLandmarks.Enabled = True
        strScale = "8"
        tsScale = TS.Scale.Scale8m
        ClearScaleCheck()
        Me.mnuScale8.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale16.Click
        Me.mnuThemeTopo.Enabled = True
        Me.mnuLandmarks.Enabled = True
        strScale = "16"
        tsScale = TS.Scale.Scale16m
        ClearScaleCheck()
        Me.mnuScale16.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale32.Click
        Me.mnuThemeTopo.Enabled = True
        Me.mnuLandmarks.Enabled = True
        strScale = "32"
        tsScale = TS.Scale.Scale32m
        ClearScaleCheck()
        Me.mnuScale32.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale64.Click
        Me.mnuThemeTopo.Enabled = True
        'Disable the Landmarks submenu as aerial photos or topo maps generally have no landmarks
        Me.mnuLandmarks.Enabled = False
        strScale = "64"
        tsScale = TS.Scale.Scale64m
        ClearScaleCheck()
        Me.mnuScale64.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale128_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale128.Click
        Me.mnuThemeTopo.Enabled = True
        'Disable the Landmarks submenu as aerial photos or topo maps generally have no landmarks
        Me.mnuLandmarks.Enabled = False
        strScale = "128"
        tsScale = TS.Scale.Scale128m
        ClearScaleCheck()
        Me.mnuScale128.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    Private Sub mnuScale256_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScale256.Click
        Me.mnuThemeTopo.Enabled = True
        'Disable the Landmarks submenu as aerial photos or topo maps generally have no landmarks
        Me.mnuLandmarks.Enabled = False
        strScale = "256"
        tsScale = TS.Scale.Scale256m
        ClearScaleCheck()
        Me.mnuScale256.Checked = True
        DeleteSavedFiles()
        UpdateFromMenu()
    End Sub

    ''' <summary>
    ''' Unchecks all nine scale items so the caller can check exactly one.
    ''' </summary>
    Private Sub ClearScaleCheck()
        Me.mnuScale1.Checked = False
        Me.mnuScale2.Checked = False
        Me.mnuScale4.Checked = False
        Me.mnuScale8.Checked = False
        Me.mnuScale16.Checked = False
        Me.mnuScale32.Checked = False
        Me.mnuScale64.Checked = False
        Me.mnuScale128.Checked = False
        Me.mnuScale256.Checked = False
    End Sub

    ''' <summary>
    ''' The pixel format takes effect when the next bitmap is built, so the cache is discarded and
    ''' the view is fetched again.
    ''' </summary>
    Private Sub mnuPixel24RGB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPixel24RGB.Click
        Me.mnuThemeTopo.Enabled = True
        pixFormat = Imaging.PixelFormat.Format24bppRgb
        Me.mnuPixel24RGB.Checked = True
        Me.mnuPixel16RGB.Checked = False
        DeleteSavedFiles()
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    Private Sub mnuPixel16RGB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPixel16RGB.Click
        Me.mnuThemeTopo.Enabled = True
        pixFormat = Imaging.PixelFormat.Format16bppRgb555
        Me.mnuPixel24RGB.Checked = False
        Me.mnuPixel16RGB.Checked = True
        DeleteSavedFiles()
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    ''' <summary>
    ''' Each step moves the centre by about one tile: GetLatNav and GetLonNav divide the block's
    ''' span by a tile count in that direction, and the new point is stored in the navigation
    ''' fields, so the view is not cached.
    ''' </summary>
    Private Sub mnuNavNorth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNavNorth.Click
        dblLatNav = PublicVars.dblLatPoint + GetLatNav()
        dblLonNav = PublicVars.dblLonPoint
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    Private Sub mnuNavEast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNavEast.Click
        dblLatNav = PublicVars.dblLatPoint
        ' East subtracts because dblLonNW − dblLonSE is negative: −122.5 − (−122.3) = −0.2 over 4
        ' tiles gives −0.05, so the longitude rises by 0.05 and the view moves east.
        dblLonNav = PublicVars.dblLonPoint - GetLonNav()
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    Private Sub mnuNavSouth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNavSouth.Click
        dblLatNav = PublicVars.dblLatPoint - GetLatNav()
        dblLonNav = PublicVars.dblLonPoint
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    Private Sub mnuNavWest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNavWest.Click
        dblLatNav = PublicVars.dblLatPoint
        dblLonNav = PublicVars.dblLonPoint + GetLonNav()
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    Private Sub mnuNavOrigin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNavOrigin.Click
        'Return to the city name
        dblLatNav = 0
        ' Zero fields make UpdateDisplay look the place up by name again and allow caching.
        dblLonNav = 0
        UpdateDisplay(dblLatNav, dblLonNav)
    End Sub

    ''' <summary>
    ''' The divisor comes from the last tile count: 3 for 12 or 15 tiles, 4 for 16 or 20. Example:
    ''' north-west latitude 37.80, south-east latitude 37.70 and 12 tiles give 0.10 / 3 ≈ 0.033
    ''' degrees per step.
    ''' </summary>
    Private Function GetLatNav() As Double
        Dim intTilesShift As Integer
        Select Case PublicVars.intTiles
            Case 12
                intTilesShift = 3
            Case 15
                intTilesShift = 3
            Case 16
                intTilesShift = 4
            Case 20
                intTilesShift = 4
        End Select
        Return (PublicVars.dblLatNW - PublicVars.dblLatSE) / intTilesShift
    End Function

    ''' <summary>
    ''' The divisor is 4 for 12 or 16 tiles and 5 for 15 or 20; paired with GetLatNav, these match
    ''' grids of 4 × 3, 5 × 3, 4 × 4 and 5 × 4 tiles.
    ''' </summary>
    Private Function GetLonNav() As Double
        Dim intTilesShift As Integer
        Select Case PublicVars.intTiles
            Case 12
                intTilesShift = 4
            Case 15
                intTilesShift = 5
            Case 16
                intTilesShift = 4
            Case 20
                intTilesShift = 5
        End Select
        Return (PublicVars.dblLonNW - PublicVars.dblLonSE) / intTilesShift
    End Function

    Private Sub mnuPlacesSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlacesSel.Click
        ' blnEnterPlace is set before the shared Places dialog opens (False here, True for the New
        ' item). GotFocus is called directly afterwards so an OK result is applied at once.
        PublicVars.blnEnterPlace = False
        'Flagged once the dialog is gone: Mono may raise GotFocus while it is open. Cancel
        'leaves the image as it is.
        If PublicVars.frmPlaces.ShowDialog() = DialogResult.OK Then PublicVars.blnIsFromPlaces = True
        TerraService_GotFocus(Me, e)
    End Sub

    Private Sub mnuPlacesNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlacesNew.Click
        PublicVars.blnEnterPlace = True
        'Flagged once the dialog is gone: Mono may raise GotFocus while it is open. Cancel
        'leaves the image as it is.
        If PublicVars.frmPlaces.ShowDialog() = DialogResult.OK Then PublicVars.blnIsFromPlaces = True
        TerraService_GotFocus(Me, e)
    End Sub

    Private Sub mnuLandmarksShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLandmarksShow.Click
        'Can't use .ShowDialog, as the form has links to ts event browser web page
        PublicVars.frmLandmarks.Show()
    End Sub

    ''' <summary>
    ''' The Places and Landmarks dialogs set PublicVars flags and return here when they close or
    ''' hide, and when the main form regains focus. Each flag is cleared so the work runs once per
    ''' dialog use.
    ''' </summary>
    Private Sub TerraService_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' A place chosen in the dialog is applied only if its name is not already in the title;
        ' otherwise only the flag is cleared. The scale follows the name: "Airport" gives 8 m/px,
        ' " Bay" gives 16 m/px, and anything else gives 4 m/px.
        If PublicVars.blnIsFromPlaces Then
            'Set dialog flag back to false
            Me.mnuThemeTopo.Enabled = True
            PublicVars.blnIsFromPlaces = False
            'Image city name should appear in title bar
            If InStr(Me.Text, PublicVars.strCity) = 0 Then
                DeleteSavedFiles()
                ClearScaleCheck()
                If InStr(PublicVars.strCity, "Airport") > 0 Then
                    Me.mnuScale8.Checked = True
                    tsScale = TS.Scale.Scale8m
                    strScale = "8"
                ElseIf InStr(PublicVars.strCity, " Bay") > 0 Then
                    Me.mnuScale16.Checked = True
                    tsScale = TS.Scale.Scale16m
                    strScale = "16"
                Else
                    Me.mnuScale4.Checked = True
                    tsScale = TS.Scale.Scale4m
                    strScale = "4"
                End If
                dblLatNav = 0
                dblLonNav = 0
                UpdateFromMenu()
            End If
        ElseIf PublicVars.blnIsFromLandmarks Then
            ' A landmark centres on PublicVars.dblLatPoint/dblLonPoint, stored as the navigation
            ' point, so the view is fetched by coordinates and not cached. "Populated Place"
            ' entries use 4 m/px; everything else uses 2 m/px.
            ClearScaleCheck()
            'Determine scale from landmark type
            If InStr(PublicVars.strCity, "Populated Place") > 0 Then
                Me.mnuScale4.Checked = True
                tsScale = TS.Scale.Scale4m
                strScale = "4"
            ElseIf InStr(PublicVars.strCity, "Building") > 0 Then
                Me.mnuScale2.Checked = True
                tsScale = TS.Scale.Scale2m
                strScale = "2"
            Else
                Me.mnuScale2.Checked = True
                tsScale = TS.Scale.Scale2m
                strScale = "2"
            End If
            dblLatNav = PublicVars.dblLatPoint
            dblLonNav = PublicVars.dblLonPoint
            Dim strCode As String
            ' A code in parentheses is dropped only when the same text also appears after a space
            ' elsewhere in the name: "Foo Bar (Bar)" becomes "Foo Bar", while "Foo (Bar)" is left
            ' as it is.
            If InStr(PublicVars.strCity, "(") > 0 Then
                strCode = Mid(PublicVars.strCity, InStr(PublicVars.strCity, "(") + 1)
                strCode = Mid(strCode, 1, InStr(strCode, ")") - 1)
                If InStr(PublicVars.strCity, " " & strCode) > 0 Then
                    PublicVars.strCity = Replace(PublicVars.strCity, " (" & strCode & ")", "")
                End If
            End If
            Me.Text = "TerraServer-USA Landmarks - " & PublicVars.strCity & " - Scale = " & strScale & "m/px" & strUSGS
            UpdateDisplay(dblLatNav, dblLonNav)
            'Set dialog flag back to false
            PublicVars.blnIsFromLandmarks = False
        End If
    End Sub

    Private Sub mnuTSHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTSHome.Click
        ' Opens the service's home page in the browser at strIE; this item is enabled only when
        ' that file was found at load.
        Shell(strIE & " http://www.terraserver-usa.com", AppWinStyle.NormalFocus)
    End Sub

    Private Sub mnuTSWebServices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTSWebServices.Click
        Shell(strIE & " http://www.terraserver-usa.com/webservices.aspx", AppWinStyle.NormalFocus)
    End Sub

    Private Sub mnuHelpOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpOnline.Click
        ' Checks for the browser each time; when it is missing, the help address is shown in a
        ' message instead.
        If System.IO.File.Exists(strIE) Then
            Shell(strIE & " http://www.help-site.example/terraservice/aboutts.aspx", AppWinStyle.NormalFocus)
        Else
            Dim strNoIE As String = "Can't find Internet Explorer at expected  location'" & strIE & "'. Go to " & _
            "http://www.help-site.example/terraservice/aboutts.aspx" & " for online help with TerraService client features."
            MsgBox(strNoIE, MsgBoxStyle.Information, "Internet Explorer Not Found")
        End If
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Me.frmTSHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' Right-click opens the image data dialog for fetched images only; a cache-file image of the
    ''' current theme gets a message instead. This shares MouseDown with the left-click handler, and
    ''' each handler tests its own button.
    ''' </summary>
    Private Sub TerraService_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Right And Not bmpImage Is Nothing Then
            If (blnPhotoFile And Not blnIsTopoMap) Or (blnTopoFile And blnIsTopoMap) Then
                Dim strError As String = "Image data isn't available with locally-stored aerial photos or topo maps."
                MsgBox(strError, MsgBoxStyle.Information, "Image Data Not Available")
                Exit Sub
            End If
            PublicVars.frmImageData.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' File.Delete raises no error for a missing file, so callers need not check first. Clearing
    ''' both flags sends every later view to the service until UpdateDisplay writes a new cache.
    ''' </summary>
    Private Sub DeleteSavedFiles()
        Application.DoEvents()
        System.IO.File.Delete(strPhotoFile)
        System.IO.File.Delete(strTopoFile)
        blnPhotoFile = False
        blnTopoFile = False
    End Sub

    Private Sub TerraService_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Copy bitmap to clipboard on Ctrl+C (click on form to set focus before use)
        If e.Control And e.KeyCode = Keys.C Then
            If Not bmpImage Is Nothing Then
                ' Passing True keeps the bitmap on the clipboard after the program exits.
                Clipboard.SetDataObject(bmpImage, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unchecking deletes both cache files; checking writes nothing now, and the next place view is
    ''' saved by UpdateDisplay.
    ''' </summary>
    Private Sub mnuThemeSaveFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThemeSaveFiles.Click
        With Me.mnuThemeSaveFiles
            If .Checked Then
                .Checked = False
                DeleteSavedFiles()
            Else
                .Checked = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turning distances on repaints only when there is an image; the arrows themselves are drawn
    ''' in OnPaint.
    ''' </summary>
    Private Sub mnuThemeDistances_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThemeDistances.Click
        With Me.mnuThemeDistances
            If .Checked Then
                .Checked = False
                Me.Invalidate()
            Else
                .Checked = True
                If Not bmpImage Is Nothing Then Me.Invalidate()
            End If
        End With
    End Sub

End Class
