' Exposes one shared MySettings instance through Value, created on first read. Double-checked
' locking on m_SyncObject means concurrent first reads build only one instance, and later reads
' return it without taking the lock.
Option Strict On
Option Explicit On


Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared m_Value As MySettings

    Private Shared m_SyncObject As Object = New Object

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Public Shared ReadOnly Property Value() As MySettings
        Get
            If m_Value Is Nothing Then
                Global.System.Threading.Monitor.Enter(m_SyncObject)
                Try
                    ' Checked again inside the lock because another thread may have created the
                    ' instance while this one waited.
                    If m_Value Is Nothing Then
                        m_Value = New MySettings()
                    End If
                Finally
                    ' The lock is released in Finally, so it is freed on both paths and even if
                    ' the constructor throws.
                    Global.System.Threading.Monitor.Exit(m_SyncObject)
                End Try
            End If
            Return m_Value
        End Get
    End Property
End Class
