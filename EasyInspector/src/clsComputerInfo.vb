Imports System.IO
Imports System.Management

''' <summary>
''' Hardware pieces of the machine id that lcadmin.GetMachineId joins. Each piece comes from WMI.
''' Where WMI is missing or gives nothing (Mono on Linux has no WMI), the piece is read from the
''' matching Linux source instead; a piece that has no source at all is "", which GetMachineId
''' skips. The pieces only name the machine: they take no part in deciding whether a key is
''' valid.
''' </summary>
Public Class clsComputerInfo

    ''' <summary>
    ''' Processor id (Win32_Processor.ProcessorId, the CPUID signature and feature bits).
    ''' Fallback: vendor, family, model and stepping of the first processor in /proc/cpuinfo.
    ''' </summary>
    Friend Function method_0() As String
        Dim id As String = ""
        Try
            Using searcher As New ManagementObjectSearcher("SELECT ProcessorId FROM Win32_Processor")
                For Each obj As ManagementObject In searcher.Get()
                    If Not IsNothing(obj("ProcessorId")) Then
                        id = obj("ProcessorId").ToString().Trim()
                        If id <> "" Then Exit For
                    End If
                Next
            End Using
        Catch
            id = ""
        End Try

        If id = "" AndAlso File.Exists("/proc/cpuinfo") Then
            Dim keys() As String = {"vendor_id", "cpu family", "model", "stepping", "CPU implementer", "CPU architecture", "CPU variant", "CPU part", "CPU revision"}
            Try
                For Each line As String In File.ReadAllLines("/proc/cpuinfo")
                    ' Only the first processor's block is read.
                    If line.Trim() = "" Then Exit For
                    Dim colon As Integer = line.IndexOf(":"c)
                    If colon > 0 AndAlso Array.IndexOf(keys, line.Substring(0, colon).Trim()) >= 0 Then
                        id &= line.Substring(colon + 1).Trim()
                    End If
                Next
            Catch
            End Try
        End If
        Return id
    End Function

    ''' <summary>
    ''' Serial number of the volume with the given drive letter, e.g. "C"
    ''' (Win32_LogicalDisk.VolumeSerialNumber, set when the volume is formatted). Fallback: the
    ''' installation id in /etc/machine-id, also made once when the system is installed.
    ''' </summary>
    Friend Function method_2(ByVal driveLetter As String) As String
        Dim serial As String = ""
        Try
            Using disk As New ManagementObject("Win32_LogicalDisk.DeviceID=""" & driveLetter & ":""")
                disk.Get()
                If Not IsNothing(disk("VolumeSerialNumber")) Then serial = disk("VolumeSerialNumber").ToString().Trim()
            End Using
        Catch
            serial = ""
        End Try

        If serial = "" Then serial = ReadFirstLine("/etc/machine-id")
        Return serial
    End Function

    ''' <summary>
    ''' Serial number of the main board (Win32_BaseBoard.SerialNumber). Fallback: the board
    ''' serial, or else the product UUID, that the firmware reports under /sys/class/dmi/id.
    ''' </summary>
    Friend Function method_3() As String
        Dim serial As String = ""
        Try
            Using searcher As New ManagementObjectSearcher("SELECT SerialNumber FROM Win32_BaseBoard")
                For Each obj As ManagementObject In searcher.Get()
                    If Not IsNothing(obj("SerialNumber")) Then
                        serial = obj("SerialNumber").ToString().Trim()
                        If serial <> "" Then Exit For
                    End If
                Next
            End Using
        Catch
            serial = ""
        End Try

        If serial = "" Then serial = ReadFirstLine("/sys/class/dmi/id/board_serial")
        If serial = "" Then serial = ReadFirstLine("/sys/class/dmi/id/product_uuid")
        Return serial
    End Function

    ''' <summary>
    ''' First line of a text file, trimmed, or "" when it is missing or cannot be read.
    ''' </summary>
    Private Function ReadFirstLine(ByVal fileName As String) As String
        Try
            If Not File.Exists(fileName) Then Return ""
            Using reader As New StreamReader(fileName)
                Dim line As String = reader.ReadLine()
                If IsNothing(line) Then Return ""
                Return line.Trim()
            End Using
        Catch
            Return ""
        End Try
    End Function

End Class
