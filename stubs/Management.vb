' Stand-in for WMI (System.Management), which Mono does not implement. It answers the three classes
' that GetMachineId asks for from this machine's own files: Win32_Processor.ProcessorId from
' /proc/cpuinfo, Win32_PhysicalMedia.SerialNumber and Win32_DiskDrive.signature from
' /etc/machine-id. Compiled into telvivik, where Management.X finds these before System.Management.
Imports System.IO

Namespace Management

    Public Class ManagementObject
        Private ReadOnly m_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal values As Dictionary(Of String, Object))
            m_Values = values
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                ' A name that was not set throws KeyNotFoundException here, whereas
                ' System.Management throws ManagementException.
                Return m_Values(name)
            End Get
        End Property

        Public ReadOnly Property Properties(ByVal name As String) As PropertyData
            Get
                Return New PropertyData(m_Values(name))
            End Get
        End Property
    End Class

    Public Class PropertyData
        Public ReadOnly Value As Object

        Friend Sub New(ByVal v As Object)
            Value = v
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)

        Friend Sub New(ByVal wmiClass As String)
            Dim id As String = File.ReadAllText("/etc/machine-id").Trim()
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Select Case wmiClass.ToLower()
                Case "win32_processor"
                    values("ProcessorId") = CpuSignature()
                Case "win32_physicalmedia"
                    values("SerialNumber") = id
                Case "win32_diskdrive"
                    values("signature") = Convert.ToUInt32(Mid(id, 1, 8), 16)
                Case Else
                    Throw New NotSupportedException(wmiClass)
            End Select
            ' Always one instance, whereas WMI returns one per processor or drive.
            Add(New ManagementObject(values))
        End Sub

        ' Vendor, family, model and stepping of the first processor, as Windows packs them into the
        ' CPUID signature.
        Private Shared Function CpuSignature() As String
            Dim info As New Dictionary(Of String, String)
            For Each line As String In File.ReadAllLines("/proc/cpuinfo")
                Dim p As Integer = line.IndexOf(":"c)
                If p < 0 Then
                    If info.Count > 0 Then Exit For
                    Continue For
                End If
                info(line.Substring(0, p).Trim()) = line.Substring(p + 1).Trim()
            Next
            Dim sig As Integer = (Val(info("cpu family")) << 8) Or (Val(info("model")) << 4) Or Val(info("stepping"))
            Return info("vendor_id") & sig.ToString("X8")
        End Function
    End Class

    Public Class ManagementClass
        Private ReadOnly m_Path As String

        Public Sub New(ByVal path As String)
            m_Path = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(m_Path)
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly m_Class As String

        ' Only "SELECT * FROM <class>" is asked for.
        Public Sub New(ByVal query As String)
            ' Everything after the last FROM is taken as the class name, so the select list is
            ' ignored and a WHERE clause raises NotSupportedException.
            m_Class = Trim(Mid(query, InStrRev(UCase(query), " FROM ") + 6))
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(m_Class)
        End Function
    End Class

End Namespace
