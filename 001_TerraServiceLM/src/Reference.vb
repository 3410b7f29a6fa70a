' Acts as a SOAP client for a landmark query web service, together with the XML-serializable data
' types that the service exchanges. LandmarkService inherits SoapHttpClientProtocol, and each of
' its operations comes in three forms: a blocking call through Invoke, and a BeginInvoke/EndInvoke
' pair for asynchronous use. Every form packs its arguments into an object array and casts the
' first element of the reply array to the declared result type. The queries take a BoundingRect
' built from two LonLatPt corners plus an array of type strings, and they return either
' LandmarkType or LandmarkPoint arrays or integer counts.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' XmlInclude lets the serializer handle LandmarkBase, and through the include on LandmarkBase it
''' also handles LandmarkPoint, when building this proxy's requests and replies.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(LandmarkBase)),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="LandmarkServiceSoap", [Namespace]:="http://terraserver-usa.com/LandmarkServer/")>  _
Public Class LandmarkService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    Public Sub New()
        MyBase.New
        ' The endpoint is fixed here, but callers can assign Url again before making a call to
        ' reach a different host.
        Me.Url = "http://www.terraserver-usa.com/LandmarkService.asmx"
    End Sub

    ''' <summary>
    ''' Wrapped style places the parameters inside an element named after the operation, and Literal
    ''' use writes them with no SOAP encoding type annotations.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/LandmarkServer/GetLandmarkTypes", RequestNamespace:="http://terraserver-usa.com/LandmarkServer/", ResponseNamespace:="http://terraserver-usa.com/LandmarkServer/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetLandmarkTypes() As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> LandmarkType()
        ' The empty array is there because this operation takes no parameters, and the name string
        ' must match this method's name so that Invoke can find its SOAP attribute.
        Dim results() As Object = Me.Invoke("GetLandmarkTypes", New Object(-1) {})
        ' Invoke returns the reply's values in order, and element 0 is the operation's return
        ' value.
        Return CType(results(0),LandmarkType())
    End Function

    Public Function BeginGetLandmarkTypes(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Starts the same request without blocking, and asyncState comes back to the caller
        ' through the IAsyncResult that is passed to the callback.
        Return Me.BeginInvoke("GetLandmarkTypes", New Object(-1) {}, callback, asyncState)
    End Function

    Public Function EndGetLandmarkTypes(ByVal asyncResult As System.IAsyncResult) As LandmarkType()
        ' Needs the IAsyncResult from the matching Begin call, waits until the reply has arrived,
        ' and raises any fault from that call here rather than in the Begin call.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),LandmarkType())
    End Function

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/LandmarkServer/CountOfLandmarkPointsByRect", RequestNamespace:="http://terraserver-usa.com/LandmarkServer/", ResponseNamespace:="http://terraserver-usa.com/LandmarkServer/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CountOfLandmarkPointsByRect(ByVal rect As BoundingRect, ByVal types() As String) As Integer
        ' The array order has to match the parameter order, rect and then types, because the
        ' serializer writes the values in that position order inside the request element.
        Dim results() As Object = Me.Invoke("CountOfLandmarkPointsByRect", New Object() {rect, types})
        Return CType(results(0),Integer)
    End Function

    Public Function BeginCountOfLandmarkPointsByRect(ByVal rect As BoundingRect, ByVal types() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Sends the same two arguments as the blocking count call, in the same order.
        Return Me.BeginInvoke("CountOfLandmarkPointsByRect", New Object() {rect, types}, callback, asyncState)
    End Function

    Public Function EndCountOfLandmarkPointsByRect(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Integer)
    End Function

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/LandmarkServer/GetLandmarkPointsByRect", RequestNamespace:="http://terraserver-usa.com/LandmarkServer/", ResponseNamespace:="http://terraserver-usa.com/LandmarkServer/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetLandmarkPointsByRect(ByVal rect As BoundingRect, ByVal types() As String) As LandmarkPoint()
        ' Each element of the reply array may be a LandmarkPoint or its LandmarkBase parent,
        ' because both are included for serialization.
        Dim results() As Object = Me.Invoke("GetLandmarkPointsByRect", New Object() {rect, types})
        Return CType(results(0),LandmarkPoint())
    End Function

    Public Function BeginGetLandmarkPointsByRect(ByVal rect As BoundingRect, ByVal types() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetLandmarkPointsByRect", New Object() {rect, types}, callback, asyncState)
    End Function

    Public Function EndGetLandmarkPointsByRect(ByVal asyncResult As System.IAsyncResult) As LandmarkPoint()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),LandmarkPoint())
    End Function

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://terraserver-usa.com/LandmarkServer/CountOfLandmarkShapesByRect", RequestNamespace:="http://terraserver-usa.com/LandmarkServer/", ResponseNamespace:="http://terraserver-usa.com/LandmarkServer/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CountOfLandmarkShapesByRect(ByVal rect As BoundingRect, ByVal types() As String) As Integer
        ' Shape counting takes the same rectangle and type filter as point counting but targets a
        ' separate service operation.
        Dim results() As Object = Me.Invoke("CountOfLandmarkShapesByRect", New Object() {rect, types})
        Return CType(results(0),Integer)
    End Function

    Public Function BeginCountOfLandmarkShapesByRect(ByVal rect As BoundingRect, ByVal types() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CountOfLandmarkShapesByRect", New Object() {rect, types}, callback, asyncState)
    End Function

    Public Function EndCountOfLandmarkShapesByRect(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Integer)
    End Function
End Class

''' <summary>
''' Pairs a type string with the geometry kind it uses.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/LandmarkServer/")>  _
Public Class LandmarkType

    Public ShapeType As ShapeType

    Public Type As String
End Class

''' <summary>
''' Without this include, a derived LandmarkPoint element could not be read where the schema
''' declares LandmarkBase.
''' </summary>
<System.Xml.Serialization.XmlIncludeAttribute(GetType(LandmarkPoint)),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/LandmarkServer/")>  _
Public Class LandmarkBase

    Public Type As String

    Public Name As String

    Public FipsCode As String

    Public TypeDescription As String

    Public ShapeType As ShapeType
End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/LandmarkServer/")>  _
Public Class LandmarkPoint
    Inherits LandmarkBase

    ''' <summary>
    ''' The location is stored as a longitude and latitude pair.
    ''' </summary>
    Public Point As LonLatPt
End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/LandmarkServer/")>  _
Public Class LonLatPt

    Public Lon As Double

    Public Lat As Double
End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/LandmarkServer/")>  _
Public Class BoundingRect

    ''' <summary>
    ''' The corners are sent exactly as given, because no check of their order or range happens on
    ''' the client side.
    ''' </summary>
    Public UpperLeft As LonLatPt

    Public LowerRight As LonLatPt
End Class

''' <summary>
''' The serializer writes and reads these members by their names, so renaming one would break the
''' mapping to the service's values.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://terraserver-usa.com/LandmarkServer/")>  _
Public Enum ShapeType

    [Null]

    Point

    PolyLine

    Polygon
End Enum
