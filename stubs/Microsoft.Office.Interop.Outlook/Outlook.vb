' Stand-in for the Outlook interop (Microsoft.Office.Interop.Outlook): Application, found by
' CreateObject("Outlook.Application") through its ProgId, and the mail item it makes. Display
' writes the draft (recipients, subject, plain and HTML body, attachments) as an .eml file into
' the folder named by the environment variable OUTLOOK_DRAFTS; without it there is no Outlook.
Imports System.Runtime.InteropServices

Public Enum OlItemType
    olMailItem = 0
End Enum

<ComVisible(True), ProgId("Outlook.Application")>
Public Class Application
    Public Function CreateItem(ByVal ItemType As OlItemType) As Object
        If ItemType <> OlItemType.olMailItem Then Throw New COMException("Only mail items can be made", &H80004001)
        Return New MailItem()
    End Function
End Class

Public Class Attachments
    Friend ReadOnly Files As New List(Of KeyValuePair(Of String, Byte()))

    ''' <summary>Attaches a copy of the file as it is now.</summary>
    Public Sub Add(ByVal Source As Object)
        Dim file As String = CStr(Source)
        Files.Add(New KeyValuePair(Of String, Byte())(file.Substring(file.Replace("\"c, "/"c).LastIndexOf("/"c) + 1), System.IO.File.ReadAllBytes(file)))
    End Sub
End Class

Public Class MailItem
    Public Property [To] As String = ""
    Public Property Subject As String = ""
    Public Property Body As String = ""
    Public Property HTMLBody As String = ""
    Public ReadOnly Property Attachments As New Attachments()

    ''' <summary>Shows the draft: writes it as an .eml file into OUTLOOK_DRAFTS.</summary>
    Public Sub Display()
        Dim folder As String = Environment.GetEnvironmentVariable("OUTLOOK_DRAFTS")
        If String.IsNullOrEmpty(folder) Then Throw New COMException("Outlook has no drafts folder (OUTLOOK_DRAFTS is not set)", &H80004005)
        Directory.CreateDirectory(folder)
        Dim mail As New StringBuilder()
        mail.Append("Date: " & DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss ", Globalization.CultureInfo.InvariantCulture) & DateTime.Now.ToString("zzz").Replace(":", "") & vbCrLf)
        mail.Append("To: " & [To].Replace(";", ",") & vbCrLf)
        mail.Append("Subject: =?utf-8?B?" & Convert.ToBase64String(Encoding.UTF8.GetBytes(Subject)) & "?=" & vbCrLf)
        mail.Append("X-Unsent: 1" & vbCrLf & "MIME-Version: 1.0" & vbCrLf)
        mail.Append("Content-Type: multipart/mixed; boundary=""mixed""" & vbCrLf & vbCrLf)
        mail.Append("--mixed" & vbCrLf & "Content-Type: multipart/alternative; boundary=""alt""" & vbCrLf & vbCrLf)
        Part(mail, "alt", "text/plain; charset=utf-8", Nothing, Encoding.UTF8.GetBytes(Body))
        If HTMLBody <> "" Then Part(mail, "alt", "text/html; charset=utf-8", Nothing, Encoding.UTF8.GetBytes(HTMLBody))
        mail.Append("--alt--" & vbCrLf)
        For Each file As KeyValuePair(Of String, Byte()) In Attachments.Files
            Part(mail, "mixed", "application/octet-stream; name=""" & file.Key & """", file.Key, file.Value)
        Next
        mail.Append("--mixed--" & vbCrLf)
        System.IO.File.WriteAllText(Path.Combine(folder, "draft-" & DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & ".eml"), mail.ToString(), New UTF8Encoding(False))
    End Sub

    Private Shared Sub Part(ByVal mail As StringBuilder, ByVal boundary As String, ByVal type As String, ByVal fileName As String, ByVal data As Byte())
        mail.Append("--" & boundary & vbCrLf & "Content-Type: " & type & vbCrLf & "Content-Transfer-Encoding: base64" & vbCrLf)
        If fileName IsNot Nothing Then mail.Append("Content-Disposition: attachment; filename=""" & fileName & """" & vbCrLf)
        mail.Append(vbCrLf & Convert.ToBase64String(data, Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
    End Sub
End Class
