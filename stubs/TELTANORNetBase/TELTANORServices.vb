' Stand-in for the maker's framework library TELTANORSystem.TELTANORNetBase, which can't be had:
' its form printer and exception manager, with only the members that QuasaRa calls.
Imports System.Net.Mail

Public Class TELTANORFormPrinter
    ''' <summary>
    ''' Stand-in for the printer: the form's window is captured from the screen as a picture (under
    ''' Mono, DrawToBitmap leaves out the child controls) and written as a PNG into the Print folder
    ''' under the data root.
    ''' </summary>
    Public Shared Sub PrintForm(ByVal pForm As Form, ByVal pLandscape As Boolean, ByVal pFitToPage As Boolean)
        Dim folder As String = Path.Combine(TELTANORGlobal.TELTANORPathDataRoot, "Print")
        Directory.CreateDirectory(folder)
        Dim area As Rectangle = Rectangle.Intersect(pForm.RectangleToScreen(pForm.ClientRectangle), Screen.FromControl(pForm).Bounds)
        Using picture As New Bitmap(area.Width, area.Height), g As Graphics = Graphics.FromImage(picture)
            g.CopyFromScreen(area.Location, Point.Empty, area.Size)
            picture.Save(Path.Combine(folder, pForm.Name & "_" & Now.ToString("yyyyMMdd_HHmmssfff") & ".png"), Imaging.ImageFormat.Png)
        End Using
    End Sub
End Class

Public Class TELTANORExceptionManager
    ''' <summary>
    ''' The type, message, inner exceptions and stack trace.
    ''' </summary>
    Public Shared Function GetExceptionDetail(ByVal ex As Exception) As String
        Return ex.ToString
    End Function

    Public Shared Sub LogException(ByVal ex As Exception, ByVal pNotify As Boolean)
        Directory.CreateDirectory(TELTANORGlobal.TELTANORPathDataRoot)
        File.AppendAllText(Path.Combine(TELTANORGlobal.TELTANORPathDataRoot, "Error.log"), Now.ToString("s") & " " & GetExceptionDetail(ex) & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Host, port and sender come from system.net/mailSettings in the program's config.
    ''' </summary>
    Public Shared Sub EmailException(ByVal ex As Exception)
        Using mail As New MailMessage, smtp As New SmtpClient
            mail.To.Add(TELTANORGlobal.GetTELTANORStringRes("ERRORMAIL"))
            mail.Subject = TELTANORGlobal.ApplicationFriendlyName & " exception: " & ex.Message
            mail.Body = GetExceptionDetail(ex)
            smtp.Send(mail)
        End Using
    End Sub
End Class
