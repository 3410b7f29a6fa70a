Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' One test a job of the program, through its own forms and handlers, against the stand-in
''' TerraServer.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' The title the main form shows for the default image at 16 m/px; the theme test compares the
    ''' title to it after switching themes to show that the switch leaves the title unchanged.
    ''' </summary>
    Private Const strSanFrancisco As String = "TerraServer-USA Web Service - San Francisco, CA (Scale = 16 m/px) - Images from USGS"
    ''' <summary>
    ''' Created once, when the class is first used, and shared with RuleTests. CreateDirectory
    ''' returns the existing folder when it is already there. Files saved here can outlive a run, so
    ''' tests that check a saved file delete it first.
    ''' </summary>
    Friend Shared ReadOnly strFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "terraservice-tests")).FullName

    <Fact>
    Public Sub Start_ShowsTheLabelAndTheMenuBar()
        Ui.Run(Sub(frm)
                   Assert.True(frm.lblInit.Visible)
                   Assert.StartsWith("Left-Click to Load Default Image", frm.lblInit.Text)
                   ' The top-level menus are compared in full and in order, so adding, removing,
                   ' renaming or moving any of them fails this test.
                   Assert.Equal({"&File", "&City", "&Theme", "&Scale", "&Pixel Format", "&Navigate", "Places &List", "&Landmarks", "TerraServer-&USA", "&Help"}, frm.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                   ' Theme stays disabled until an image is loaded; the next test shows it enabled
                   ' after the first left click.
                   Assert.False(frm.mnuTheme.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub DefaultImage_LeftClickShowsSanFrancisco()
        Ui.Run(Sub(frm)
                   ' Press sends a mouse-down at 320,240, the middle of the 640 x 480 client area;
                   ' on a fresh form this loads the default image.
                   frm.Press(MouseButtons.Left)
                   Assert.Equal(strSanFrancisco, frm.Text)
                   Assert.Equal(37.7749, PublicVars.dblLatPoint, 4)
                   ' Any of the four tile layouts that RuleTests lists is accepted, since the test
                   ' does not fix which one the program picks for the default point.
                   Assert.Contains(PublicVars.intTiles, {12, 15, 16, 20})
                   Assert.Equal("JPEG", PublicVars.strRawFormat)
                   ' Whatever layout is fetched, the held bitmap is 640 x 480. The tiles span more
                   ' than that, as the ratios in RuleTests show: for example, 15 tiles are 5 x 3
                   ' of 200 px, which is 1000 x 600.
                   Assert.Equal(New Size(640, 480), frm.Image().Size)
                   Assert.True(frm.mnuTheme.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub CityMenu_EachCityShowsItsOwnImageAndTitle()
        Ui.Run(Sub(frm)
                   ' Each tuple holds the city's menu item, the place name expected in the title
                   ' and the expected latitude, checked to 4 decimals.
                   Dim cities = {(frm.mnuCitySFO, "San Francisco, CA", 37.7749), (frm.mnuCityOAK, "Oakland, CA", 37.8044), (frm.mnuCityLAX, "Los Angeles, CA", 34.0537),
                                 (frm.mnuCitySDX, "San Diego, CA", 32.7066), (frm.mnuCitySEA, "Seattle, WA", 47.6062), (frm.mnuCityMSFT, "Redmond, WA", 47.674), (frm.mnuCityNYC, "New York, NY", 40.7128)}
                   For Each city In cities
                       ' PerformClick runs the menu handler on this thread before it returns, so
                       ' the title and PublicVars are already updated when the asserts run.
                       city.Item1.PerformClick()
                       Assert.Equal("TerraServer-USA Web Service - " & city.Item2 & " (Scale = 16 m/px) - Images from USGS", frm.Text)
                       Assert.Equal(city.Item3, PublicVars.dblLatPoint, 4)
                       Assert.NotNull(frm.Image())
                   Next
                   ' Choosing 1 m/px and then a city must still leave Topo available; the Scale
                   ' test shows that Topo and the 1 m/px item do not go together.
                   frm.mnuScale1.PerformClick()
                   frm.mnuCityMSFT.PerformClick()
                   Assert.True(frm.mnuThemeTopo.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub Theme_SwitchesBetweenPhotoAndTopoTiles()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' Sampling the middle pixel before the switch lets the test show that the
                   ' bitmap itself is replaced, not only strRawFormat.
                   Dim colPhoto As Color = frm.Image().GetPixel(320, 240)
                   frm.mnuThemeTopo.PerformClick()
                   Assert.Equal("GIF", PublicVars.strRawFormat)
                   Assert.NotEqual(colPhoto, frm.Image().GetPixel(320, 240))
                   Assert.Equal(strSanFrancisco, frm.Text)
                   frm.mnuThemePhoto.PerformClick()
                   Assert.Equal("JPEG", PublicVars.strRawFormat)
                   ' Photo and Topo act as a pair, with exactly one of them checked.
                   Assert.True(frm.mnuThemePhoto.Checked And Not frm.mnuThemeTopo.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub Gridlines_AreDrawnOnTheTileEdgesAndRemoved()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' Tiles are 200 px wide and the image starts intOffsetX pixels into the first
                   ' one, so the first vertical tile edge falls at 200 - intOffsetX in the image.
                   ' For example, an offset of 80 puts it at x = 120.
                   Dim intEdgeX As Integer = 200 - PublicVars.intOffsetX
                   frm.mnuThemeGridlines.PerformClick()
                   ' Painted renders OnPaint into a fresh bitmap. The gridlines are drawn over the
                   ' image when the form paints, so they show here and not in Image().
                   Assert.Equal(Color.White.ToArgb(), frm.Painted().GetPixel(intEdgeX, 240).ToArgb())
                   ' A navigation step with gridlines on leaves lblVert hidden.
                   frm.mnuNavNorth.PerformClick()
                   Assert.False(frm.lblVert.Visible)
                   frm.mnuThemeGridlines.PerformClick()
                   ' A second click turns the gridlines off, so the same pixel is no longer pure
                   ' white.
                   Assert.NotEqual(Color.White.ToArgb(), frm.Painted().GetPixel(intEdgeX, 240).ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub Distances_DrawArrowsWithTheImageSizeInKm()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   frm.mnuThemeDistances.PerformClick()
                   ' The distance arrows are drawn in white; this pixel near the left edge is on
                   ' them.
                   Assert.Equal(Color.White.ToArgb(), frm.Painted().GetPixel(20, 100).ToArgb())
                   ' 640 x 480 px at 16 m/px
                   Assert.InRange(PublicVars.dblImageDistX, 10.24 * 0.98, 10.24 * 1.02)
                   ' 640 px x 16 m = 10.24 km and 480 px x 16 m = 7.68 km. Each value may be off
                   ' by up to 2%.
                   Assert.InRange(PublicVars.dblImageDistY, 7.68 * 0.98, 7.68 * 1.02)
               End Sub)
    End Sub

    <Fact>
    Public Sub ImageDates_AreFetchedAndShownInImageData()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' Message boxes and dialogs are modal, so PerformClick does not return until
                   ' they close. The answer must therefore be queued before the click that shows
                   ' them. Ui's timer then picks the box up while the modal loop runs.
                   Ui.AnswerMessage("Yes")
                   frm.mnuThemeGetDates.PerformClick()
                   Assert.True(frm.mnuThemeGetDates.Checked)
                   ' After fetching, the dates of the tiles must span a real interval, with the
                   ' earliest strictly before the latest.
                   Assert.True(PublicVars.datEarliestTile < PublicVars.datLatestTile)
                   Dim strShown As String = Nothing
                   ' The dialog counts as ready only once txtEarliest is visible, which happens
                   ' only with dates fetched. The answer reads both dates and must close the
                   ' dialog itself.
                   Ui.Answer(Of ImageData)(Function(d) d.txtEarliest.Visible, Sub(d)
                                                                                 strShown = d.txtEarliest.Text & " " & d.txtLatest.Text
                                                                                 d.btnClose.PerformClick()
                                                                             End Sub)
                   frm.mnuFileImageProps.PerformClick()
                   ' Both sides use ToShortDateString, so the comparison holds under any culture
                   ' the tests run in.
                   Assert.Equal(PublicVars.datEarliestTile.ToShortDateString & " " & PublicVars.datLatestTile.ToShortDateString, strShown)
                   ' A second click unchecks Get Dates again.
                   frm.mnuThemeGetDates.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveLocalFiles_KeepsTheImageAndShowsItFromTheFile()
        Ui.Run(Sub(frm)
                   ' The file the program keeps for Save Local Files. Its presence or absence is
                   ' how the test sees whether saving is on.
                   Dim strPhotoFile As String = Application.StartupPath & "\TempPhoto.jpg"
                   frm.Press(MouseButtons.Left)
                   frm.mnuThemeSaveFiles.PerformClick()
                   ' Reloading a city with saving on writes the fetched photo to the file.
                   frm.mnuCitySFO.PerformClick()
                   Assert.True(File.Exists(strPhotoFile))
                   ' While local files are saved, the Scale menu is disabled.
                   Assert.False(frm.mnuScale.Enabled)
                   frm.mnuThemePhoto.PerformClick()
                   ' Only an image read from the file leaves Navigate off.
                   Assert.False(frm.mnuNav.Enabled)
                   frm.mnuThemeSaveFiles.PerformClick()
                   ' Turning the option off deletes the kept file.
                   Assert.False(File.Exists(strPhotoFile))
               End Sub)
    End Sub

    <Fact>
    Public Sub Scale_EachMenuItemGivesAnImageAtThatScale()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   For Each item As MenuItem In frm.mnuScale.MenuItems
                       ' Val reads the leading number and stops at the first character that is not
                       ' part of one. A caption that starts with its scale, such as "&8 m/px",
                       ' gives 8 once the & is removed.
                       Dim intScale As Integer = CInt(Val(item.Text.Replace("&", "")))
                       item.PerformClick()
                       Assert.Contains("(Scale = " & intScale & " m/px)", frm.Text)
                       ' The ground width runs along the northern edge, from the NW to the SE
                       ' longitude. CalculateImageDist then scales this tile span to the 640 px
                       ' image. 640 px times the scale in metres gives 0.64 x scale km, so 4 m/px
                       ' gives 2.56 km.
                       Dim dblWidthKm As Double = PublicVars.CalculateImageDist(PublicVars.GetDistanceKm(PublicVars.dblLatNW, PublicVars.dblLonNW, PublicVars.dblLatNW, PublicVars.dblLonSE), "X")
                       Assert.InRange(dblWidthKm, 0.64 * intScale * 0.98, 0.64 * intScale * 1.02)
                   Next
                   frm.mnuThemeTopo.PerformClick()
                   ' Under Topo the 1 m/px scale is not offered.
                   Assert.False(frm.mnuScale1.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub PixelFormat_RebuildsTheImageAt16And24Bpp()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' Mono's GDI+ cannot draw into a 16 bpp bitmap: the program then reports
                   ' the error of the GDI+ call for that format.
                   Dim strError As String = Nothing
                   ' The box is answered with OK, and its text is kept for the assert below.
                   Ui.AnswerMessage("OK", Sub(s) strError = s)
                   frm.mnuPixel16RGB.PerformClick()
                   ' The checkmarks move to 16 bpp even though rebuilding the image fails.
                   Assert.True(frm.mnuPixel16RGB.Checked And Not frm.mnuPixel24RGB.Checked)
                   Assert.Contains("GDI+ status: OutOfMemory", strError)
                   frm.mnuPixel24RGB.PerformClick()
                   ' Image() reads the form's private bmpImage by reflection, so this checks the
                   ' bitmap the form actually holds.
                   Assert.Equal(Imaging.PixelFormat.Format24bppRgb, frm.Image().PixelFormat)
               End Sub)
    End Sub

    <Fact>
    Public Sub Navigate_MovesTheCentreByOneTileAndBack()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Dim dblLat As Double = PublicVars.dblLatPoint
                   ' The start point is kept so that each step can be measured from it and each
                   ' step back compared to it.
                   Dim dblLon As Double = PublicVars.dblLonPoint
                   ' One 200 px tile at 16 m/px
                   frm.mnuNavNorth.PerformClick()
                   ' One tile is 200 px x 16 m/px = 3.2 km. It is measured along the meridian of
                   ' the starting longitude, so only the latitude change counts.
                   Assert.InRange(PublicVars.GetDistanceKm(dblLat, dblLon, PublicVars.dblLatPoint, dblLon), 3.2 * 0.98, 3.2 * 1.02)
                   Assert.True(PublicVars.dblLatPoint > dblLat)
                   frm.mnuNavSouth.PerformClick()
                   ' South must undo North to 6 decimals, so the two steps are exactly opposite.
                   Assert.Equal(dblLat, PublicVars.dblLatPoint, 6)
                   frm.mnuNavEast.PerformClick()
                   Assert.InRange(PublicVars.GetDistanceKm(dblLat, dblLon, dblLat, PublicVars.dblLonPoint), 3.2 * 0.98, 3.2 * 1.02)
                   Assert.True(PublicVars.dblLonPoint > dblLon)
                   frm.mnuNavWest.PerformClick()
                   Assert.Equal(dblLon, PublicVars.dblLonPoint, 6)
                   frm.mnuNavNorth.PerformClick()
                   ' Origin returns to the city's own point after any steps; the check is to 6
                   ' decimals against the San Francisco latitude.
                   frm.mnuNavOrigin.PerformClick()
                   Assert.Equal(37.7749, PublicVars.dblLatPoint, 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub PlacesInSelection_ListsThePlacesInTheImageAndShowsTheChosenOne()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' With no name given, the dialog lists the places inside the current image. The
                   ' answer waits until that list is filled, then chooses Mission District.
                   Dim astrListed As List(Of String) = Ui.ChoosePlace(Nothing, "Mission District, California")
                   frm.mnuPlacesSel.PerformClick()
                   ' The list is compared in order, so the order in which the places come back
                   ' matters.
                   Assert.Equal({"San Francisco, California", "Presidio of San Francisco, California", "Mission District, California", "Twin Peaks, California"}, astrListed)
                   ' Choosing this place also sets 4 m/px and checks it in the Scale menu.
                   Assert.Equal("TerraServer-USA Web Service - Mission District, California (Scale = 4 m/px) - Images from USGS", frm.Text)
                   Assert.True(frm.mnuScale4.Checked)
                   Assert.Equal(37.7599, PublicVars.dblLatPoint, 4)
               End Sub)
    End Sub

    <Fact>
    Public Sub NewPlace_ListsTheMatchingPlacesAndShowsTheChosenOne()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Dim astrListed As List(Of String) = Ui.ChoosePlace("airport", "San Francisco International Airport, California")
                   frm.mnuPlacesNew.PerformClick()
                   ' Only the number of matches for "airport" is fixed, not their order.
                   Assert.Equal(5, astrListed.Count)
                   Assert.Equal("TerraServer-USA Web Service - San Francisco International Airport, California (Scale = 8 m/px) - Images from USGS", frm.Text)
                   Assert.Equal(37.6213, PublicVars.dblLatPoint, 4)
               End Sub)
    End Sub

    <Fact>
    Public Sub Landmarks_ListsTypesAndLandmarksAndShowsTheChosenOne()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' The Landmarks window is not modal, so ChooseLandmark drives it directly
                   ' instead of queuing an answer. It returns the type entries, each written as a
                   ' name followed by its count in parentheses.
                   Dim astrTypes() As String = Ui.ChooseLandmark(frm, "Tower", "Coit Tower (Tower)")
                   Assert.Contains("Tower (2)", astrTypes)
                   Assert.Contains("Building (3)", astrTypes)
                   ' Landmark titles have their own form, with no space in "2m/px" and without the
                   ' type after the name.
                   Assert.Equal("TerraServer-USA Landmarks - Coit Tower - Scale = 2m/px - Images from USGS", frm.Text)
                   Assert.Equal(37.8024, PublicVars.dblLatPoint, 4)
                   Assert.True(frm.mnuScale2.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub ImageProperties_RightClickShowsTheImageData()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Dim strShown As String = Nothing
                   ' The dialog is read once txtTiles is filled, because it can show before its
                   ' fields are set.
                   Ui.Answer(Of ImageData)(Function(d) d.txtTiles.Text <> "", Sub(d)
                                                                                strShown = d.txtTiles.Text & " " & d.txtRawFormat.Text & " " & d.txtLatPoint.Text
                                                                                d.btnClose.PerformClick()
                                                                            End Sub)
                   ' A right-click on the image opens Image Data, which the queued answer then
                   ' reads and closes.
                   frm.Press(MouseButtons.Right)
                   ' Both sides format dblLatPoint with the same default conversion, so the dialog
                   ' must show the full value.
                   Assert.Equal(PublicVars.intTiles & " JPEG " & PublicVars.dblLatPoint, strShown)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveBitmap_ProposesANameAndSavesTheImage()
        Ui.Run(Sub(frm)
                   ' The proposed name joins the city without spaces, the state code, the scale,
                   ' the theme letter (P for photo; RuleTests shows T for topo) and 24, matching
                   ' the 24 bpp image.
                   Dim strFile As String = Path.Combine(strFolder, "SanFranciscoCA16P24.png")
                   ' A file left by an earlier run would otherwise pass the check below.
                   ' File.Delete does nothing when the file is missing.
                   File.Delete(strFile)
                   frm.Press(MouseButtons.Left)
                   Dim strProposed As String = Nothing
                   ' The answer records the name the dialog proposes, then types the full path
                   ' over it and presses Save.
                   Ui.AnswerFile(strFile, Sub(s) strProposed = s)
                   frm.mnuFileSave.PerformClick()
                   Assert.Equal("SanFranciscoCA16P24", strProposed)
                   ' The PNG format comes from the .png extension. Using releases the file once it
                   ' has been checked.
                   Using imgSaved As Image = Image.FromFile(strFile)
                       Assert.Equal(Imaging.ImageFormat.Png.Guid, imgSaved.RawFormat.Guid)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenJpegFile_ShowsTheSavedImage()
        Ui.Run(Sub(frm)
                   Dim strFile As String = Path.Combine(strFolder, "RedP24.jpg")
                   ' The red JPEG is written and disposed before the program opens it, so the file
                   ' is complete and unlocked.
                   Using bmpRed As New Bitmap(640, 480), grpRed As Graphics = Graphics.FromImage(bmpRed)
                       grpRed.Clear(Color.Red)
                       bmpRed.Save(strFile, Imaging.ImageFormat.Jpeg)
                   End Using
                   frm.Press(MouseButtons.Left)
                   ' Save Local Files is turned on before opening, and off again at the end.
                   frm.mnuThemeSaveFiles.PerformClick()
                   Ui.AnswerFile(strFile)
                   frm.mnuFileOpen.PerformClick()
                   Assert.Equal("Photo Image From 'RedP24.jpg' File - Images from USGS", frm.Text)
                   ' JPEG compression can shift the colour slightly, so red is checked as above
                   ' 240 rather than exactly 255.
                   Assert.True(frm.Image().GetPixel(10, 10).R > 240)
                   ' An image opened from a file leaves Theme disabled.
                   Assert.False(frm.mnuTheme.Enabled)
                   frm.mnuThemeSaveFiles.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub Print_ThePageHoldsTitleImageAndDataTable()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Dim ppcPreview As New PreviewPrintController
                   ' The preview controller draws the page into a bitmap instead of sending it to a printer.
                   Ui.Answer(Function(f) f.Text = "Print", Function(f) True, Sub(f)
                                                                               frm.dlgPrint.Document.PrintController = ppcPreview
                                                                               Ui.ClickButton(f, "OK")
                                                                           End Sub)
                   frm.mnuFilePrintImage.PerformClick()
                   ' Single also asserts that the job printed exactly one page.
                   Dim ppiPage As PreviewPageInfo = ppcPreview.GetPreviewPageInfo().Single()
                   Dim bmpPage As Bitmap = CType(ppiPage.Image, Bitmap)
                   ' In hundredths of an inch: the title at the top margin, the image from 200,100 and the table from 250,650.
                   Dim dblScale As Double = bmpPage.Width / ppiPage.PhysicalSize.Width
                   ' IsDrawn turns a rectangle in hundredths of an inch into bitmap pixels. It
                   ' holds if any pixel there is darker than half brightness, which shows
                   ' something was drawn there.
                   Dim IsDrawn = Function(x As Integer, y As Integer, w As Integer, h As Integer) Enumerable.Range(CInt(x * dblScale), CInt(w * dblScale)).Any(Function(px) Enumerable.Range(CInt(y * dblScale), CInt(h * dblScale)).Any(Function(py) bmpPage.GetPixel(px, py).GetBrightness() < 0.5))
                   Assert.True(IsDrawn(200, 50, 300, 15), "title")
                   Assert.True(IsDrawn(300, 300, 10, 10), "image")
                   Assert.True(IsDrawn(250, 650, 150, 80), "table")
               End Sub)
    End Sub

    <Fact>
    Public Sub Copy_CtrlCPutsTheBitmapOnTheClipboard()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' Image Data opened and closed first: the main window must still take the keys.
                   Ui.Answer(Of ImageData)(Function(d) True, Sub(d) d.btnClose.PerformClick())
                   frm.Press(MouseButtons.Right)
                   ' Putting text on the clipboard first lets the wait below see the copy replace
                   ' it with the bitmap.
                   Clipboard.SetText("nothing yet")
                   ' Typed as a user does, through the X server to the window that has the focus.
                   Pumped("xdotool", "key --clearmodifiers ctrl+c")
                   ' WaitFor gives up after 15 s; the PIXMAP assert then decides the result.
                   Ui.WaitFor(Function() Not Clipboard.ContainsText())
                   ' Mono hands a bitmap on the clipboard to other programs as an X pixmap.
                   Assert.Contains("PIXMAP", ClipboardTargets())
               End Sub)
    End Sub

    <Fact>
    Public Sub About_OpensClosesAndOpensAgain()
        Ui.Run(Sub(frm)
                   ' The count shows that the About box was shown and answered on both openings,
                   ' not only the first.
                   Dim intShown As Integer = 0
                   For i As Integer = 1 To 2
                       Ui.Answer(Of TSHelp)(Function(d) True, Sub(d)
                                                                 intShown += 1
                                                                 d.btnOK.PerformClick()
                                                             End Sub)
                       frm.mnuHelpAbout.PerformClick()
                   Next
                   Assert.Equal(2, intShown)
               End Sub)
    End Sub

    <Fact>
    Public Sub OnlineHelp_WithoutInternetExplorerShowsTheAddress()
        Ui.Run(Sub(frm)
                   Dim strMessage As String = Nothing
                   Ui.AnswerMessage("OK", Sub(s) strMessage = s)
                   frm.mnuHelpOnline.PerformClick()
                   ' After the help page cannot be opened, mnuTS is left disabled.
                   Assert.False(frm.mnuTS.Enabled)
                   ' The message must name the help page's address, so the user can open it by
                   ' hand.
                   Assert.Contains("http://www.help-site.example/terraservice/aboutts.aspx", strMessage)
               End Sub)
    End Sub

    <Fact>
    Public Sub Exit_EndsTheProgram()
        ' The program as its users start it, in a process of its own; File > Exit by its keys.
        Dim strTitle As String = "--name ""TerraService Web Service Client"""
        ' The matching windows that already exist are noted, so the new program's window is the
        ' one not among them.
        Dim astrBefore() As String = Command("xdotool", "search " & strTitle, 10).Split()
        ' The program is started with mono as its own process, with no shell between.
        Using prcProgram As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TerraService.exe") & """") With {.UseShellExecute = False})
            Dim strWindow As String = Nothing
            Dim datEnd As Date = Now.AddSeconds(30)
            ' The window is polled for every 200 ms, for up to 30 s.
            Do While strWindow Is Nothing And Now < datEnd
                Threading.Thread.Sleep(200)
                ' Split on whitespace can yield empty strings, and those are skipped.
                strWindow = Command("xdotool", "search " & strTitle, 10).Split().FirstOrDefault(Function(w) w <> "" And Not astrBefore.Contains(w))
            Loop
            Assert.NotNull(strWindow)
            ' The window is activated and then Alt+F, X opens File and chooses Exit.
            Command("xdotool", "windowactivate --sync " & strWindow & " key --clearmodifiers alt+f x", 10)
            Assert.True(prcProgram.WaitForExit(15000))
            ' The program must end by itself within 15 s and with exit code 0.
            Assert.Equal(0, prcProgram.ExitCode)
        End Using
    End Sub

    ''' <summary>
    ''' Returns the clipboard's target names as xclip prints them.
    ''' </summary>
    Private Shared Function ClipboardTargets() As String
        ' The clipboard's owner, this thread, answers xclip while it waits.
        Return Pumped("xclip", "-selection clipboard -t TARGETS -o")
    End Function

    ''' <summary>
    ''' Runs a command while this UI thread goes on handling the forms' events.
    ''' </summary>
    Private Shared Function Pumped(ByVal strProgram As String, ByVal strArguments As String) As String
        ' The output stays Nothing if WaitFor gives up before the command ends.
        Dim strOutput As String = Nothing
        ' Command runs on a worker thread so this UI thread stays free to answer X requests and
        ' handle the forms' events.
        Dim thrCommand As New Threading.Thread(Sub() strOutput = Command(strProgram, strArguments, 10))
        thrCommand.Start()
        ' WaitFor pumps events until the worker ends, for up to 15 s.
        Ui.WaitFor(Function() Not thrCommand.IsAlive)
        Return strOutput
    End Function

    Private Shared Function Command(ByVal strProgram As String, ByVal strArguments As String, ByVal intSeconds As Integer) As String
        Using prcCommand As Process = Process.Start(New ProcessStartInfo(strProgram, strArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' All output is read before waiting, so a full pipe cannot stall the child. ReadToEnd
            ' returns once the child closes its output.
            Dim strOutput As String = prcCommand.StandardOutput.ReadToEnd()
            ' The wait is bounded after the output ends. The output is returned even if the child
            ' has not exited.
            prcCommand.WaitForExit(intSeconds * 1000)
            Return strOutput
        End Using
    End Function

End Class
