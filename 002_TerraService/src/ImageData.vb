Option Strict On
Option Explicit On 

Imports System.Drawing.Imaging
Imports System.Math

''' <summary>
''' Read-only modal dialog filled from PublicVars; ShowDialog does not dispose it on closing, so one instance is reused.
''' </summary>
Public Class ImageData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Runs on every activation, so the fields and the distances written back to PublicVars are
    ''' recomputed each time the dialog is shown or refocused.
    ''' </summary>
    Private Sub ImageData_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Retrieve values from PublicVars
        txtPixelFormat.Text = PublicVars.strPixFormat
        txtRawFormat.Text = PublicVars.strRawFormat
        txtTiles.Text = PublicVars.intTiles.ToString
        txtOffsetX.Text = PublicVars.intOffsetX.ToString
        txtOffsetY.Text = PublicVars.intOffsetY.ToString

        ' Fix Earliest/Latest
        If PublicVars.datEarliestTile = Today Then
            ' No earliest/lastest, only show tile Bitmap Raw Format, and Number of Tiles
            txtEarliest.Visible = False
            txtLatest.Visible = False
            ' Captions are set in both branches because a reused form may still hold the other
            ' branch's text.
            lblRawFormat.Text = "Tile Bitmap Raw Format:"
            lblTiles.Text = "Number of Tiles:"
        Else
            ' Tile dates are not the same, so show Earliest/Latest date ranges
            txtEarliest.Visible = True
            txtLatest.Visible = True
            lblRawFormat.Text = "Tile Bitmap Raw Format/Earliest:"
            lblTiles.Text = "Number of Tiles/Latest:"
            txtEarliest.Text = PublicVars.datEarliestTile.ToShortDateString
            txtLatest.Text = PublicVars.datLatestTile.ToShortDateString
        End If

        ' Get Image Time, seconds
        txtGetImageTime.Text = Format(PublicVars.lngGetImageTime / 10000000, "#0.000")
        txtLatPoint.Text = PublicVars.dblLatPoint.ToString
        txtLonPoint.Text = PublicVars.dblLonPoint.ToString
        txtLatNW.Text = PublicVars.dblLatNW.ToString
        txtLonNW.Text = PublicVars.dblLonNW.ToString
        txtLatSE.Text = PublicVars.dblLatSE.ToString
        txtLonSE.Text = PublicVars.dblLonSE.ToString

        ' dblTileDistX
        PublicVars.dblTileDistX = PublicVars.GetDistanceKm(PublicVars.dblLatNW, PublicVars.dblLonNW, PublicVars.dblLatNW, PublicVars.dblLonSE)

        txtTileDistX.Text = PublicVars.dblTileDistX.ToString

        ' dblTileDistY
        PublicVars.dblTileDistY = PublicVars.GetDistanceKm(PublicVars.dblLatNW, PublicVars.dblLonNW, PublicVars.dblLatSE, PublicVars.dblLonNW)

        txtTileDistY.Text = PublicVars.dblTileDistY.ToString

        ' Image Distance X and Y
        PublicVars.dblImageDistX = PublicVars.CalculateImageDist(PublicVars.dblTileDistX, "X")
        txtImageDistX.Text = PublicVars.dblImageDistX.ToString

        PublicVars.dblImageDistY = PublicVars.CalculateImageDist(PublicVars.dblTileDistY, "Y")
        txtImageDistY.Text = PublicVars.dblImageDistY.ToString

        ' Replace JPEG string
        lblImageBytes.Text = Replace("JPEG Bitmap Size, bytes:", "JPEG", _
            PublicVars.strRawFormat)

        ' 1234567 shows as "1,234,567"; zero shows as "0".
        txtImageBytes.Text = Format(PublicVars.intImageBytes, "#,###,##0")
        txtImageBase64.Text = Format(PublicVars.intImageBase64, "#,###,##0")

        btnClose.Focus()
    End Sub

    Private Sub btnClose_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnClose.Click

        Me.DialogResult = DialogResult.OK
    End Sub

End Class
