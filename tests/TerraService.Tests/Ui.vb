Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

' xunit runs the test classes one at a time: they share the program's forms and PublicVars.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's main form, with the mouse, the keyboard and the painting that a user's
''' actions raise.
''' </summary>
Friend Class Program
    Inherits TerraService.TerraService

    Public Sub Press(ByVal button As MouseButtons)
        OnMouseDown(New MouseEventArgs(button, 1, 320, 240, 0))
    End Sub

    Public Sub Press(ByVal keyData As Keys)
        OnKeyDown(New KeyEventArgs(keyData))
    End Sub

    ''' <summary>
    ''' What the form paints over its client area.
    ''' </summary>
    Public Function Painted() As Bitmap
        Dim bmpPainted As New Bitmap(640, 480)
        Using grpPainted As Graphics = Graphics.FromImage(bmpPainted)
            OnPaint(New PaintEventArgs(grpPainted, New Rectangle(0, 0, 640, 480)))
        End Using
        Return bmpPainted
    End Function

    ''' <summary>
    ''' The image the form holds now.
    ''' </summary>
    Public Function Image() As Bitmap
        Return CType(GetType(TerraService.TerraService).GetField("bmpImage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me), Bitmap)
    End Function
End Class

''' <summary>
''' Runs each test on one UI thread of its own, with a new main form, and answers the modal
''' dialogs and message boxes that the program shows on the way.
''' </summary>
Friend Module Ui

    Private ReadOnly invoker As Control = StartUiThread()
    Private failure As Exception

    Private Function StartUiThread() As Control
        Dim ready As New ManualResetEvent(False)
        Dim ctlInvoker As Control = Nothing
        Dim uiThread As New Thread(Sub()
                                       Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
                                       ctlInvoker = New Control
                                       ctlInvoker.CreateControl()
                                       ready.Set()
                                       Application.Run()
                                   End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne()
        Return ctlInvoker
    End Function

    ''' <summary>
    ''' Shows a new main form, runs the test on it and closes it. A failure inside an answer
    ''' fails the test too.
    ''' </summary>
    Public Sub Run(ByVal test As Action(Of Program))
        Dim result As Exception = Nothing
        invoker.Invoke(New MethodInvoker(Sub()
                                             ' Each test starts the program afresh. Mono would not raise Activated again on
                                             ' a Landmarks form that was active under an earlier main form.
                                             PublicVars.frmLandmarks.Dispose()
                                             PublicVars.frmLandmarks = New LandMarks
                                             Dim frm As New Program
                                             Dim tmrWatch As New Windows.Forms.Timer With {.Interval = 20000}
                                             ' A message box that no answer waits for would block the test.
                                             AddHandler tmrWatch.Tick, Sub()
                                                                           For Each frmBox As Form In Application.OpenForms.Cast(Of Form)().Where(AddressOf IsMessageBox).ToList()
                                                                               failure = New Exception("Unexpected message box: " & MessageText(frmBox))
                                                                               frmBox.Close()
                                                                           Next
                                                                       End Sub
                                             Try
                                                 failure = Nothing
                                                 tmrWatch.Start()
                                                 frm.Show()
                                                 ' The window manager's focus events come late; they would take a dialog's choice.
                                                 Dim datSettled As Date = Now.AddSeconds(0.5)
                                                 WaitFor(Function() frm.ContainsFocus And Now > datSettled)
                                                 test(frm)
                                                 If failure IsNot Nothing Then result = failure
                                             Catch exc As Exception
                                                 result = exc
                                             Finally
                                                 tmrWatch.Dispose()
                                                 frm.Dispose()
                                             End Try
                                         End Sub))
        If result IsNot Nothing Then ExceptionDispatchInfo.Capture(result).Throw()
    End Sub

    ''' <summary>
    ''' Lets the forms handle their events until done() holds, for at most 15 s.
    ''' </summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim datEnd As Date = Now.AddSeconds(15)
        Do Until done() Or Now > datEnd
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Once a form that is() picks is shown and ready() holds, act() answers it; act must
    ''' close it. After 15 s the form is closed unanswered, so the test fails instead of
    ''' hanging.
    ''' </summary>
    Public Sub Answer(ByVal [is] As Func(Of Form, Boolean), ByVal ready As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim tmrAnswer As New Windows.Forms.Timer With {.Interval = 100}
        Dim datEnd As Date = Now.AddSeconds(15)
        AddHandler tmrAnswer.Tick, Sub()
                                       Dim frmShown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso [is](f))
                                       Try
                                           If frmShown IsNot Nothing AndAlso ready(frmShown) Then
                                               tmrAnswer.Dispose()
                                               act(frmShown)
                                           ElseIf Now > datEnd Then
                                               tmrAnswer.Dispose()
                                               failure = New TimeoutException("No form to answer was ready")
                                               If frmShown IsNot Nothing Then frmShown.Close()
                                           End If
                                       Catch exc As Exception
                                           failure = exc
                                           frmShown.Close()
                                       End Try
                                   End Sub
        tmrAnswer.Start()
    End Sub

    Public Sub Answer(Of T As Form)(ByVal ready As Func(Of T, Boolean), ByVal act As Action(Of T))
        Answer(Function(f) TypeOf f Is T, Function(f) ready(CType(f, T)), Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button of that caption and hands what it said to
    ''' text().
    ''' </summary>
    Public Sub AnswerMessage(ByVal strButton As String, Optional ByVal text As Action(Of String) = Nothing)
        Answer(AddressOf IsMessageBox, Function(f) True,
               Sub(f)
                   text?.Invoke(MessageText(f))
                   ClickButton(f, strButton)
               End Sub)
    End Sub

    Private Function IsMessageBox(ByVal frm As Form) As Boolean
        Return frm.Visible AndAlso frm.GetType().Name = "MessageBoxForm"
    End Function

    ' Mono's message box keeps its text in a field of its own.
    Private Function MessageText(ByVal frmBox As Form) As String
        Return frmBox.Text & ": " & String.Join(" ", frmBox.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(frmBox)))
    End Function

    ''' <summary>
    ''' Answers the next file dialog with that file name and its Open or Save button.
    ''' </summary>
    Public Sub AnswerFile(ByVal strFile As String, Optional ByVal proposed As Action(Of String) = Nothing)
        Answer(Function(f) Controls(f).OfType(Of ComboBox).Any(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown), Function(f) True,
               Sub(f)
                   Dim cboName As ComboBox = Controls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   proposed?.Invoke(cboName.Text)
                   cboName.Text = strFile
                   ClickButton(f, If(Controls(f).OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "Open"), "Open", "Save"))
               End Sub)
    End Sub

    Public Sub ClickButton(ByVal frm As Form, ByVal strText As String)
        Controls(frm).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = strText).PerformClick()
    End Sub

    Private Function Controls(ByVal ctlParent As Control) As IEnumerable(Of Control)
        Return ctlParent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>
    ''' Answers the Places List dialog: types strName (New Selection) and finds, then chooses
    ''' strPlace, or cancels where it is not listed. Returns what the dialog listed.
    ''' </summary>
    Public Function ChoosePlace(ByVal strName As String, ByVal strPlace As String) As List(Of String)
        Dim astrListed As New List(Of String)
        Ui.Answer(Of PlaceList)(Function(d) If(strName Is Nothing, d.lstPlaces.Items.Count > 0, d.txtPlace.Visible),
                                Sub(d)
                                    If strName IsNot Nothing Then
                                        d.txtPlace.Text = strName
                                        d.btnFind.PerformClick()
                                    End If
                                    astrListed.AddRange(d.lstPlaces.Items.Cast(Of String))
                                    d.lstPlaces.SelectedIndex = astrListed.IndexOf(strPlace)
                                    If d.lstPlaces.SelectedIndex >= 0 Then d.btnGetPlace.PerformClick() Else d.btnCancel.PerformClick()
                                End Sub)
        Return astrListed
    End Function

    ''' <summary>
    ''' Shows the Landmarks list, gets the landmarks of strType and displays strLandmark.
    ''' Returns the listed types.
    ''' </summary>
    Public Function ChooseLandmark(ByVal frm As Program, ByVal strType As String, ByVal strLandmark As String) As String()
        Dim frmLandmarks As LandMarks = CType(PublicVars.frmLandmarks, LandMarks)
        frm.mnuLandmarksShow.PerformClick()
        WaitFor(Function() frmLandmarks.lstTypes.Items.Count > 0)
        Dim astrTypes() As String = frmLandmarks.lstTypes.Items.Cast(Of String).ToArray()
        frmLandmarks.lstTypes.SetItemChecked(Array.FindIndex(astrTypes, Function(t) t.StartsWith(strType & " (")), True)
        frmLandmarks.btnGetLMs.PerformClick()
        ' A look at the map before choosing: the dialog, focused again, keeps its lists.
        frm.Activate()
        WaitFor(Function() frm.ContainsFocus)
        frmLandmarks.Activate()
        Dim datSettled As Date = Now.AddSeconds(0.5)
        WaitFor(Function() frmLandmarks.ContainsFocus And Now > datSettled)
        frmLandmarks.lstLandmarks.SelectedItem = strLandmark
        frmLandmarks.btnGetLM.PerformClick()
        Return astrTypes
    End Function

End Module
