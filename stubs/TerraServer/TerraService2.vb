' Stand-in for the TerraServer web service (TerraService2.asmx), with only the methods that the
' program calls. Places come from Places.txt; tiles are made from their ids on a projection of
' the stand-in's own: each 1-degree band of latitude is a zone (the tile id's Scene), and within
' it x = longitude * metres per degree * cos(middle of the band), y = latitude * metres per
' degree. Tiles are 200 x 200 px, X grows eastward and Y northward.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Web.Services
Imports TerraService.TS

<WebService([Namespace]:="http://terraserver-usa.com/terraserver/")> _
Public Class TerraService2
    Inherits WebService

    ' One degree of arc, as the program's GetDistanceKm counts it.
    Private Const dblMetresPerDegree As Double = 111190
    Private Const intTilePixels As Integer = 200

    <WebMethod()> _
    Public Function GetTheme(ByVal theme As Theme) As ThemeInfo
        Dim tiTheme As New ThemeInfo
        If theme = TerraService.TS.Theme.Photo Then
            tiTheme.Description = "USGS Digital Ortho-Quadrangles: aerial photos"
        Else
            tiTheme.Description = "USGS Digital Raster Graphics: topographic maps"
        End If
        tiTheme.ProjectionName = "Stand-in equirectangular, one zone per degree of latitude"
        Return tiTheme
    End Function

    ''' <summary>
    ''' The state may be given by name or by its two-letter code.
    ''' </summary>
    <WebMethod()> _
    Public Function ConvertPlaceToLonLatPt(ByVal place As Place) As LonLatPt
        For Each astrPlace As String() In Data.Table("Places.txt")
            If SameText(astrPlace(0), place.City) And (SameText(astrPlace(1), place.State) Or SameText(astrPlace(2), place.State)) Then
                Return PlacePoint(astrPlace)
            End If
        Next
        Throw New ArgumentException("No place named " & place.City & ", " & place.State & " was found.")
    End Function

    ''' <summary>
    ''' The corner tiles of the area of displayPixWidth x displayPixHeight pixels centred on
    ''' center, and where the area starts in the NW tile.
    ''' </summary>
    <WebMethod()> _
    Public Function GetAreaFromPt(ByVal center As LonLatPt, ByVal theme As Theme, ByVal scale As Scale, ByVal displayPixWidth As Integer, ByVal displayPixHeight As Integer) As AreaBoundingBox
        Dim intScene As Integer = CInt(Math.Floor(center.Lat))
        Dim dblPixel As Double = MetresPerPixel(scale)
        Dim dblTile As Double = intTilePixels * dblPixel
        Dim dblLeft As Double = center.Lon * ZoneMetresPerDegree(intScene) - displayPixWidth / 2 * dblPixel
        Dim dblTop As Double = center.Lat * dblMetresPerDegree + displayPixHeight / 2 * dblPixel
        Dim intWest As Integer = CInt(Math.Floor(dblLeft / dblTile))
        Dim intEast As Integer = CInt(Math.Ceiling((dblLeft + displayPixWidth * dblPixel) / dblTile)) - 1
        Dim intNorth As Integer = CInt(Math.Ceiling(dblTop / dblTile)) - 1
        Dim intSouth As Integer = CInt(Math.Floor((dblTop - displayPixHeight * dblPixel) / dblTile))
        Dim abbArea As New AreaBoundingBox
        abbArea.NorthWest = Corner(theme, scale, intScene, intWest, intNorth)
        abbArea.NorthEast = Corner(theme, scale, intScene, intEast, intNorth)
        abbArea.SouthWest = Corner(theme, scale, intScene, intWest, intSouth)
        abbArea.SouthEast = Corner(theme, scale, intScene, intEast, intSouth)
        abbArea.NorthWest.Offset.XOffset = CInt(Math.Floor((dblLeft - intWest * dblTile) / dblPixel))
        abbArea.NorthWest.Offset.YOffset = CInt(Math.Floor(((intNorth + 1) * dblTile - dblTop) / dblPixel))
        Return abbArea
    End Function

    ''' <summary>
    ''' A tile drawn from its id: the theme's colour, a shade that alternates between
    ''' neighbours, a border and the id. JPEG for photo tiles, GIF for topo tiles.
    ''' </summary>
    <WebMethod()> _
    Public Function GetTile(ByVal id As TileId) As Byte()
        If Not GetTileMetaFromTileId(id).TileExists Then
            Throw New ArgumentException("The " & id.Theme.ToString() & " theme has no tiles at " & id.Scale.ToString() & ".")
        End If
        Using bmpTile As New Bitmap(intTilePixels, intTilePixels), grpTile As Graphics = Graphics.FromImage(bmpTile), stream As New MemoryStream, fntId As New Font(FontFamily.GenericSansSerif, 9)
            Dim intShade As Integer = 24 * Math.Abs((id.X + id.Y) Mod 2)
            If id.Theme = TerraService.TS.Theme.Photo Then
                grpTile.Clear(Color.FromArgb(88 + intShade, 104 + intShade, 80 + intShade))
            Else
                grpTile.Clear(Color.FromArgb(240 - intShade, 232 - intShade, 200))
            End If
            grpTile.DrawRectangle(Pens.Black, 0, 0, intTilePixels - 1, intTilePixels - 1)
            grpTile.DrawString(id.Theme.ToString() & " " & id.Scale.ToString() & vbCrLf & "zone " & id.Scene & vbCrLf & "X " & id.X & vbCrLf & "Y " & id.Y, fntId, Brushes.Black, 6, 6)
            If id.Theme = TerraService.TS.Theme.Photo Then
                bmpTile.Save(stream, ImageFormat.Jpeg)
            Else
                bmpTile.Save(stream, ImageFormat.Gif)
            End If
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Topo maps have no 1 m/px tiles. The capture date is made from the id, so that tiles
    ''' differ.
    ''' </summary>
    <WebMethod()> _
    Public Function GetTileMetaFromTileId(ByVal id As TileId) As TileMeta
        Dim dblTile As Double = intTilePixels * MetresPerPixel(id.Scale)
        Dim tmTile As New TileMeta
        tmTile.Id = id
        tmTile.TileExists = Not (id.Theme = TerraService.TS.Theme.Topo And id.Scale = TerraService.TS.Scale.Scale1m)
        tmTile.NorthWest = ZonePoint(id.X * dblTile, (id.Y + 1) * dblTile, id.Scene)
        tmTile.SouthEast = ZonePoint((id.X + 1) * dblTile, id.Y * dblTile, id.Scene)
        tmTile.Capture = New Date(1990, 1, 1).AddDays((Math.Abs(id.X) * 37 + Math.Abs(id.Y) * 101 + id.Theme * 1500) Mod 4000)
        Return tmTile
    End Function

    ''' <summary>
    ''' Places whose name holds placeName, in any case. Every place here has images, so
    ''' imagePresence changes nothing.
    ''' </summary>
    <WebMethod()> _
    Public Function GetPlaceList(ByVal placeName As String, ByVal MaxItems As Integer, ByVal imagePresence As Boolean) As PlaceFacts()
        Return Data.Table("Places.txt").Where(Function(p) p(0).IndexOf(placeName, StringComparison.OrdinalIgnoreCase) >= 0).Take(MaxItems).Select(AddressOf Facts).ToArray()
    End Function

    ''' <summary>
    ''' Places inside the rectangle. UnknownPlaceType, the only type, stands for all places.
    ''' </summary>
    <WebMethod()> _
    Public Function GetPlaceListInRect(ByVal upperLeft As LonLatPt, ByVal lowerRight As LonLatPt, ByVal ptype As PlaceType, ByVal MaxItems As Integer) As PlaceFacts()
        Return Data.Table("Places.txt").Where(Function(p) Data.Inside(Val(p(3)), Val(p(4)), upperLeft.Lat, upperLeft.Lon, lowerRight.Lat, lowerRight.Lon)).Take(MaxItems).Select(AddressOf Facts).ToArray()
    End Function

    ' Places.txt holds per line: city, state, state code, latitude, longitude.
    Private Shared Function Facts(ByVal astrPlace As String()) As PlaceFacts
        Dim pfPlace As New PlaceFacts
        pfPlace.Place = New Place
        pfPlace.Place.City = astrPlace(0)
        pfPlace.Place.State = astrPlace(1)
        pfPlace.Place.Country = "USA"
        Return pfPlace
    End Function

    Private Shared Function PlacePoint(ByVal astrPlace As String()) As LonLatPt
        Dim llpPlace As New LonLatPt
        llpPlace.Lat = Val(astrPlace(3))
        llpPlace.Lon = Val(astrPlace(4))
        Return llpPlace
    End Function

    Private Function Corner(ByVal theme As Theme, ByVal scale As Scale, ByVal intScene As Integer, ByVal intX As Integer, ByVal intY As Integer) As AreaCoordinate
        Dim tidCorner As New TileId
        tidCorner.Theme = theme
        tidCorner.Scale = scale
        tidCorner.Scene = intScene
        tidCorner.X = intX
        tidCorner.Y = intY
        Dim acCorner As New AreaCoordinate
        acCorner.TileMeta = GetTileMetaFromTileId(tidCorner)
        acCorner.Offset = New PixelCoord
        Return acCorner
    End Function

    ' "Scale16m" gives 16.
    Private Shared Function MetresPerPixel(ByVal scale As Scale) As Double
        Return Val(scale.ToString().Substring("Scale".Length))
    End Function

    Private Shared Function ZoneMetresPerDegree(ByVal intScene As Integer) As Double
        Return dblMetresPerDegree * Math.Cos((intScene + 0.5) * Math.PI / 180)
    End Function

    Private Shared Function ZonePoint(ByVal dblX As Double, ByVal dblY As Double, ByVal intScene As Integer) As LonLatPt
        Dim llpPoint As New LonLatPt
        llpPoint.Lon = dblX / ZoneMetresPerDegree(intScene)
        llpPoint.Lat = dblY / dblMetresPerDegree
        Return llpPoint
    End Function

    Private Shared Function SameText(ByVal strA As String, ByVal strB As String) As Boolean
        Return String.Equals(strA, strB, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
