''' <summary>
''' Places List dialog. In Selection lists the places inside the current image; New Selection
''' lists the places whose name matches what the user types. The chosen place goes back to the
''' main window through PublicVars.strCity and strState; the dialog ends through its DialogResult.
''' </summary>
Public Class PlaceList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private aplPlaces() As TS.PlaceFacts
    ' Set while the dialog is hidden. Activated also comes when the dialog only regains the
    ' focus, and then the list is kept.
    Private blnReload As Boolean = True

    Private Sub PlaceList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not blnReload Then
            Return
        End If
        blnReload = False
        lstPlaces.Items.Clear()
        btnGetPlace.Enabled = False
        lblPlace.Visible = PublicVars.blnEnterPlace
        txtPlace.Visible = PublicVars.blnEnterPlace
        btnFind.Visible = PublicVars.blnEnterPlace
        If PublicVars.blnEnterPlace Then
            Me.Text = "New Selection"
            txtPlace.Focus()
        Else
            Me.Text = "Places in Current Selection"
            ' Lets the dialog paint before the blocking web service call.
            Application.DoEvents()
            ListPlaces()
        End If
    End Sub

    Private Sub PlaceList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            blnReload = True
        End If
    End Sub

    ''' <summary>
    ''' Asks the TerraServer for the places matching the typed name (New Selection) or lying
    ''' inside the current image (In Selection), and lists them as "City, State".
    ''' </summary>
    Private Sub ListPlaces()
        Dim tsPlaces As New TS.TerraService
        Dim llpNW As New TS.LonLatPt
        Dim llpSE As New TS.LonLatPt
        Dim n As Integer
        Try
            Me.Cursor = Cursors.WaitCursor
            tsPlaces.Timeout = 30000
            If PublicVars.blnEnterPlace Then
                aplPlaces = tsPlaces.GetPlaceList(txtPlace.Text, 100, True)
            Else
                llpNW.Lat = PublicVars.dblLatNW
                llpNW.Lon = PublicVars.dblLonNW
                llpSE.Lat = PublicVars.dblLatSE
                llpSE.Lon = PublicVars.dblLonSE
                aplPlaces = tsPlaces.GetPlaceListInRect(llpNW, llpSE, TS.PlaceType.UnknownPlaceType, 100)
            End If
            lstPlaces.Items.Clear()
            For n = 0 To aplPlaces.Length - 1
                lstPlaces.Items.Add(aplPlaces(n).Place.City & ", " & aplPlaces(n).Place.State)
            Next n
        Catch exError As Exception
            MsgBox(exError.Message & exError.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ListPlaces()
    End Sub

    Private Sub lstPlaces_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPlaces.SelectedIndexChanged
        btnGetPlace.Enabled = lstPlaces.SelectedIndex >= 0
    End Sub

    ''' <summary>
    ''' Hands the selected place to the main window, which shows it once the dialog is gone.
    ''' </summary>
    Private Sub btnGetPlace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetPlace.Click
        If lstPlaces.SelectedIndex >= 0 Then
            PublicVars.strCity = aplPlaces(lstPlaces.SelectedIndex).Place.City
            PublicVars.strState = aplPlaces(lstPlaces.SelectedIndex).Place.State
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub lstPlaces_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPlaces.DoubleClick
        btnGetPlace_Click(Nothing, Nothing)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
