''' <summary>
''' Collects the COM port names of USB serial adapters with a given VID and PID by walking the
''' registry's device enumeration three levels deep (bus, device, instance) and reading PortName
''' under each instance's Device Parameters key. An Enum key that cannot be opened gives an empty
''' collection.
''' </summary>
Public Class USBPortEnumerator

    ' COM ports of the USB serial adapters with this VID and PID, read from the device
    ' enumeration in the registry (Enum\<bus>\VID_xxxx?PID_xxxx...\<instance>\Device Parameters)
    Public Shared Function GetCOMPortNumberForUSBDevice(ByVal vid As String, ByVal pid As String) As Collection
        Dim Result As New Collection
        Dim EnumKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Enum")
        ' Like takes ? as any one character and * as any rest, so VID_0403+PID_6015+SBCOM3A
        ' matches vid 0403 and pid 6015; both sides are upper-cased because Like compares
        ' case-sensitively by default.
        Dim Pattern As String = "VID_" & UCase(vid) & "?PID_" & UCase(pid) & "*"

        If IsNothing(EnumKey) Then Return Result
        ' bus (USB, FTDIBUS, ...)
        For Each BusName As String In EnumKey.GetSubKeyNames
            Using BusKey As RegistryKey = EnumKey.OpenSubKey(BusName)
                ' device, names compared case-insensitively
                For Each DeviceName As String In BusKey.GetSubKeyNames
                    If UCase(DeviceName) Like Pattern Then
                        Using DeviceKey As RegistryKey = BusKey.OpenSubKey(DeviceName)
                            ' instance
                            For Each InstanceName As String In DeviceKey.GetSubKeyNames
                                Using ParamKey As RegistryKey = DeviceKey.OpenSubKey(InstanceName & "\Device Parameters")
                                    If Not IsNothing(ParamKey) Then
                                        Dim PortName As String = ParamKey.GetValue("PortName")
                                        ' PortName is also the key, so an adapter found under
                                        ' several instances is listed once.
                                        If Not String.IsNullOrEmpty(PortName) AndAlso Not Result.Contains(PortName) Then
                                            Result.Add(PortName, PortName)
                                        End If
                                    End If
                                End Using
                            Next
                        End Using
                    End If
                Next
            End Using
        Next
        EnumKey.Close()
        Return Result
    End Function
End Class
