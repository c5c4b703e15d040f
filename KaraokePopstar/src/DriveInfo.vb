''' <summary>
''' The serial number of the I-th physical disk, read through WMI as Mimbari reads the processor
''' and network adapter ids. SerialNumber is Nothing when there is no such disk.
''' </summary>
Public Class DriveInfo

    Private m_SerialNumber As String

    Public Sub New(ByVal Index As Integer)
        Dim objWMIClass As New Management.ManagementClass("Win32_DiskDrive")
        For Each objDisk As Management.ManagementObject In objWMIClass.GetInstances()
            If CInt(objDisk("Index")) = Index AndAlso objDisk("SerialNumber") IsNot Nothing Then
                m_SerialNumber = Trim(objDisk("SerialNumber").ToString())
            End If
        Next
    End Sub

    Public ReadOnly Property SerialNumber() As String
        Get
            Return m_SerialNumber
        End Get
    End Property

End Class
