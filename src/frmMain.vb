' Main application window: it sets its caption from the current user, shows a running clock and
' date in the status strip, and sends toolbar clicks, the About menu item and the F11 key to one
' command dispatcher that matches on the item's display text. Loading the form sets the caption,
' closes the progress display, starts the status timer and loads the menu and toolbar images. An
' outside terminator can close the window after a warning, and closing the form ends the whole
' process.
Imports TELTANORSystem.TELTANORNetBase
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports TELTANORSystem.TELTANORNetBase.CoreRoutines

Public Class frmMain : Implements ITerminator

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call
        Application.EnableVisualStyles()
    End Sub

#End Region

    ''' <summary>
    ''' Marks the termination as forced and shows the reported reason in a warning box. It then
    ''' closes the form, which reaches FormClosed and ends the process.
    ''' </summary>
    Public Sub TerminateApplication(ByVal sender As Object, ByVal reason As String) Implements ITerminator.TerminateApplication
        Dim msg As String = String.Format("QSSNETBase is about to terminate this application. {0} The reported cause is:{1}{2}", vbCrLf, vbCrLf, reason)

        If Not _IsForcedTermination Then
            _IsForcedTermination = True
        End If

        MsgBox(msg, MsgBoxStyle.Exclamation)
        Me.Close()
    End Sub
    Private Sub Main()

        CoreRoutines.SetupFormCaption(Me, TELTANORGlobal.ApplicationFriendlyName, TELTANORClass.UserDiNo & " - " & TELTANORClass.UserDiName, "TELTANOR/OASIS")
    End Sub

    Private Sub MenuItemClicked_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        cmdCentral(sender.ToString)
    End Sub

    Private Sub tsMain_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsMain.ItemClicked
        cmdCentral(e.ClickedItem.Text)
    End Sub

    ''' <summary>
    ''' The static flag keeps the dispatcher from running again while a command is still in
    ''' progress, so a second F11 during a print is ignored. The Finally block clears the flag even
    ''' when a command throws. Text is trimmed before matching, so "About " still matches "About".
    ''' Text with no matching case does nothing.
    ''' </summary>
    Private Sub cmdCentral(ByVal strCommand As String)

        Static _isWorking As Boolean

        If _isWorking Then Exit Sub
        _isWorking = True
        Debug.Print(strCommand)

        Try
            Select Case strCommand.Trim
                Case "Print Screen", "Print Screen [F11]"
                    cmdPrintScreen()

                Case "About"
                    MsgBox(TELTANORGlobal.ApplicationFriendlyName & " v" & My.Application.Info.Version.ToString, MsgBoxStyle.Information)

                Case "Clear Selection [Ctrl+F1]"

            End Select
        Finally
            _isWorking = False
        End Try

    End Sub

    ''' <summary>
    ''' F11 sends the same label as the toolbar button, so the key and the button run the same Print
    ''' Screen path.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F11 Then cmdCentral("Print Screen [F11]")
    End Sub

    ''' <summary>
    ''' Prints the form, then reports in the status strip that the print went to the local printer.
    ''' </summary>
    Private Sub cmdPrintScreen()
        PrintForm()
        StatusBarSetMSG(tslStatus, "Screen print has been routed to local printer")
        Me.Refresh()
    End Sub

    Private Sub SetupIcons()
        With Me
            .mnuClearSettings.Image = TELTANORGlobal.GetTELTANORIcon("icoTRASH24").ToBitmap
            .mnuShowStatus.Image = TELTANORGlobal.GetTELTANORIcon("icoQSSSTUDENTINFO24").ToBitmap
            .mnuExit.Image = TELTANORGlobal.GetTELTANORIcon("icoEXITS24").ToBitmap
        End With

        Me.tsbExit.Image = TELTANORGlobal.GetTELTANORIcon("icoEXITS24").ToBitmap
    End Sub

    Private Sub HandleMenu(ByVal sender As Object, ByVal e As System.EventArgs, ByVal Tag As String)
    End Sub

    ''' <summary>
    ''' Empties the info and mode labels and disables every toolbar item by index.
    ''' </summary>
    Private Sub SetMode_ToolBarandStatus()
        tslInfo.Text = ""
        tslMode.Text = ""
        tslMode.Visible = True
        For i As Integer = 0 To Me.tsMain.Items.Count - 1
            Me.tsMain.Items(i).Enabled = False
        Next i

    End Sub

    Public Sub PrintForm()
        TELTANORFormPrinter.PrintForm(Me, True, True)
    End Sub


    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Main()
    End Sub

    ''' <summary>
    ''' End stops the entire application rather than just this window, so any other forms close with
    ''' it.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub

    ''' <summary>
    ''' Hides the window and stops the timer so no further tick writes to the status strip during
    ''' shutdown. Any error is swallowed, so it cannot block the close.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Me.Visible = False
            tmrStatus.Enabled = False

        Catch ex As Exception
        End Try

    End Sub


    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        TELTANORGlobal.CloseProgress()
        tmrStatus.Enabled = True

        SetupIcons()
    End Sub

    ''' <summary>
    ''' Each tick rewrites the time and date labels from the current clock.
    ''' </summary>
    Private Sub tmrStatus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStatus.Tick
        StatusBarSetMSG(tslTime, Now.ToLongTimeString)
        StatusBarSetMSG(tslDate, Now.ToShortDateString)
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        CoreRoutines.SetupFormCaption(Me, TELTANORGlobal.ApplicationFriendlyName, TELTANORClass.UserDiNo & " - " & TELTANORClass.UserDiName, "TELTANOR/OASIS")
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private _fileObject As FileSystemInfo              ' represent this file object
    Private Delegate Sub UpdateUIHandler(ByVal EventIn As String, ByVal Value As String)

    Private _IsForcedTermination As Boolean


End Class
