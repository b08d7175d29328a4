' Starts the desktop application. It routes unhandled UI-thread exceptions to a prompting handler,
' fills the shared command-line dictionary, registers the main form and runs the library startup.
' It then loads the result file and runs the message loop on the main form. The module-level
' result file, startup object and main form are shared with other code through these fields.
Imports System.Threading
Imports System.Security.Cryptography
Imports TELTANORSystem.TELTANORNetBase
Imports Microsoft.Win32
Module EntryPoint

    Friend _ResultFile As New ResultFile
    Friend _QStartup As New TELTANORStartup
    Friend _mainForm As New frmMain

    Friend Const USERSEC_CHGDIS0 As String = "CHGDIS0"
    Friend Const USERSEC_CHGDIS1 As String = "CHGDIS1"
    Friend Const USERSEC_CHGDI As String = "CHGDI"

    Friend Const USERSEC_CHGFY As String = "CHGFY"

    Friend Const USERSEC_BDE000 As String = "BDE000"
    Friend Const USERSEC_BDE001 As String = "BDE001"
    Friend Const USERSEC_BDE002 As String = "BDE002"
    Friend Const USERSEC_BDE003 As String = "BDE003"

    Friend Const USERSEC_BDE011 As String = "BDE011"


    ''' <summary>
    ''' Logs the exception before any prompt, so the entry exists whatever the user answers;
    ''' emailing happens only after a Yes. End stops the process at once. Errors inside the handler
    ''' are swallowed.
    ''' </summary>
    Private Sub ThreadExceptionHandler(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Try
            Dim ex As Exception = e.Exception
            Dim errText As String
            Dim errData As String
            errData = TELTANORExceptionManager.GetExceptionDetail(ex)
            errText = "An exception has occurred in the program. " & vbCrLf & vbCrLf & "Would you like to let TELTANOR know about this?" & vbCrLf & vbCrLf
            TELTANORExceptionManager.LogException(ex, False)
            If MsgBox(errText, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                TELTANORExceptionManager.EmailException(ex)
                If MsgBox("Would you like to see the exception information?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    errText = "Exception Information:" & vbCrLf & vbCrLf & errData & vbCrLf
                    MsgBox(errText, MsgBoxStyle.Information)
                End If
            End If
            If MsgBox("Would you like to close the program? (Recommended)", MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                End
            End If
        Catch exti As Exception

        End Try
    End Sub

    <STAThread()> _
    Public Sub main(ByVal cmdArgs() As String)
        ' Attached before Application.Run, so exceptions raised in the form's event handlers reach
        ' it.
        AddHandler Application.ThreadException, New ThreadExceptionEventHandler(AddressOf ThreadExceptionHandler)
        If cmdArgs.Length > 0 Then
            Dim ok As Boolean
            ' Arguments are rejoined with spaces for the parser; if parsing fails, the dictionary
            ' is left as it was.
            ok = TELTANORCommandLineParser.ParseCmdLineString(Join(cmdArgs, " "))
            If ok Then
                TELTANORGlobal.CmdLineDictionary = TELTANORCommandLineParser.GetCmdLineKeyPairs
            End If
        Else
            TELTANORGlobal.CmdLineDictionary.Add("PORT", TELTANORGlobal.GetTELTANORStringRes("PORT"))
            TELTANORGlobal.CmdLineDictionary.Add("SID", TELTANORGlobal.GetTELTANORStringRes("SID"))
        End If
        TELTANORClass.RegisterMainForm(_mainForm)
        TELTANORGlobal.RegisterTerminator(_mainForm)
        TELTANORGlobal.ApplicationFriendlyName = "QuasaRa"
        TELTANORStartup.TELTANORStartUp(False, 9, -1)
        ' Runs before the message loop, so an error rethrown by ReadFile leaves main outside the
        ' ThreadException handler.
        _ResultFile.SetupFile(TELTANORGlobal.TELTANORPathDataRoot & "\QuasaRa_Result.xml")
        Application.Run(_mainForm)

    End Sub
End Module
