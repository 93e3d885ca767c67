' Stand-in for WMI (Windows Management Instrumentation), which can't be had here: GetObject
' with a "winmgmts:" moniker fails with "Cannot create ActiveX component". This module function
' in the root namespace is chosen over Microsoft.VisualBasic's GetObject without a change of the
' call. For a winmgmts moniker it returns a WmiService that answers Win32_LogicalDisk queries
' from this machine's drives (System.IO.DriveInfo); other monikers go on to Microsoft.VisualBasic.
Module Wmi
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then Return New WmiService
        Return Interaction.GetObject(PathName, [Class])
    End Function
End Module

Public Class WmiService
    ' Answers "Select * from Win32_LogicalDisk Where Name = 'C:'" with the drives of that name.
    Public Function ExecQuery(ByVal query As String) As List(Of LogicalDisk)
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(query,
            "^\s*Select\s+\*\s+from\s+Win32_LogicalDisk\s+Where\s+Name\s*=\s*'([^']*)'\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase)
        If Not m.Success Then Throw New NotSupportedException("Query not supported: " & query)
        Dim disks As New List(Of LogicalDisk)
        For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            ' "C:\" is named "C:" in WMI.
            Dim name As String = drive.Name.TrimEnd("\"c)
            If String.Equals(name, m.Groups(1).Value, StringComparison.OrdinalIgnoreCase) Then disks.Add(New LogicalDisk(drive, name))
        Next
        Return disks
    End Function
End Class

Public Class LogicalDisk
    Public ReadOnly VolumeSerialNumber As String

    Friend Sub New(ByVal drive As IO.DriveInfo, ByVal name As String)
        ' DriveInfo gives no serial number: eight hex digits are derived from the drive's name and
        ' file system (FNV-1a), so the same drive always gives the same number.
        Dim h As ULong = 2166136261UL
        For Each c As Char In name & drive.DriveFormat
            h = ((h Xor CULng(AscW(c))) * 16777619UL) And &HFFFFFFFFUL
        Next
        VolumeSerialNumber = h.ToString("X8")
    End Sub
End Class
