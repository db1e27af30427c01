' Stand-in for the framework's System.Management (WMI), which Mono does not implement.
' It holds only what net3pcidGeneratorHelper uses: the instances of a class and their
' properties, read from what Linux shows of this machine; "" where nothing shows.
Imports System.IO

Namespace Global.System.Management

    Public Class ManagementObject
        Inherits Dictionary(Of String, Object)
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(ByVal path As String)
            className = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim instances As New ManagementObjectCollection
            Select Case className
                Case "Win32_Processor"
                    instances.Add(New ManagementObject From {{"Manufacturer", CpuInfo("vendor_id")}, {"Name", CpuInfo("model name")}})
                Case "Win32_BaseBoard"
                    instances.Add(New ManagementObject From {{"Manufacturer", Dmi("board_vendor")}, {"SerialNumber", Dmi("board_serial")}})
            End Select
            Return instances
        End Function

        ' The first "field : value" line of /proc/cpuinfo with that field.
        Private Shared Function CpuInfo(ByVal field As String) As String
            If File.Exists("/proc/cpuinfo") Then
                For Each line As String In File.ReadAllLines("/proc/cpuinfo")
                    Dim parts() As String = line.Split(New Char() {":"c}, 2)
                    If parts.Length = 2 AndAlso parts(0).Trim() = field Then Return parts(1).Trim()
                Next
            End If
            Return ""
        End Function

        Private Shared Function Dmi(ByVal name As String) As String
            Try
                Return File.ReadAllText("/sys/class/dmi/id/" & name).Trim()
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class

End Namespace
