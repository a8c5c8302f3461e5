' Stand-in for the BRIRARA device, a USB CDC serial device with a boot loader (BSL), which can't be
' had here. Started as: device.exe <its own side of a pty pair> <the host's port name> <image file>.
' It registers itself as Windows' PnP does (HKLM\SYSTEM\CurrentControlSet\Enum\USB\VID_1209&PID_0001\
' <serial>\Device Parameters, PortName = the host's port name) and serves the boot loader protocol,
' little endian, until its port closes; then it removes that entry.
'   0x00                                   -> 0x01, BSL major, minor (UInt16 each); a new session, not in update mode
'   0x7F                                   -> update mode, no answer
'   0x02, command (UInt16)                 -> 0x03, status (UInt32): 0 in update mode for a known command
'   0x04, 256 bytes, sequence, CRC-32      -> 0x05, status (UInt32): 0 in update mode when the CRC holds, sequence (UInt32)
' Package 0 carries the firmware header (identifier, version, length, CRC-32 of the image) and its
' CRC-32; the packages after it carry the image. Once the whole image has come and its CRC-32 holds,
' it is written to the image file, and the device leaves update mode.
Imports System.IO
Imports System.IO.Hashing
Imports System.IO.Ports
Imports Microsoft.Win32

Module device

    Const DeviceKey As String = "SYSTEM\CurrentControlSet\Enum\USB\VID_1209&PID_0001"
    Const Serial As String = "BRIRARA0001"
    Const BslMajor As UShort = 1, BslMinor As UShort = 0
    Const KnownCommands As UShort = 2                  ' BSL_CMD_UPDATE_FW_WITH_BACKUP (0) and BSL_CMD_FLASH_TEST (1)

    Private port As SerialPort

    Sub Main(args As String())
        port = New SerialPort(args(0), 115200)
        port.Open()
        Using parameters As RegistryKey = Registry.LocalMachine.CreateSubKey(DeviceKey & "\" & Serial & "\Device Parameters")
            parameters.SetValue("PortName", args(1))
        End Using
        Console.WriteLine("device: ready on {0}", args(1))
        Try
            Serve(args(2))
        Catch ex As IOException
        End Try
        Registry.LocalMachine.DeleteSubKeyTree(DeviceKey)
        Console.WriteLine("device: port closed, unregistered")
    End Sub

    Sub Serve(imagefile As String)
        Dim updatemode As Boolean
        Dim fwlength, fwchecksum As UInteger
        Dim image As New MemoryStream
        Do
            Select Case ReadExactly(1)(0)
                Case &H0
                    updatemode = False
                    Reply(New Byte() {&H1}, BitConverter.GetBytes(BslMajor), BitConverter.GetBytes(BslMinor))
                Case &H7F
                    updatemode = True
                    Console.WriteLine("device: update mode")
                Case &H2
                    Dim command As UShort = BitConverter.ToUInt16(ReadExactly(2), 0)
                    Reply(New Byte() {&H3}, BitConverter.GetBytes(If(updatemode AndAlso command < KnownCommands, 0UI, 1UI)))
                Case &H4
                    Dim package As Byte() = New Byte(264) {}
                    package(0) = &H4
                    ReadExactly(264).CopyTo(package, 1)
                    Dim sequence As UInteger = BitConverter.ToUInt32(package, 257)
                    Dim valid As Boolean = updatemode AndAlso Crc(package.Take(261)) = BitConverter.ToUInt32(package, 261)
                    If valid AndAlso sequence = 0 Then
                        fwlength = BitConverter.ToUInt32(package, 9)
                        fwchecksum = BitConverter.ToUInt32(package, 13)
                        image.SetLength(0)
                    ElseIf valid AndAlso image.Length < fwlength Then
                        image.Write(package, 1, CInt(Math.Min(256, fwlength - image.Length)))
                        If image.Length = fwlength Then
                            Dim received As Byte() = image.ToArray()
                            If Crc(received) = fwchecksum Then
                                File.WriteAllBytes(imagefile, received)
                                Console.WriteLine("device: firmware image of {0} bytes written to {1}", fwlength, imagefile)
                            Else
                                Console.WriteLine("device: firmware image refused, its CRC-32 does not hold")
                            End If
                            updatemode = False
                        End If
                    End If
                    Reply(New Byte() {&H5}, BitConverter.GetBytes(If(valid, 0UI, 1UI)), BitConverter.GetBytes(sequence))
            End Select
        Loop
    End Sub

    Function ReadExactly(count As Integer) As Byte()
        Dim buffer As Byte() = New Byte(count - 1) {}
        Dim done As Integer = 0
        Do While done < count
            Dim read As Integer = port.BaseStream.Read(buffer, done, count - done)
            If read <= 0 Then Throw New IOException("port closed")
            done += read
        Loop
        Return buffer
    End Function

    Function Crc(bytes As IEnumerable(Of Byte)) As UInteger
        Return BitConverter.ToUInt32(Crc32.Hash(bytes.ToArray()), 0)
    End Function

    Sub Reply(ParamArray parts As Byte()())
        Dim answer As Byte() = parts.SelectMany(Function(part) part).ToArray()
        port.Write(answer, 0, answer.Length)
    End Sub

End Module
