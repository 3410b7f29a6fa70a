Imports System.IO

''' <summary>
''' The rules, branches and error paths that the jobs rest on.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub GetDistanceKm_CountsTheArcAlongMeridiansAndParallels()
        ' On a sphere of 6371 km, one degree of arc is 2π x 6371 / 360 ≈ 111.19 km.
        Assert.Equal(111.19, PublicVars.GetDistanceKm(37, -122, 38, -122), 2)
        ' At 60° a degree of longitude is cos 60° = 0.5 of that, about 55.6 km.
        Assert.Equal(55.6, PublicVars.GetDistanceKm(60, 10, 60, 11), 1)
        ' The distance must not depend on which end comes first.
        Assert.Equal(PublicVars.GetDistanceKm(37, -122, 38, -121), PublicVars.GetDistanceKm(38, -121, 37, -122), 9)
    End Sub

    ' Tiles of 200 px: 12 = 4 x 3, 15 = 5 x 3, 16 = 4 x 4, 20 = 5 x 4 tiles for a 640 x 480 image.
    <Theory>
    <InlineData(12, "X", 640 / 800)>
    <InlineData(12, "Y", 480 / 600)>
    <InlineData(15, "X", 640 / 1000)>
    <InlineData(15, "Y", 480 / 600)>
    <InlineData(16, "X", 640 / 800)>
    <InlineData(16, "Y", 480 / 800)>
    <InlineData(20, "X", 640 / 1000)>
    <InlineData(20, "Y", 480 / 800)>
    Public Sub CalculateImageDist_ScalesTheTileSpanToTheImage(ByVal intTiles As Integer, ByVal strAxis As String, ByVal dblRatio As Double)
        ' intTiles is shared state that CalculateImageDist reads. With 12 tiles (4 x 3, so 800 px
        ' wide), 10 on X gives 10 x 640 / 800 = 8.
        PublicVars.intTiles = intTiles
        Assert.Equal(10 * dblRatio, PublicVars.CalculateImageDist(10, strAxis), 9)
    End Sub

    <Fact>
    Public Sub AbbreviateState_TurnsStateNamesIntoTheirCodes()
        ' Full names match regardless of case, codes stay as they are, and names with no code are
        ' left unchanged.
        For Each states In {("California", "CA"), ("new york", "NY"), ("District of Columbia", "DC"), ("WA", "WA"), ("Ontario", "Ontario")}
            ' AbbreviateState takes strState as its input and writes its result back to it.
            PublicVars.strState = states.Item1
            PublicVars.AbbreviateState()
            Assert.Equal(states.Item2, PublicVars.strState)
        Next
    End Sub

    <Fact>
    Public Sub Navigate_StepsOneTileInEachTileLayout()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   ' Each tuple holds a city, a scale item, that scale in m/px and the tile count
                   ' expected for the city at that scale. The scale is clicked before the city.
                   For Each tiling In {(frm.mnuCityOAK, frm.mnuScale16, 16, 15), (frm.mnuCitySEA, frm.mnuScale16, 16, 16), (frm.mnuCityMSFT, frm.mnuScale8, 8, 20)}
                       tiling.Item2.PerformClick()
                       tiling.Item1.PerformClick()
                       Assert.Equal(tiling.Item4, PublicVars.intTiles)
                       Dim dblLat As Double = PublicVars.dblLatPoint
                       Dim dblLon As Double = PublicVars.dblLonPoint
                       ' One 200 px tile spans 0.2 x scale km; at 8 m/px that is 1.6 km.
                       Dim dblTileKm As Double = 0.2 * tiling.Item3
                       frm.mnuNavNorth.PerformClick()
                       Assert.InRange(PublicVars.GetDistanceKm(dblLat, dblLon, PublicVars.dblLatPoint, dblLon), dblTileKm * 0.98, dblTileKm * 1.02)
                       frm.mnuNavWest.PerformClick()
                       ' The west step is measured along the new latitude, so only the longitude
                       ' change counts.
                       Assert.InRange(PublicVars.GetDistanceKm(PublicVars.dblLatPoint, dblLon, PublicVars.dblLatPoint, PublicVars.dblLonPoint), dblTileKm * 0.98, dblTileKm * 1.02)
                       Assert.True(PublicVars.dblLonPoint < dblLon)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveAndOpen_NameTheThemeAndRefuseOtherFileTypes()
        Ui.Run(Sub(frm)
                   Dim strTiff As String = Path.Combine(JobTests.strFolder, "SanFranciscoCA16T24.tif")
                   ' A real PNG, so the refusal comes from the format and not from a broken file.
                   Dim strPng As String = Path.Combine(JobTests.strFolder, "NotAJpeg.png")
                   Using bmpPng As New Bitmap(8, 8)
                       bmpPng.Save(strPng, Imaging.ImageFormat.Png)
                   End Using
                   ' The file must be absent before saving, so that File.Exists staying false
                   ' shows the save was refused.
                   File.Delete(strTiff)
                   frm.Press(MouseButtons.Left)
                   frm.mnuThemeTopo.PerformClick()
                   Dim strProposed As String = Nothing
                   Dim strSaveMessage As String = Nothing
                   ' Both answers are queued at once: the save dialog is answered first, then the
                   ' message box that refuses the .tif.
                   Ui.AnswerFile(strTiff, Sub(s) strProposed = s)
                   Ui.AnswerMessage("OK", Sub(s) strSaveMessage = s)
                   frm.mnuFileSave.PerformClick()
                   Assert.Equal("SanFranciscoCA16T24", strProposed)
                   Assert.Contains("Only JPEG, PNG, GIF, or BMP formats are allowed.", strSaveMessage)
                   Assert.False(File.Exists(strTiff))
                   Dim strOpenMessage As String = Nothing
                   Ui.AnswerFile(strPng)
                   Ui.AnswerMessage("OK", Sub(s) strOpenMessage = s)
                   frm.mnuFileOpen.PerformClick()
                   Assert.Contains("You can open only JPEG files.", strOpenMessage)
                   ' After the refused open, the map and its title remain.
                   Assert.Equal("TerraServer-USA Web Service - San Francisco, CA (Scale = 16 m/px) - Images from USGS", frm.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Places_ABayIsShownAt16MPerPx()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Ui.ChoosePlace("Bay", "Richardson Bay, California")
                   frm.mnuPlacesNew.PerformClick()
                   Assert.Equal("TerraServer-USA Web Service - Richardson Bay, California (Scale = 16 m/px) - Images from USGS", frm.Text)
                   ' A bay is shown at 16 m/px, unlike the district and the airport.
                   Assert.True(frm.mnuScale16.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub Places_CancelOrANameMatchingNothingLeavesTheImage()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Dim dblLat As Double = PublicVars.dblLatPoint
                   ' With no place to pick, the answer finds no index and presses Cancel.
                   Ui.ChoosePlace(Nothing, Nothing)
                   frm.mnuPlacesSel.PerformClick()
                   ' A name matching nothing lists nothing, so the answer cancels.
                   Dim astrListed As List(Of String) = Ui.ChoosePlace("Atlantis", "Atlantis")
                   frm.mnuPlacesNew.PerformClick()
                   Assert.Empty(astrListed)
                   Assert.Equal("TerraServer-USA Web Service - San Francisco, CA (Scale = 16 m/px) - Images from USGS", frm.Text)
                   ' The check is exact: cancelling leaves the point as it was.
                   Assert.Equal(dblLat, PublicVars.dblLatPoint)
                   frm.mnuCityLAX.PerformClick()
                   Ui.ChoosePlace("Atlantis", "Atlantis")
                   frm.mnuPlacesNew.PerformClick()
                   ' After moving to another city, a search that finds nothing keeps that city's
                   ' image.
                   Assert.Equal("TerraServer-USA Web Service - Los Angeles, CA (Scale = 16 m/px) - Images from USGS", frm.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Landmarks_TheTypeSetsScaleAndTitle()
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Ui.ChooseLandmark(frm, "Building", "Ferry Building (Building)")
                   Assert.Equal("TerraServer-USA Landmarks - Ferry Building - Scale = 2m/px - Images from USGS", frm.Text)
               End Sub)
        ' A second Run starts a new main form and a new Landmarks form, so the second choice does
        ' not depend on the first.
        Ui.Run(Sub(frm)
                   frm.Press(MouseButtons.Left)
                   Ui.ChooseLandmark(frm, "Populated Place", "North Beach (Populated Place)")
                   ' A Populated Place keeps its type in the title and is shown at 4 m/px, while a
                   ' Building is shown at 2 m/px.
                   Assert.Equal("TerraServer-USA Landmarks - North Beach (Populated Place) - Scale = 4m/px - Images from USGS", frm.Text)
                   Assert.True(frm.mnuScale4.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveLocalFiles_TheFileIsReusedOnlyAtTheOriginAndForItsTheme()
        Ui.Run(Sub(frm)
                   Dim strPhotoFile As String = Application.StartupPath & "\TempPhoto.jpg"
                   frm.Press(MouseButtons.Left)
                   frm.mnuThemeSaveFiles.PerformClick()
                   frm.mnuCitySFO.PerformClick()
                   ' A step away from the origin makes the program fetch the image instead of
                   ' reading the file.
                   frm.mnuNavNorth.PerformClick()
                   ' Away from the origin the image is fetched and the file dropped.
                   Assert.True(frm.mnuNav.Enabled)
                   Assert.False(File.Exists(strPhotoFile))
                   frm.mnuNavOrigin.PerformClick()
                   Assert.True(File.Exists(strPhotoFile))
                   ' Switching to Topo at the origin still fetches tiles.
                   frm.mnuThemeTopo.PerformClick()
                   ' The photo file is not used for the topo map.
                   Assert.Equal("GIF", PublicVars.strRawFormat)
                   Assert.True(frm.mnuNav.Enabled)
                   frm.mnuThemePhoto.PerformClick()
                   ' Back on Photo at the origin, the kept file is read again, which leaves
                   ' Navigate disabled.
                   Assert.False(frm.mnuNav.Enabled)
                   frm.mnuThemeSaveFiles.PerformClick()
               End Sub)
    End Sub

End Class
