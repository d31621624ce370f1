' Stand-in for OpenNETCF's RAPI, which talks to a Windows Mobile PDA docked through ActiveSync.
' The device's storage is the folder that the environment variable PDA_ROOT names: a device path
' such as \Program Files\MJPDAL\DBS\dbMain.sdf is the same path below that folder. With the
' variable unset or its folder absent no PDA is docked, and every device call throws.
Imports System.IO

Namespace Global.OpenNETCF.Desktop.Communication
    Public Class RAPI
        Private ReadOnly m_strRoot As String = Environment.GetEnvironmentVariable("PDA_ROOT")
        Private m_bConnected As Boolean

        Public ReadOnly Property DevicePresent() As Boolean
            Get
                Return m_strRoot <> "" AndAlso Directory.Exists(m_strRoot)
            End Get
        End Property

        Public ReadOnly Property Connected() As Boolean
            Get
                Return m_bConnected
            End Get
        End Property

        Public Sub Connect()
            If Not DevicePresent Then Throw New IOException("No device is connected.")
            m_bConnected = True
        End Sub

        Public Sub Disconnect()
            m_bConnected = False
        End Sub

        Public Function GetDeviceFileAttributes(ByVal deviceFile As String) As FileAttributes
            Return File.GetAttributes(DevicePath(deviceFile))
        End Function

        Public Sub CopyFileFromDevice(ByVal localFile As String, ByVal deviceFile As String, ByVal overwrite As Boolean)
            File.Copy(DevicePath(deviceFile), localFile, overwrite)
        End Sub

        Public Sub CopyFileToDevice(ByVal localFile As String, ByVal deviceFile As String, ByVal overwrite As Boolean)
            File.Copy(localFile, DevicePath(deviceFile), overwrite)
        End Sub

        Private Function DevicePath(ByVal deviceFile As String) As String
            If Not m_bConnected Then Throw New IOException("No device is connected.")
            Return Path.Combine(m_strRoot, deviceFile.TrimStart("\"c).Replace("\"c, Path.DirectorySeparatorChar))
        End Function
    End Class
End Namespace
