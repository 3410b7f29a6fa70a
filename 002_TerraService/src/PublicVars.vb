Module PublicVars

    Public intTiles As Integer         'Tiles requested
    Public dblLonPoint, dblLatPoint As Double    'Longitude and Latitude of selected point
    Public dblLonNW, dblLatNW As Double    'Longitude and Latitude of NW corner
    Public dblLonSE, dblLatSE As Double    'Longitude and Latitude of SE corner
    Public dblTileDistX, dblTileDistY As Double 'Distance between adjacent tiles in kilometers
    Public dblImageDistX, dblImageDistY As Double 'Image size geodetically
    Public intImageBytes As Integer     'Image size in bytes
    Public intImageBase64 As Integer    'Image size in base64
    Public strPixFormat As String       'Pixel format
    Public strRawFormat As String       'Raw format
    Public intOffsetX, intOffsetY As Integer  'Offset in cropped image
    Public lngGetImageTime As Long  'Time to get image from web
    Public strDescPhoto, strDescTopo, strProjPhoto, strProjTopo As String 'Data for ImageInfo form
    Public strCity, strState As String  'City and state in EnterPlace
    Public blnEnterPlace As Boolean     'Flags if enter place form is active
    Public blnIsFromPlaces As Boolean  'Flags if form opened from PlaceList
    Public blnIsFromLandmarks As Boolean 'Flags if form opened from LandMarks

    ''' <summary>
    ''' Each form is a single shared instance, created when this module is first used. Every caller
    ''' gets the same object until the field is reassigned.
    ''' </summary>
    Public frmImageData As Form = New ImageData  'Image information form
    Public frmPlaces As Form = New PlaceList  'Named place form
    Public frmLandmarks As Form = New LandMarks 'Landmark form

    ''' <summary>
    ''' Today holds the date only, with the time at midnight, and is read once when the module is
    ''' first used.
    ''' </summary>
    Public datEarliestTile As Date = Today 'Earliest tile date
    Public datLatestTile As Date = Today 'Latest tile date

    'Converts a Latitude/Longitude pair to Distance in Kilometers using the spherical law of cosines
    Public Function GetDistanceKm(ByVal dblLat1 As Double, ByVal dblLon1 As Double, ByVal dblLat2 As Double, ByVal dblLon2 As Double) As Double
        Dim dblLonDif As Double, dblCompute As Double
        ' Only the difference in longitude matters, so the order of the two points does not change
        ' the result.
        dblLonDif = dblLon1 - dblLon2
        dblCompute = Math.Sin(DegreesToRadians(dblLat1)) * Math.Sin(DegreesToRadians(dblLat2)) + Math.Cos(DegreesToRadians(dblLat1)) * Math.Cos(DegreesToRadians(dblLat2)) * Math.Cos(DegreesToRadians(dblLonDif))
        ' The result is the central angle in radians, from 0 to pi. It is turned back into degrees
        ' only because the mile factors below are per degree. Rounding can take the cosine of
        ' two equal points just above 1, so it is kept at 1 there.
        dblCompute = Math.Acos(Math.Min(dblCompute, 1))  'Get the radians
        dblCompute = RadiansToDegrees(dblCompute) 'Get the degrees
        'Now calculate the distance -
        '	Degrees * 60 gives Nautical miles
        '	Degrees * 60 * 1.1515 gives Statute miles
        '	Degrees * 60 * 1.1515 * 1.609344 gives Kilometers
        dblCompute = dblCompute * 60 * 1.1515
        ' One degree of arc gives 60 * 1.1515 * 1.609344, about 111.19 km. So points 1 degree of
        ' latitude apart on the same meridian come out near 111.19 km.
        GetDistanceKm = dblCompute * 1.609344
    End Function

    'Make sure trig functions work in degrees
    Public Function DegreesToRadians(ByVal deg As Double) As Double
        DegreesToRadians = deg * Math.PI / 180D
    End Function
    Public Function RadiansToDegrees(ByVal rad As Double) As Double
        RadiansToDegrees = rad * 180D / Math.PI
    End Function

    'Calculates the side of the image geodetically given the side of the image geometrically in pixels
    Public Function CalculateImageDist(ByVal dblTileDist As Double, ByVal strAxis As String) As Double
        Dim intImageDist As Integer    'Geometric size of image.
        ' The image size depends on intTiles, so intTiles must be set before this is called. Any
        ' value other than 12, 15, 16 or 20 leaves intImageDist at 0. The floating-point division
        ' below then returns Infinity, or NaN when dblTileDist is also 0. It does not raise an
        ' error.
        Select Case intTiles
            Case 12  'Closest
                ' Any axis string other than an exact, case-sensitive "X" is treated as the Y
                ' axis.
                If strAxis = "X" Then
                    intImageDist = 800  'Size of image along X axis
                Else
                    intImageDist = 600  'Size of image along Y axis
                End If
            Case 15 'Second closest
                If strAxis = "X" Then
                    intImageDist = 1000 'Size of image along X axis
                Else
                    intImageDist = 600 'Size of image along Y axis
                End If
            Case 16 'Second farthest.  I wanted to make this smaller but because of projection changes
                    'it doesn't work as well.  Shorter dimension was 720 (Approx).  Sized up by 10 percent
                If strAxis = "X" Then
                    intImageDist = 800  'Size of image along X axis
                Else
                    intImageDist = 800  'Size of image along Y axis
                End If
            Case 20  'Farthest
                If strAxis = "X" Then
                    intImageDist = 1000 'Size of image along X axis
                Else
                    intImageDist = 800  'Size of image along Y axis
                End If
        End Select
        'Size of one pixel in km = Image distance (in top or left pixel)/Geometric image distance
        'Image distance in km = Pixels * distance km
        If strAxis = "X" Then
            ' Example: with intTiles = 12 and dblTileDist = 0.2, X gives 0.2 * 640 / 800 = 0.16,
            ' and Y gives 0.2 * 480 / 600 = 0.16.
            CalculateImageDist = dblTileDist * 640 / intImageDist
        Else
            CalculateImageDist = dblTileDist * 480 / intImageDist
        End If
    End Function

    Public Sub AbbreviateState()
        ' This works on the shared strState in place, so strState must be set before the call.
        ' Matching ignores case but needs exact spelling and spacing. A name with no match,
        ' including a value that is already a two-letter code, is left unchanged.
        Select Case UCase(strState)
            Case "ALABAMA"
                strState = "AL"
            Case "ALASKA"
                strState = "AK"
            Case "AMERICAN SAMOA"
                strState = "AS"
            Case "ARIZONA"
                strState = "AZ"
            Case "ARKANSAS"
                strState = "AR"
            Case "CALIFORNIA"
                strState = "CA"
            Case "COLORADO"
                strState = "CO"
            Case "CONNECTICUT"
                strState = "CT"
            Case "DELAWARE"
                strState = "DE"
            Case "DISTRICT OF COLUMBIA"
                strState = "DC"
            Case "FEDERATED STATES OF MICRONESIA"
                strState = "FM"
            Case "FLORIDA"
                strState = "FL"
            Case "GEORGIA"
                strState = "GA"
            Case "GUAM"
                strState = "GU"
            Case "HAWAII"
                strState = "HI"
            Case "IDAHO"
                strState = "ID"
            Case "ILLINOIS"
                strState = "IL"
            Case "INDIANA"
                strState = "IN"
            Case "IOWA"
                strState = "IA"
            Case "KANSAS"
                strState = "KS"
            Case "KENTUCKY"
                strState = "KY"
            Case "LOUISIANA"
                strState = "LA"
            Case "MAINE"
                strState = "ME"
            Case "MARSHALL ISLANDS"
                strState = "MH"
            Case "MARYLAND"
                strState = "MD"
            Case "MASSACHUSETTS"
                strState = "MA"
            Case "MICHIGAN"
                strState = "MI"
            Case "MINNESOTA"
                strState = "MN"
            Case "MISSISSIPPI"
                strState = "MS"
            Case "MISSOURI"
                strState = "MO"
            Case "MONTANA"
                strState = "MT"
            Case "NEBRASKA"
                strState = "NE"
            Case "NEVADA"
                strState = "NV"
            Case "NEW HAMPSHIRE"
                strState = "NH"
            Case "NEW JERSEY"
                strState = "NJ"
            Case "NEW MEXICO"
                strState = "NM"
            Case "NEW YORK"
                strState = "NY"
            Case "NORTH CAROLINA"
                strState = "NC"
            Case "NORTH DAKOTA"
                strState = "ND"
            Case "NORTHERN MARIANA ISLANDS"
                strState = "MP"
            Case "OHIO"
                strState = "OH"
            Case "OKLAHOMA"
                strState = "OK"
            Case "OREGON"
                strState = "OR"
            Case "PALAU"
                strState = "PW"
            Case "PENNSYLVANIA"
                strState = "PA"
            Case "PUERTO RICO"
                strState = "PR"
            Case "RHODE ISLAND"
                strState = "RI"
            Case "SOUTH CAROLINA"
                strState = "SC"
            Case "SOUTH DAKOTA"
                strState = "SD"
            Case "TENNESSEE"
                strState = "TN"
            Case "TEXAS"
                strState = "TX"
            Case "UTAH"
                strState = "UT"
            Case "VERMONT"
                strState = "VT"
            Case "VIRGIN ISLANDS"
                strState = "VI"
            Case "VIRGINIA"
                strState = "VA"
            Case "WASHINGTON"
                strState = "WA"
            Case "WEST VIRGINIA"
                strState = "WV"
            Case "WISCONSIN"
                strState = "WI"
            Case "WYOMING"
                strState = "WY"
        End Select
    End Sub

End Module
