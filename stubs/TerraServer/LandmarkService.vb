' Stand-in for the Landmark web service (LandmarkService.asmx), with only the methods that the
' program calls. Landmark types and their shapes come from LandmarkTypes.txt, point landmarks
' (name, type, latitude, longitude) from Landmarks.txt.
Imports System.Web.Services
Imports TerraService.LM

<WebService([Namespace]:="http://terraserver-usa.com/LandmarkServer/")> _
Public Class LandmarkService
    Inherits WebService

    <WebMethod()> _
    Public Function GetLandmarkTypes() As LandmarkType()
        Return Data.Table("LandmarkTypes.txt").Select(Function(t) New LandmarkType With {.Type = t(0), .ShapeType = CType([Enum].Parse(GetType(ShapeType), t(1)), ShapeType)}).ToArray()
    End Function

    <WebMethod()> _
    Public Function CountOfLandmarkPointsByRect(ByVal rect As BoundingRect, ByVal types() As String) As Integer
        Return GetLandmarkPointsByRect(rect, types).Length
    End Function

    ''' <summary>
    ''' The point landmarks of the given types inside the rectangle.
    ''' </summary>
    <WebMethod()> _
    Public Function GetLandmarkPointsByRect(ByVal rect As BoundingRect, ByVal types() As String) As LandmarkPoint()
        Return Data.Table("Landmarks.txt").Where(Function(l) types.Contains(l(1)) AndAlso Data.Inside(Val(l(2)), Val(l(3)), rect.UpperLeft.Lat, rect.UpperLeft.Lon, rect.LowerRight.Lat, rect.LowerRight.Lon)) _
            .Select(Function(l) New LandmarkPoint With {.Name = l(0), .Type = l(1), .TypeDescription = l(1), .ShapeType = ShapeType.Point, .Point = New LonLatPt With {.Lat = Val(l(2)), .Lon = Val(l(3))}}).ToArray()
    End Function

End Class
