' Stand-in for OpenNETCF.Desktop.Communication.ActiveSync: the connection manager's events as the
' device (the DEVICE_ROOT folder, see RAPI.vb) comes and goes. The state is looked at every second
' on the thread that made the object (a WinForms timer), so the handlers run on the UI thread.
' A device that appears raises Answer then Active; one that goes away (or DisconnectNow) raises
' Inactive, Disconnect, then Listen.

Public Class ActiveSync
    Implements IDisposable

    Public Event Active()
    Public Event Inactive()
    Public Event Disconnect()
    Public Event Listen()
    Public Event Answer()

    Private WithEvents m_timer As System.Windows.Forms.Timer
    Private m_connected As Boolean

    Friend Sub New()
        m_connected = RAPI.DeviceRoot() IsNot Nothing
        m_timer = New System.Windows.Forms.Timer()
        m_timer.Interval = 1000
        m_timer.Start()
    End Sub

    Private Sub Poll(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        Dim present As Boolean = RAPI.DeviceRoot() IsNot Nothing
        If present AndAlso Not m_connected Then
            m_connected = True
            RaiseEvent Answer()
            RaiseEvent Active()
        ElseIf Not present AndAlso m_connected Then
            Lost()
        End If
    End Sub

    Private Sub Lost()
        m_connected = False
        RaiseEvent Inactive()
        RaiseEvent Disconnect()
        RaiseEvent Listen()
    End Sub

    ''' <summary>Forces a disconnect; a device still there is answered again on the next look.</summary>
    Public Sub DisconnectNow()
        If m_connected Then Lost()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub
End Class
