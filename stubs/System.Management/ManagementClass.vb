' Stand-in for System.Management on machines that aren't Windows: answers the Win32_Processor
' query from /proc/cpuinfo, one instance for each processor that it lists.
Public Class ManagementClass
    Private ReadOnly path As String

    Public Sub New(path As String)
        Me.path = path
    End Sub

    Public Function GetInstances() As ManagementObject()
        If path <> "Win32_Processor" Then Throw New NotSupportedException(path)
        Dim instances As New List(Of ManagementObject)
        For Each line In IO.File.ReadAllLines("/proc/cpuinfo")
            Dim parts = line.Split({":"c}, 2)
            If parts.Length < 2 Then Continue For
            Dim value = parts(1).Trim()
            Select Case parts(0).Trim()
                Case "processor"
                    instances.Add(New ManagementObject)
                Case "model name"
                    instances(instances.Count - 1).Properties("Name") = value
                Case "cpu MHz"
                    ' MaxClockSpeed here takes cpuinfo's current MHz, truncated, whereas Windows
                    ' reports the processor's maximum speed.
                    instances(instances.Count - 1).Properties("MaxClockSpeed") = CInt(Val(value))
            End Select
        Next
        Return instances.ToArray()
    End Function
End Class

Public Class ManagementObject
    Friend ReadOnly Properties As New Dictionary(Of String, Object)

    Public Function GetPropertyValue(propertyName As String) As Object
        Return Properties(propertyName)
    End Function
End Class
