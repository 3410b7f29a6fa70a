Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TS

    ''' <summary>
    ''' Proxy for the TerraServer web service. The SOAPAction and namespaces must match the
    ''' service exactly; Literal/Wrapped puts the parameters inside an element named after the
    ''' method.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TerraServiceSoap", [Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class TerraService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each instance starts pointed at TerraService2.asmx. The base class posts every Invoke to
        ''' whatever Url holds at call time, so a caller may set another Url, or a Timeout as
        ''' PlaceList does, between construction and the first call.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://www.terraserver-usa.com/TerraService2.asmx"
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/terraserver/GetTheme", RequestNamespace:="http://terraserver-usa.com/terraserver/", ResponseNamespace:="http://terraserver-usa.com/terraserver/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTheme(ByVal theme As Theme) As ThemeInfo
            ' Invoke serializes this argument array against the method's parameters by position,
            ' so the array order must match the signature. It blocks until the response arrives
            ' and raises a SoapException when the service answers with a fault. The theme goes out
            ' as its member name, Photo or Topo.
            Dim results() As Object = Me.Invoke("GetTheme", New Object() {theme})
            ' Invoke returns the response values with the method's return value at index 0. If
            ' that element is Nothing, CType passes Nothing through rather than throwing.
            Return CType(results(0),ThemeInfo)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/terraserver/ConvertPlaceToLonLatPt", RequestNamespace:="http://terraserver-usa.com/terraserver/", ResponseNamespace:="http://terraserver-usa.com/terraserver/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConvertPlaceToLonLatPt(ByVal place As Place) As LonLatPt
            ' In Wrapped style each parameter name becomes an element name, so the argument
            ' travels as a place element holding City, State and Country. A field left Nothing is
            ' left out of the XML.
            Dim results() As Object = Me.Invoke("ConvertPlaceToLonLatPt", New Object() {place})
            Return CType(results(0),LonLatPt)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/terraserver/GetAreaFromPt", RequestNamespace:="http://terraserver-usa.com/terraserver/", ResponseNamespace:="http://terraserver-usa.com/terraserver/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAreaFromPt(ByVal center As LonLatPt, ByVal theme As Theme, ByVal scale As Scale, ByVal displayPixWidth As Integer, ByVal displayPixHeight As Integer) As AreaBoundingBox
            ' The five values go in declared order. Theme and scale travel as enum names, so
            ' Scale.Scale16m is written as the text Scale16m, not as its number 4. The two
            ' Integers are the display size in pixels.
            Dim results() As Object = Me.Invoke("GetAreaFromPt", New Object() {center, theme, scale, displayPixWidth, displayPixHeight})
            Return CType(results(0),AreaBoundingBox)
        End Function

        ''' <summary>
        ''' The tile's image file as it is stored: JPEG for photos, GIF for topo maps.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/terraserver/GetTile", RequestNamespace:="http://terraserver-usa.com/terraserver/", ResponseNamespace:="http://terraserver-usa.com/terraserver/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTile(ByVal id As TileId) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The response carries the image as base64 text. The XmlElement DataType on the return
            ' value turns it back into these bytes before the cast.
            Dim results() As Object = Me.Invoke("GetTile", New Object() {id})
            Return CType(results(0),Byte())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/terraserver/GetTileMetaFromTileId", RequestNamespace:="http://terraserver-usa.com/terraserver/", ResponseNamespace:="http://terraserver-usa.com/terraserver/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTileMetaFromTileId(ByVal id As TileId) As TileMeta
            ' The id goes out with all five of its fields, so the answer concerns exactly that
            ' tile. Only metadata comes back, no image.
            Dim results() As Object = Me.Invoke("GetTileMetaFromTileId", New Object() {id})
            Return CType(results(0),TileMeta)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/terraserver/GetPlaceList", RequestNamespace:="http://terraserver-usa.com/terraserver/", ResponseNamespace:="http://terraserver-usa.com/terraserver/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPlaceList(ByVal placeName As String, ByVal MaxItems As Integer, ByVal imagePresence As Boolean) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> PlaceFacts()
            ' Request element names come from the parameter names, including MaxItems with its
            ' capital M, so renaming a parameter changes the message the service must read.
            ' MaxItems caps how many PlaceFacts come back, and PlaceList asks for 100.
            Dim results() As Object = Me.Invoke("GetPlaceList", New Object() {placeName, MaxItems, imagePresence})
            Return CType(results(0),PlaceFacts())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/terraserver/GetPlaceListInRect", RequestNamespace:="http://terraserver-usa.com/terraserver/", ResponseNamespace:="http://terraserver-usa.com/terraserver/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPlaceListInRect(ByVal upperLeft As LonLatPt, ByVal lowerRight As LonLatPt, ByVal ptype As PlaceType, ByVal MaxItems As Integer) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> PlaceFacts()
            ' upperLeft is the north-west corner and lowerRight the south-east one. PlaceList
            ' fills them from PublicVars dblLatNW/dblLonNW and dblLatSE/dblLonSE.
            Dim results() As Object = Me.Invoke("GetPlaceListInRect", New Object() {upperLeft, lowerRight, ptype, MaxItems})
            Return CType(results(0),PlaceFacts())
        End Function
    End Class

    ''' <summary>
    ''' XmlSerializer writes public fields as elements named after them, so renaming a field
    ''' changes the message and breaks the match with the service.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class ThemeInfo

        Public Description As String

        Public ProjectionName As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class LonLatPt

        ''' <summary>
        ''' XmlSerializer writes and expects fields in declaration order, so Lon stays ahead of Lat.
        ''' </summary>
        Public Lon As Double

        Public Lat As Double
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class Place

        ''' <summary>
        ''' PlaceList shows City and State as "City, State" and hands both back through PublicVars.
        ''' Country is not read there.
        ''' </summary>
        Public City As String

        Public State As String

        Public Country As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class PlaceFacts

        ''' <summary>
        ''' Place is the only field mapped, so XmlSerializer skips any other facts the service sends
        ''' about a place instead of failing on them.
        ''' </summary>
        Public Place As Place
    End Class

    ''' <summary>
    ''' The four corner tiles of an area. Only the NW corner's Offset is read: it is where the
    ''' area starts inside that tile, in pixels.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class AreaBoundingBox

        Public NorthWest As AreaCoordinate

        Public NorthEast As AreaCoordinate

        Public SouthWest As AreaCoordinate

        Public SouthEast As AreaCoordinate
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class AreaCoordinate

        ''' <summary>
        ''' This TileMeta carries the corner tile's Id, which is what GetTile takes to fetch that
        ''' tile.
        ''' </summary>
        Public TileMeta As TileMeta

        Public Offset As PixelCoord
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class PixelCoord

        Public XOffset As Integer

        Public YOffset As Integer
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class TileMeta

        Public Id As TileId

        Public TileExists As Boolean

        ''' <summary>
        ''' NorthWest and SouthEast together bound the ground that the tile covers.
        ''' </summary>
        Public NorthWest As LonLatPt

        Public SouthEast As LonLatPt

        ''' <summary>
        ''' Arrives as dateTime text, which XmlSerializer parses into a Date.
        ''' </summary>
        Public Capture As Date
    End Class

    ''' <summary>
    ''' X grows eastward and Y northward. Theme, Scale and Scene (the projection zone) are what
    ''' the service needs to find the tile again, so a copy with new X and Y names a neighbour.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Class TileId

        ''' <summary>
        ''' Theme and Scale travel by name like every enum here, while Scene, X and Y are plain
        ''' integers. For the tile east of an id, copy the id and add 1 to X; for the tile south of
        ''' it, subtract 1 from Y.
        ''' </summary>
        Public Theme As Theme

        Public Scale As Scale

        Public Scene As Integer

        Public X As Integer

        Public Y As Integer
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Enum Theme

        ''' <summary>
        ''' Inside the program Photo is 0 and Topo is 1, but only the names Photo and Topo appear in
        ''' the messages.
        ''' </summary>
        Photo

        Topo
    End Enum

    ''' <summary>
    ''' Enum members are sent by name, and the name gives the metres per pixel.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Enum Scale

        ''' <summary>
        ''' Each member doubles the one before, and their values run from 0 to 8. Value n therefore
        ''' means 2^n metres per pixel: Scale16m is 4, and 2^4 = 16. Stepping the value by one
        ''' halves or doubles the ground each pixel covers.
        ''' </summary>
        Scale1m

        Scale2m

        Scale4m

        Scale8m

        Scale16m

        Scale32m

        Scale64m

        Scale128m

        Scale256m
    End Enum

    ''' <summary>
    ''' UnknownPlaceType asks for places of every type.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/terraserver/")>  _
    Public Enum PlaceType

        ''' <summary>
        ''' The only member, with value 0, sent as the text UnknownPlaceType.
        ''' </summary>
        UnknownPlaceType
    End Enum
End Namespace
