' Stand-in for the maker's framework library TELTANORSystem.TELTANORNetBase, which can't be had.
' It holds only the members that QuasaRa calls. No sign-in server is asked: the user's district,
' PORT and SID come from the stand-in's own string table, Strings.txt.

''' <summary>
''' Implemented by the main form, so the framework can close the program and say why.
''' </summary>
Public Interface ITerminator
    Sub TerminateApplication(ByVal sender As Object, ByVal reason As String)
End Interface

Public Class TELTANORGlobal
    Public Shared CmdLineDictionary As New Dictionary(Of String, String)
    Public Shared ApplicationFriendlyName As String = ""
    Private Shared _terminator As ITerminator

    ''' <summary>
    ''' The folder under the user's local application data where the programs keep their files.
    ''' </summary>
    Public Shared ReadOnly Property TELTANORPathDataRoot() As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TELTANOR")
        End Get
    End Property

    ''' <summary>
    ''' Looks the name up in Strings.txt, one KEY=VALUE a line. Nothing when the name is absent.
    ''' </summary>
    Public Shared Function GetTELTANORStringRes(ByVal pName As String) As String
        Dim table As New Dictionary(Of String, String)
        Using reader As New StreamReader(GetType(TELTANORGlobal).Assembly.GetManifestResourceStream("Strings.txt"))
            TELTANORCommandLineParser.AddPairs(reader.ReadToEnd.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries), table)
        End Using
        Dim value As String = Nothing
        table.TryGetValue(pName, value)
        Return value
    End Function

    Public Shared Sub RegisterTerminator(ByVal pTerminator As ITerminator)
        _terminator = pTerminator
    End Sub

    ''' <summary>
    ''' Closes the start-up progress window; the stand-in shows none.
    ''' </summary>
    Public Shared Sub CloseProgress()
    End Sub

    ''' <summary>
    ''' A blank placeholder: the icon names all end in their size, 24 pixels.
    ''' </summary>
    Public Shared Function GetTELTANORIcon(ByVal pName As String) As Icon
        Using blank As New Bitmap(24, 24)
            Return Icon.FromHandle(blank.GetHicon)
        End Using
    End Function
End Class

Public Class TELTANORClass
    Public Shared UserDiNo As String = ""
    Public Shared UserDiName As String = ""
    Private Shared _mainForm As Form

    Public Shared Sub RegisterMainForm(ByVal pForm As Form)
        _mainForm = pForm
    End Sub
End Class

Public Class TELTANORStartup
    ''' <summary>
    ''' Stand-in for the framework's start and sign-in: the signed-in user's district is read from
    ''' the string table, and the data root folder is created.
    ''' </summary>
    Public Shared Sub TELTANORStartUp(ByVal pShowProgress As Boolean, ByVal pAppId As Integer, ByVal pDiNo As Integer)
        TELTANORClass.UserDiNo = TELTANORGlobal.GetTELTANORStringRes("DINO")
        TELTANORClass.UserDiName = TELTANORGlobal.GetTELTANORStringRes("DINAME")
        Directory.CreateDirectory(TELTANORGlobal.TELTANORPathDataRoot)
    End Sub
End Class

Public Class TELTANORCommandLineParser
    Private Shared _pairs As New Dictionary(Of String, String)

    ''' <summary>
    ''' Parses space-separated KEY=VALUE words. False at the first word that is not KEY=VALUE.
    ''' </summary>
    Public Shared Function ParseCmdLineString(ByVal pCmdLine As String) As Boolean
        _pairs = New Dictionary(Of String, String)
        Return AddPairs(pCmdLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries), _pairs)
    End Function

    Friend Shared Function AddPairs(ByVal pWords() As String, ByVal pPairs As Dictionary(Of String, String)) As Boolean
        For Each word As String In pWords
            Dim at As Integer = word.IndexOf("="c)
            If at < 1 Then Return False
            pPairs(word.Substring(0, at)) = word.Substring(at + 1)
        Next
        Return True
    End Function

    Public Shared Function GetCmdLineKeyPairs() As Dictionary(Of String, String)
        Return _pairs
    End Function
End Class

Public Class CoreRoutines
    Public Shared Sub SetupFormCaption(ByVal pForm As Form, ByVal pAppName As String, ByVal pUserText As String, ByVal pSuiteName As String)
        pForm.Text = pAppName & " - " & pUserText & " [" & pSuiteName & "]"
    End Sub
End Class
