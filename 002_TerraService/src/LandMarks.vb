Option Explicit On 

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class LandMarks
	Inherits System.Windows.Forms.Form

	Public Sub New()
           MyBase.New()

           'This call is required by the Windows Form Designer.
           InitializeComponent()

       End Sub

	Private LM As LM.LandmarkService
	Private brRect As LM.BoundingRect = New LM.BoundingRect
	Private llpNW As LM.LonLatPt = New LM.LonLatPt
	Private llpSE As LM.LonLatPt = New LM.LonLatPt

	Private dblLastLat As Double
	Private dblLastLon As Double

	Private aptLatLon() As LM.LonLatPt
	Private lmPoint As LM.LonLatPt = New LM.LonLatPt
	Private strTempCity As String
	Private blnListsLoaded As Boolean

	''' <summary>
	''' Landmark_Activating handles showing the form.  It will connect to the service, and lists all point landmark types that have hits.
	''' </summary>
	''' <param name="sender"></param><param name="e"></param>
	''' <remarks></remarks>
	Private Sub LandMarks_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

		' These fields are only set when a landmark is chosen, so reopening the dialog at that
		' same point keeps the current lists and makes no service calls. So does focusing the
		' dialog again while the image is still the one whose lists were loaded in full.
		If PublicVars.dblLonPoint = dblLastLon And PublicVars.dblLatPoint = dblLastLat Or _
			blnListsLoaded And llpNW.Lat = PublicVars.dblLatNW And llpNW.Lon = PublicVars.dblLonNW And _
			llpSE.Lat = PublicVars.dblLatSE And llpSE.Lon = PublicVars.dblLonSE Then
			Return
		End If
		blnListsLoaded = False

		Me.Text = "Landmarks in " & PublicVars.strCity & ", " & PublicVars.strState

		' Lets the new title paint before the blocking web service calls below.
		Application.DoEvents()

		'Puts the current screen coordinates into a landmark lonlatrect
		llpNW.Lat = PublicVars.dblLatNW
		llpNW.Lon = PublicVars.dblLonNW
		brRect.UpperLeft = llpNW
		llpSE.Lat = PublicVars.dblLatSE
		llpSE.Lon = PublicVars.dblLonSE
		brRect.LowerRight = llpSE

		'sets a that landmark service to the web reference
		LM = New LM.LandmarkService()

		'Lets the service load the landamrk types
		Dim lmTypes As LM.LandmarkType()

		Me.Cursor = Cursors.WaitCursor

		lmTypes = LM.GetLandmarkTypes()

		'Setups everything
		lstTypes.Items.Clear()
		lstTypes.CheckOnClick = True
		lstLandmarks.Items.Clear()

		Application.DoEvents()

		'Sets up some arguments that will be passed into the landmark service
		Dim intLandmarks As Integer
		Dim i As Integer
		' One-element array, refilled on each pass, so each type is counted on its own.
		Dim astrTypes(0) As String

		For i = 0 To lmTypes.Length - 1
			astrTypes(0) = lmTypes(i).Type
			'Guts out any landmark types that return a nothing at a glance for optimization purpose
			If InStr("Institution Recreation Area Transportation Terminal Unknown", astrTypes(0)) = 0 Then
				intLandmarks = LM.CountOfLandmarkPointsByRect(brRect, astrTypes)

				If intLandmarks > 0 Then
					If lmTypes(i).ShapeType = Global.TerraService.LM.ShapeType.Point Then
						' The " (count)" suffix is cut off again in btnGetLMs_Click, so both
						' places must keep this format.
						lstTypes.Items.Add(lmTypes(i).Type & " (" & intLandmarks.ToString() & ")")
					End If
				End If

			End If
		Next i

		If lstTypes.Items.Count > 0 Then
			btnGetLMs.Enabled = True
		End If
		blnListsLoaded = True

		Me.Cursor = Cursors.Default

	End Sub

	''' <summary>
	''' Filles the listbox with all the landmarks of the type/types chosen by the user.  
	''' </summary>
	''' <param name="sender"></param><param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnGetLMs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetLMs.Click

		Dim lmPoints As LM.LandmarkPoint()
		Dim n As Integer
		Dim strItem As String
		Dim objItem As Object
		Dim strType As String

		Try

			'Loops through the slected items and returns a string array of the selected types
			Dim strTypes(lstTypes.CheckedItems.Count - 1) As String

			For Each objItem In lstTypes.CheckedItems
				strType = objItem.ToString()
				' Keeps the text before the first " (", e.g. "Church (12)" gives "Church".
				strType = Mid(strType, 1, InStr(strType, " (") - 1)
				strTypes(n) = strType
				n = n + 1
			Next objItem

			'Calls the web service
			lmPoints = LM.GetLandmarkPointsByRect(brRect, strTypes)

			'Prints the resluts
			ReDim aptLatLon(lmPoints.Length - 1)
			lstLandmarks.Items.Clear()

			For n = 0 To lmPoints.Length - 1
				strItem = lmPoints(n).Name & " (" & lmPoints(n).Type & ")"
				lstLandmarks.Items.Add(strItem)
				aptLatLon(n) = lmPoints(n).Point
			Next n
	
		Catch exError As Exception
			MsgBox(exError.Message & exError.StackTrace)
		End Try
	End Sub

	''' <summary>
	''' Procedure for when a landmark is selected.  It will save the point as the current point. Enables the GoTo button, and saves the landmark name as the temp city.
	''' </summary>
	''' <remarks></remarks>
	Private Sub SelectLandmark()
		If lstLandmarks.SelectedIndex >= 0 Then
			With lstLandmarks
				lmPoint = aptLatLon(.SelectedIndex)
				strTempCity = .Items(.SelectedIndex).ToString()
				strTempCity = Replace(strTempCity, "(historical)", "[Historical]")
			End With
			btnGetLM.Enabled = True
			' Set on selection alone, before GoTo is pressed; Cancel clears it again.
			PublicVars.blnIsFromLandmarks = True
		End If
	End Sub

	''' <summary>
	''' Goes to which ever landmark is currently selected.
	''' </summary>
	''' <param name="sender"></param><param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnGetLM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetLM.Click

		' Re-reads the selection so a double-click takes the item under it. With nothing
		' selected, the last chosen point is kept.
		SelectLandmark()

		PublicVars.dblLonPoint = lmPoint.Lon
		PublicVars.dblLatPoint = lmPoint.Lat
		' Lets the next Activated skip reloading while the map stays at this landmark.
		dblLastLon = PublicVars.dblLonPoint
		dblLastLat = PublicVars.dblLatPoint
		PublicVars.strCity = strTempCity

		Hide()

	End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

		PublicVars.blnIsFromLandmarks = False
		Hide()

	End Sub

	''' <summary>
	''' Selects a landmark
	''' </summary>
	''' <param name="sender"></param><param name="e"></param>
	''' <remarks></remarks>
	Private Sub lstLandmarks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLandmarks.SelectedIndexChanged
		SelectLandmark()

	End Sub

	''' <summary>
	''' Double click does what a selet and a press on the GoTo button does.
	''' </summary>
	''' <param name="sender"></param><param name="e"></param>
	''' <remarks></remarks>
	Private Sub lstLandmarks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLandmarks.DoubleClick
		btnGetLM_Click(Nothing, Nothing)
	End Sub

	Private Sub LandMarks_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		Me.Hide()
		' The form is only hidden, so its lists and last point survive for the next showing.
		e.Cancel = True
	End Sub
End Class
