' Shows the current Windows account's name, owner and user SID in message boxes, then sends a
' fixed test message through an SMTP server on the local machine, writing any failure to the
' console.
Imports System.Net.Mail
Imports System
Imports System.Security.Principal

Public Class SendError
	Public Sub [Main]()
		Dim bErrorLogEnabled As Boolean = False
		Dim bCloseOnError As Boolean = False
		Dim bErrorTraceEnabled As Boolean = False

		' Builds the product name, version and comments from the running assembly's file version
		' info, framed by blank lines.
		Dim gsProgRevision As String = vbCrLf & vbCrLf & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName & " v" & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductVersion & vbCrLf & _
		System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Comments & vbCrLf & vbCrLf

		Dim gsErrorLog As String	'used to store the error log for reporting

		MsgBox(WindowsIdentity.GetCurrent.Name)
		MsgBox(Convert.ToString(WindowsIdentity.GetCurrent.Owner))
		MsgBox(Convert.ToString(WindowsIdentity.GetCurrent.User))


		Try

			' Create the message.
			Dim mail As New MailMessage()


			mail.From = New MailAddress("me@mycompany.com")
			mail.To.Add("you@yourcompany.com")
			mail.Subject = "This is an email"
			mail.Body = "this is a sample body"

			' Send the message.
			Dim smtp As New SmtpClient("127.0.0.1")
			' Send is synchronous, so it returns only after the server has accepted or rejected
			' the message.
			smtp.Send(mail)

		Catch ex As Exception
			Console.WriteLine("EXCEPTION " & ex.Message & vbCrLf)
		End Try

	End Sub
End Class
