' The main window's message loop runs on a thread of its own; the other tests wait rather than run
' beside it.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's own EntryPoint.main runs on an STA thread of its own, as it starts for a user;
''' each test hands its work to the main window's message loop.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' The program starts once, for the first test that needs it, and every test shares its window;
    ''' a failed start gives False to every later test.
    ''' </summary>
    Private Shared ReadOnly _started As New Lazy(Of Boolean)(AddressOf StartProgram)

    Private Shared Function StartProgram() As Boolean
        Dim idle As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 ' Application.Idle fires on the thread that added the handler, so
                                 ' it is added on the new thread before main starts its loop; the
                                 ' first idle means the main window is up.
                                 AddHandler Application.Idle, Sub() idle.Set()
                                 EntryPoint.main(New String() {"PORT=29624", "SID=DEMO"})
                             End Sub)
        ' A background thread lets the test run end without closing the window; Windows Forms
        ' needs STA on its UI thread.
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ' Returns False if the loop has not gone idle within 30 seconds.
        Return idle.WaitOne(30000)
    End Function

    Private Shared Function OnWindow(Of T)(ByVal work As Func(Of T)) As T
        Assert.True(_started.Value)
        ' Invoke runs the work on the window's thread and waits for it, and an exception thrown
        ' there comes back to the test.
        Return CType(_mainForm.Invoke(work), T)
    End Function

    <Fact>
    Public Sub CaptionShowsFriendlyNameAndDistrict()
        Dim caption As String = OnWindow(Function() _mainForm.Text)
        Assert.StartsWith("QuasaRa", caption)
        Assert.Contains(TELTANORGlobal.GetTELTANORStringRes("DINO") & " - " & TELTANORGlobal.GetTELTANORStringRes("DINAME"), caption)
    End Sub

    Private Shared Sub PressF11()
        ' OnKeyDown is protected, so reflection calls it, and the form handles F11 as if the key
        ' had been pressed.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(_mainForm, New Object() {New KeyEventArgs(Keys.F11)})
    End Sub

    Private Shared Function PrintCount() As Integer
        Dim printFolder As String = Path.Combine(TELTANORGlobal.TELTANORPathDataRoot, "Print")
        ' Counts 0 until a print has made the Print folder.
        Return If(Directory.Exists(printFolder), Directory.GetFiles(printFolder, "*.png").Length, 0)
    End Function

    <Fact>
    Public Sub F11PrintsTheWindowAndSaysSo()
        Dim before As Integer = PrintCount()
        Dim status As String = OnWindow(Function()
                                            PressF11()
                                            Return _mainForm.tslStatus.Text
                                        End Function)
        Assert.Equal("Screen print has been routed to local printer", status)
        Assert.Equal(before + 1, PrintCount())
    End Sub

    <Fact>
    Public Sub CommandsStillRunAfterOneFails()
        Dim before As Integer = PrintCount()
        Dim failed As Boolean = OnWindow(Function()
                                             Dim home As Integer = _mainForm.Left
                                             Dim threw As Boolean = False
                                             ' Off the screen the window can't be captured, so that print throws.
                                             _mainForm.Left = -10000
                                             Try
                                                 PressF11()
                                             Catch ex As Exception
                                                 threw = True
                                             End Try
                                             _mainForm.Left = home
                                             PressF11()
                                             Return threw
                                         End Function)
        Assert.True(failed)
        ' Only the second press, back on screen, adds a picture.
        Assert.Equal(before + 1, PrintCount())
    End Sub

    <Fact>
    Public Sub DisposedWindowIsReleased()
        Assert.True(OnWindow(Function()
                                 Dim window As New frmMain
                                 window.Dispose()
                                 Return window.IsDisposed
                             End Function))
    End Sub

    <Fact>
    Public Sub StatusClockShowsTimeAndDate()
        Dim shown As Boolean = False
        For tries As Integer = 1 To 50
            ' The clock labels may still be blank right after start, so the test asks up to 50
            ' times, 100 ms apart, sleeping off the window's thread.
            shown = OnWindow(Function() _mainForm.tslTime.Text <> "" And _mainForm.tslDate.Text = Now.ToShortDateString)
            If shown Then Exit For
            Thread.Sleep(100)
        Next
        Assert.True(shown)
    End Sub
End Class
