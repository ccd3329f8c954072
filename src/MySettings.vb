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
                ' The second check inside the lock makes two threads that both passed the
                ' first check create only one instance.
                Global.System.Threading.Monitor.Enter(m_SyncObject)
                If m_Value Is Nothing Then
                    Try
                        ' The lock is released in Finally, so it is freed even if the
                        ' constructor throws.
                        m_Value = New MySettings()
                    Finally
                        Global.System.Threading.Monitor.Exit(m_SyncObject)
                    End Try
                End If
            End If
            Return m_Value
        End Get
    End Property
End Class
