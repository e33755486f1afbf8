' Looks up the C: logical disk through WMI (Win32_LogicalDisk) and returns its system name and
' volume serial number in a DriveInfo holder. DiskDriveInfo fills only SystemName and SerialNumber
' and leaves Type unset.
Imports System.Management

Module HDD

    Public Class DriveInfo
        Private _systemname As String
        Private _type As String
        Private _serialNumber As String
        Public Property SystemName() As String

            Get
                Return _systemname
            End Get
            Set(ByVal value As String)
                _systemname = value
            End Set
        End Property
        Public Property Type() As String

            Get
                Return _type
            End Get
            Set(ByVal value As String)
                _type = value
            End Set
        End Property
        Public Property SerialNumber() As String

            Get
                Return _serialNumber
            End Get
            Set(ByVal value As String)
                _serialNumber = value
            End Set
        End Property

    End Class

    Public Function DiskDriveInfo() As DriveInfo
        Dim diskInfo As New DriveInfo
        Dim diskQuery As New ManagementObjectSearcher("SELECT * FROM Win32_Logicaldisk " +
             "WHERE Name='C:'")
        ' Exit For keeps only the first matching row, and when no row matches, every property of
        ' the returned object is Nothing.
        For Each drive As ManagementObject In diskQuery.Get()
            diskInfo.SystemName = drive("SystemName").ToString()
            diskInfo.SerialNumber = drive("VolumeSerialNumber").ToString()
            Exit For
        Next
        Return diskInfo
    End Function

End Module
