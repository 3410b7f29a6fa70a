' Part of the stand-in for the TerraServer-USA web services: reads its data files.
Imports System.IO
Imports System.Web

Module Data

    ''' <summary>
    ''' The tab-separated rows of a file of this folder; empty lines and lines starting with #
    ''' are left out.
    ''' </summary>
    Public Function Table(ByVal strFile As String) As String()()
        Return File.ReadAllLines(Path.Combine(HttpRuntime.AppDomainAppPath, strFile)).Where(Function(s) s <> "" AndAlso Not s.StartsWith("#")).Select(Function(s) s.Split(ControlChars.Tab)).ToArray()
    End Function

    Public Function Inside(ByVal dblLat As Double, ByVal dblLon As Double, ByVal dblNorth As Double, ByVal dblWest As Double, ByVal dblSouth As Double, ByVal dblEast As Double) As Boolean
        Return dblLat <= dblNorth And dblLat >= dblSouth And dblLon >= dblWest And dblLon <= dblEast
    End Function

End Module
