' Stand-in for OpenNETCF.Desktop.Communication (RAPI / ActiveSync link to a handheld device).
' A local folder plays the device's file system: the folder named by the environment variable
' EVTENO_DEVICE_DIR, by default "EvteNoDevice" under the temp folder. The device counts as
' connected while that folder exists. No real device link, no remote calls, no file copying.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI
        Private m_activeSync As ActiveSync

        ' Maps a device path such as "\My Documents\EvteNo.sdf" to its place in the local folder.
        Public Shared Function LocalPath(ByVal devicePath As String) As String
            Dim root As String = Environment.GetEnvironmentVariable("EVTENO_DEVICE_DIR")
            If String.IsNullOrEmpty(root) Then root = Path.Combine(Path.GetTempPath(), "EvteNoDevice")
            Return Path.Combine(root, ("" & devicePath).Trim().TrimStart("\"c, "/"c).Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        Public ReadOnly Property DevicePresent As Boolean
            Get
                Return Directory.Exists(LocalPath(""))
            End Get
        End Property

        Public ReadOnly Property ActiveSync As ActiveSync
            Get
                If m_activeSync Is Nothing Then m_activeSync = New ActiveSync
                Return m_activeSync
            End Get
        End Property

        Public Sub Connect()
            If Not DevicePresent Then Throw New IOException("No device is connected.")
        End Sub

        Public Function DeviceFileExists(ByVal devicePath As String) As Boolean
            Return File.Exists(LocalPath(devicePath))
        End Function
    End Class

    ' Raises Active when the device folder appears and Disconnect when it goes (checked every
    ' 500 ms on a timer thread; the state at creation raises nothing).
    Public Class ActiveSync
        Public Event Active()
        Public Event Disconnect()
        Private m_present As Boolean = Directory.Exists(RAPI.LocalPath(""))
        Private m_timer As New System.Threading.Timer(AddressOf Check, Nothing, 500, 500)

        Private Sub Check(ByVal state As Object)
            Dim present As Boolean = Directory.Exists(RAPI.LocalPath(""))
            If present = m_present Then Return
            m_present = present
            If present Then RaiseEvent Active() Else RaiseEvent Disconnect()
        End Sub
    End Class

End Namespace
