' Stand-in for Jscape.Ssh (SshParameters): the SSH server and login that the Jscape.Sftp stand-in
' connects with.

Public Class SshParameters
    Private ReadOnly m_hostname, m_username, m_password As String

    Public Sub New(ByVal hostname As String, ByVal username As String, ByVal password As String)
        m_hostname = hostname
        m_username = username
        m_password = password
    End Sub

    Public ReadOnly Property Hostname() As String
        Get
            Return m_hostname
        End Get
    End Property

    Public ReadOnly Property Username() As String
        Get
            Return m_username
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return m_password
        End Get
    End Property
End Class
