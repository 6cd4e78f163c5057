' Stand-in for WMI, which Mono does not have. Form1's GetObject("winmgmts:...") finds this module
' before the VB runtime's, and ExecQuery lists one serial-port entry per port of the stand-in
' serial line (SerialPort.GetPortNames), named "<description>(COMn)": with no space before "(COMn)",
' as Mono's settings store trims a saved value's trailing space and Form1 saves the text before it.
Friend Module Wmi

    Public Function GetObject(ByVal PathName As String) As Object
        Return New WmiService()
    End Function

End Module

Friend Class WmiService

    Public Function ExecQuery(ByVal Query As String) As List(Of WmiEntry)
        Dim entries As New List(Of WmiEntry)
        For Each name As String In Global.System.IO.Ports.SerialPort.GetPortNames()
            entries.Add(New WmiEntry With {.Name = "Communications Port(" & name & ")"})
        Next
        Return entries
    End Function

End Class

Friend Class WmiEntry
    Public Property Name As String
End Class
