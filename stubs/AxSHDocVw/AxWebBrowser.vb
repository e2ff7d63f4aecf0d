' Stand-in for AxSHDocVw.AxWebBrowser (the Internet Explorer control on a form): Navigate2 on a
' local HTML file shows that page's text (tags dropped, line breaks kept) in the control.

Public Class AxWebBrowser
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Private ReadOnly m_view As New TextBox()

    Public Sub New()
        m_view.Multiline = True
        m_view.ReadOnly = True
        m_view.ScrollBars = ScrollBars.Vertical
        m_view.BackColor = System.Drawing.SystemColors.Window
        Controls.Add(m_view)
    End Sub

    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        m_view.Bounds = ClientRectangle
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    ''' <summary>Shows the page at URL (a file: URL or a local path).</summary>
    Public Sub Navigate2(ByRef URL As Object)
        Dim target As String = CStr(URL)
        Dim file As String = target
        If target.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then
            Dim uri As Uri = Nothing
            If Uri.TryCreate(target, UriKind.Absolute, uri) Then file = uri.LocalPath Else file = target.Substring(5).TrimStart("/"c).Insert(0, "/")
        End If
        If Not System.IO.File.Exists(file) Then
            m_view.Text = "The page cannot be displayed: " & target
            Return
        End If
        m_view.Text = HtmlText(System.IO.File.ReadAllText(file))
        m_view.Select(0, 0)
    End Sub

    ''' <summary>The text a browser shows for the HTML: scripts, styles and tags dropped, entities
    ''' decoded, block ends as line breaks.</summary>
    Private Shared Function HtmlText(ByVal html As String) As String
        Dim s As String = Regex.Replace(html, "<(script|style|head)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        s = Regex.Replace(s, "<!--.*?-->", "", RegexOptions.Singleline)
        s = Regex.Replace(s, "\s+", " ")
        s = Regex.Replace(s, "<(br|/p|/div|/h[1-6]|/li|/tr|/table|/ul|/ol|hr)\b[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<li\b[^>]*>", "• ", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<[^>]*>", "")
        s = System.Net.WebUtility.HtmlDecode(s)
        s = Regex.Replace(s, " *\r\n *", vbCrLf)
        Return Regex.Replace(s, "(\r\n){3,}", vbCrLf & vbCrLf).Trim()
    End Function
End Class
