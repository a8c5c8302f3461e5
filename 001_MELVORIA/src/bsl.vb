Imports System.IO
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Reflection

Module moduleGolbal

    Private ObfuscatorsKey As String = "<OBFUSCATION_KEY>"

    Sub waitfor(waitms As UInt32)
        Dim busysw As New Stopwatch
        Dim busytimeout As Boolean = False
        busysw.Start()
        Do While busytimeout = False
            If (busysw.ElapsedMilliseconds >= waitms) Then
                busytimeout = True
            End If
        Loop
        busysw.Stop()
        busysw.Reset()
    End Sub

    Public Enum COMPortStatus
        UnableToOpen
        UnableToClose
    End Enum

    Public Enum DriverInstallationStatus
        DriverInstallSeccess
        DriverInstallRequiresRestart
        DriverInstallCopiedToStoreButNotInstalled
        DriverInstallFailed
    End Enum

    Public Enum Bsl_Ack
        InvalidComPort
        InvalidFWHeaderFormed
        UnbaleToReadSFXMetaData
    End Enum

    Public Enum BSL_ChangeMode_Sequence
        BSL_ENABLE_COMMUNICATION = CByte(&H1)
        BSL_ENTER_INTO_UPDATE = CByte(&H7F)
    End Enum

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BSLPackage_HandshakeRequest        ' Package from Host to Device
        Public Type As Byte                             ' Package Type = 0
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BSLPackage_HandshakeResponse       ' Package from Device to Host
        Public Type As Byte                             'Package Type = 1
        Public BSLMajorVersion As UInt16
        Public BSLMinorVersion As UInt16
    End Structure

    Public Enum BSL_Command
        BSL_CMD_UPDATE_FW_WITH_BACKUP   ' BSL ROM → RAM The BSL enables its internal Flash write and sector erase routines 
        BSL_CMD_FLASH_TEST              ' The BSL runs a complete FLASH memory test
    End Enum

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BSLPackage_CommandRequest
        Public Type As Byte             ' package type BSL_CMD_Req: Type = 2
        Public Command As UInt16        ' BSL
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BSLPackage_CommandResponse
        Public Type As Byte             ' package type BSL_CMD_Resp: Type = 3
        Public Status As UInt32         ' Status = 0 => success, Status = 1 => (see below), <else> => error
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BSLPackage_FWRequest
        Public Type As Byte                             ' package type BSL_FW_Req: Type = 4
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public FWCode() As Byte                   ' Payload FWCode[256]
        Public SequenceNumber As UInt32                 ' FW sequence number
        Public Checksum As UInt32                       ' 32-bit CRC of all preceding bytes
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BSLPackage_FWResponse
        Public Type As Byte                             ' FW_Resp: Type = 5
        Public Status As UInt32                         ' Status = 0 => success, <else> => error
        Public SequenceNumber As UInt32                 ' FW sequence number
    End Structure

    Public Function StructureToByteArray(ByVal [struct] As Object) As Byte()
        Dim ptr As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(Runtime.InteropServices.Marshal.SizeOf([struct]))
        Dim arrayValue() As Byte = New Byte(Runtime.InteropServices.Marshal.SizeOf([struct]) - 1) {}
        Runtime.InteropServices.Marshal.StructureToPtr([struct], ptr, False)
        Runtime.InteropServices.Marshal.Copy(ptr, arrayValue, 0, Runtime.InteropServices.Marshal.SizeOf([struct]))
        Runtime.InteropServices.Marshal.FreeHGlobal(ptr)
        Return arrayValue
    End Function

    Public Function ByteArrayToStructure(ByVal bytearray As Byte(), ByVal [struct] As Type) As Object
        Dim pinnedarray As Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(bytearray, Runtime.InteropServices.GCHandleType.Pinned)
        Dim [structure] As Object
        [structure] = System.Runtime.InteropServices.Marshal.PtrToStructure(pinnedarray.AddrOfPinnedObject(), [struct])
        pinnedarray.Free()
        Return [structure]
    End Function

    Public Enum Bsl_Modes
        InBSL
        InFirmware
    End Enum

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BSL_FWHeader
        <MarshalAs(UnmanagedType.U4)> Public PelrebexIdentifier As UInt32 ' Identifier
        <MarshalAs(UnmanagedType.U4)> Public FWVersion As UInt32 ' FW version = (Major << 16)¦(Minor)
        <MarshalAs(UnmanagedType.U4)> Public FWLength As UInt32 ' Length of FW (without header and CRC) in byte
        <MarshalAs(UnmanagedType.U4)> Public ChecksumFW As UInt32 'Checksum of FW (32-bit CRC) 
    End Structure

    Function InitiateDriverInstallation() As DriverInstallationStatus
        Dim drvstatus As DriverInstallationStatus = DriverInstallationStatus.DriverInstallSeccess
        Dim inftempdir As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\BRIRARA"
        My.Computer.FileSystem.CreateDirectory(inftempdir)
        File.WriteAllBytes(inftempdir & "\dpinst.exe", My.Resources.dpinst)
        File.WriteAllText(inftempdir & "\Driver.inf", My.Resources.Pelrebex_CDC_Driver)
        File.WriteAllBytes(inftempdir & "\vcom.cat", My.Resources.vcom)
        Dim drvprocess As New Process
        Dim drvpsi As New ProcessStartInfo(inftempdir & "\dpinst.exe", "/f /lm /q /sa /se /sw /sh")
        drvpsi.UseShellExecute = False
        drvpsi.RedirectStandardOutput = True
        drvprocess.StartInfo = drvpsi
        drvprocess.Start()
        drvprocess.WaitForExit()
        Select Case drvprocess.ExitCode
            Case 1
                drvstatus = DriverInstallationStatus.DriverInstallSeccess
            Case &H40000001
                drvstatus = DriverInstallationStatus.DriverInstallRequiresRestart
            Case &H100
                drvstatus = DriverInstallationStatus.DriverInstallCopiedToStoreButNotInstalled
            Case Else
                drvstatus = DriverInstallationStatus.DriverInstallFailed
        End Select

        Return drvstatus
    End Function

    Sub ExtractDriverFilesTo(path As String)
        If (path.Equals(String.Empty)) Then
            Return
        Else
            Try
                File.WriteAllText(path & "\Driver.inf", My.Resources.Pelrebex_CDC_Driver)
                File.WriteAllBytes(path & "\vcom.cat", My.Resources.vcom)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    '---------------------------------- ComPortHelper class -------------------

    Public Class ComPortHelper : Implements IDisposable
        ' provide a more secure way to close the comport if something goes wrong
        ' or if the port is opened without any corresponding handling on our side.
        ' must stick to the same port name and baud rate in order to use this feature.

        ' the common BSL port helper will use this class
        Private WithEvents port As System.IO.Ports.SerialPort

        Event ReadBytesFromPort(ByVal bytesread As Byte())          ' ready only when we expect a specific number of bytes.
        Event PartialReadByteFromPort(ByVal bytesread As Byte())    ' partial, when we don't know how many bytes we expect.
        Event ErrorPortHandling(ByVal msg As String)

        Private _portvalid As Boolean                       ' flag that reports current state of the comports

        Sub New(portname As String, baudrate As Integer, Optional parity As System.IO.Ports.Parity = System.IO.Ports.Parity.None, _
                Optional databits As Integer = 8, Optional stopbit As System.IO.Ports.StopBits = System.IO.Ports.StopBits.One)
            port = New System.IO.Ports.SerialPort(portname, baudrate, parity, databits, stopbit)
            Try
                If Not (port.IsOpen) Then port.Open()
                port.ReadTimeout = 500
                _portvalid = True
            Catch ex As Exception
                _portvalid = False
                RaiseEvent ErrorPortHandling(ex.Message)
            End Try
        End Sub

        Function ReadBytes(length As UInt32, waitmsec As Integer, Optional discardbuff As Boolean = False) As Byte()
            ' must read the length num of bytes from the serialport
            ' use the SerialPort.Read method while reading a precise number of bytes
            ' the input buffer is a "rolling FIFO buffer", unless there is a problem or overflow
            ' we will read "length" amount of bytes 
            ' if the read fails, the bytes read so far are reported as a partial read
            If length = 0 Or _portvalid = False Then Return Nothing
            Dim readbuff As Byte() = New Byte(length - 1) {}
            Dim rxbytes, lenread, lentoread, totalbytesread As Integer
            lentoread = CInt(length)
            port.ReadTimeout = waitmsec
            Try
                Do
                    rxbytes = port.Read(readbuff, lenread, lentoread)  ' Total bytes received
                    lenread = lenread + rxbytes                        ' Adjust Length read
                    lentoread = lentoread - rxbytes                    ' Adjust Length left to read
                    totalbytesread = totalbytesread + rxbytes
                Loop While lentoread > 0 AndAlso rxbytes > 0
            Catch ex As Exception
                ' port exception
                ReDim Preserve readbuff(totalbytesread - 1)
                RaiseEvent ErrorPortHandling(ex.Message)
                RaiseEvent PartialReadByteFromPort(readbuff)
                port.ReadTimeout = 500
                Return Nothing
            End Try

            RaiseEvent ReadBytesFromPort(readbuff)
            Return readbuff
        End Function

        Sub WriteBytes(bytestowrite As Byte(), Optional discardbuffer As Boolean = False)
            ' use Serialport.Write() function to write to port
            ' if the comport is a virtual comport, then discardbuffer wouldn't work
            ' make sure you specifically invoke this function with "discardbuffer = true" when not using vcom ports.
            If bytestowrite.Length = 0 Or _portvalid = False Then Return
            Try
                If (discardbuffer) Then port.DiscardOutBuffer()
                port.Write(bytestowrite, 0, bytestowrite.Length)
            Catch ex As Exception
                RaiseEvent ErrorPortHandling(ex.Message)
            End Try
        End Sub

        Sub WriteByte(bytetowrite As Byte, Optional discardbuffer As Boolean = False)
            ' use Serialport.Write() function to write to port
            ' if the comport is a virtual comport, then discardbuffer wouldn't work
            ' make sure you specifically invoke this function with "discardbuffer = true" when not using vcom ports.
            Try
                If (discardbuffer) Then port.DiscardOutBuffer()
                port.Write(New Byte() {bytetowrite}, 0, 1)
            Catch ex As Exception
                RaiseEvent ErrorPortHandling(ex.Message)
            End Try
        End Sub


        ''' <summary>
        ''' detach comport from parent, set object to nothing
        ''' </summary>
        ''' <remarks></remarks>
        Sub Detach()
            port.Dispose()
            port = Nothing
        End Sub


        ''' <summary>
        ''' enable or disable the port by keeping the port open =or= closed
        ''' </summary>
        ''' <value>true = enabled = com port open; false = disabled = com port closed.</value>
        ''' <remarks></remarks>
        Public Property Enabled As Boolean
            Get
                Return _portvalid
            End Get
            Set(value As Boolean)
                If Not (IsNothing(port)) Then _portvalid = value
            End Set
        End Property

        Sub DiscardInputBuffer()
            If (_portvalid = False) Then Return
            port.DiscardInBuffer()
        End Sub

        Sub DiscardOutputBuffer()
            If (_portvalid = False) Then Return
            port.DiscardOutBuffer()
        End Sub

        Sub Close()
            Try
                port.Close()
                _portvalid = False
            Catch ex As Exception
            End Try
        End Sub

        Sub Open()
            Try
                If Not (port.IsOpen) Then port.Open()
                port.ReadTimeout = 500
                _portvalid = True
            Catch ex As Exception
                _portvalid = False
                RaiseEvent ErrorPortHandling(ex.Message)
            End Try
        End Sub

        Private Sub DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles port.DataReceived
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    Close()
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    '---------------------------- BSL class -------------------------------------------------------

    Public Class Bsl : Implements IDisposable
        ' Provides various methods bind to an device that implements the BSL stack
        ' (1) Provides a method to wrap the serialcomport into messages | packages as defined in specs (for methods below)
        ' Method-1: PerformHandshake -> Message-1 and Message-2 as defined in specs
        '                            -> Message-3 and Message-4 as defined in specs
        ' Method-2: ChangeModeToUpdate -> Attempts to send byte of number 127 to the ComPort
        '                              -> Change to InBslState
        ' Method-3: RequestBslCommand -> MsgCmdRequest defined in specs
        ' Method-4: ReadMsgCmdResponse(timeoutinmsec) -> MsgCmdResponse defined in specs
        ' (2) Raises events to notify the application in the defined modes.
        ' (3) Upgrade sequence, InBSL mode
        '     ChangeModeToUpdate -> Request CommandRequest (update mode) -> Send firmware Request ->
        '     -> monitor sequence numbers -> when sequence numbers overlap -> firmware update complete


        Private BSlState As Bsl

        Private WithEvents comport As ComPortHelper
        Private PelrebexIdentifier As UInt32
        Private DefaultFirmwareChunkSize As UInt32
        Private comclosed As Boolean

        Public Sub New(comportref As ComPortHelper, Optional pelrebexid As UInt32 = &HA5C3E10FUI, Optional defaultchunksize As UInt32 = 256)
            comport = comportref
            PelrebexIdentifier = pelrebexid
            DefaultFirmwareChunkSize = defaultchunksize
        End Sub

        Public Event BslHandshakeResponse(ByVal bslmajorversion As UInt16, ByVal bslminorversion As UInt16)
        Public Event BslCommandResponse(ByVal Status As UInt32)
        Public Event BslPackageFWResponse(ByVal Status As Integer, ByVal SequenceNumber As Integer, ByVal progresspercent As Single)
        Public Event ErrorAcknowledge(ByVal e As Bsl_Ack)   ' operation related errors (not related to i/o)

        Function BslInitHandshake() As Boolean
            ' use  BSLPackage_HandshakeRequest and BSLPackage_HandshakeResponse
            Dim handshakereq As BSLPackage_HandshakeRequest
            Dim handshakerx As BSLPackage_HandshakeResponse
            Dim bytearray As Byte()
            Dim rxbytearray As Byte()
            If comport.Enabled = False Then
                RaiseEvent ErrorAcknowledge(Bsl_Ack.InvalidComPort)
                Return False
            End If

            handshakereq.Type = 0
            bytearray = StructureToByteArray(handshakereq)
            comport.DiscardInputBuffer()
            comport.WriteBytes(bytearray, True)
            rxbytearray = comport.ReadBytes(5, 2000)
            If IsNothing(rxbytearray) Then Return False
            If (rxbytearray.Length = 5) Then handshakerx = CType(ByteArrayToStructure(rxbytearray, GetType(BSLPackage_HandshakeResponse)), BSLPackage_HandshakeResponse)
            If (handshakerx.Type = 1) Then
                RaiseEvent BslHandshakeResponse(handshakerx.BSLMajorVersion, handshakerx.BSLMinorVersion)
                Return True
            Else
                Return False
            End If
        End Function

        Sub BslChangeModeToUpdate()
            If comport.Enabled = False Then RaiseEvent ErrorAcknowledge(Bsl_Ack.InvalidComPort) : Return
            comport.DiscardInputBuffer()
            comport.WriteByte(BSL_ChangeMode_Sequence.BSL_ENTER_INTO_UPDATE, True)
            comport.Close()
            comclosed = True
        End Sub

        Function BslRequestCommand(command As BSL_Command) As Boolean
            Dim requestcommand As BSLPackage_CommandRequest
            Dim responsecommand As BSLPackage_CommandResponse
            Dim bytearray As Byte()
            Dim rsparray As Byte()

            If comport.Enabled = False Then
                RaiseEvent ErrorAcknowledge(Bsl_Ack.InvalidComPort)
                Return False
            End If

            requestcommand.Type = 2
            requestcommand.Command = CUShort(command)
            bytearray = StructureToByteArray(requestcommand)
            comport.DiscardInputBuffer()
            comport.WriteBytes(bytearray, True)
            rsparray = comport.ReadBytes(5, 2000)
            If IsNothing(rsparray) Then Return False
            If (rsparray.Length = 5) Then responsecommand = CType(ByteArrayToStructure(rsparray, GetType(BSLPackage_CommandResponse)), BSLPackage_CommandResponse)
            If (responsecommand.Type = 3 And responsecommand.Status = 0) Then
                RaiseEvent BslCommandResponse(responsecommand.Status)
                Return True
            Else
                Return False
            End If
        End Function

        Function BslSendFirmware(fwfile As String) As Boolean
            Dim fwrequest As BSLPackage_FWRequest
            Dim fwheader As BSL_FWHeader
            Dim chunksize As UInt32                             ' payload size of the current package
            Dim completed As Boolean
            Dim headerbytes As Byte()                           ' fw header followed by its checksum
            Dim headerchecksum As UInt32
            Dim packagetype As Byte
            Dim sequencenumber As UInt32
            Dim sfx As SelfExtractor
            Dim chunks As Single
            Dim totalsequence As UInt32
            Dim packagechecksum As UInt32
            Dim chunkbuffer As Byte()
            Dim rxbytes As Byte()
            Dim package As Byte()
            Dim timeout As Integer
            Dim bytesread As Integer
            Dim fwresponse As BSLPackage_FWResponse

            If comport.Enabled = False Then
                RaiseEvent ErrorAcknowledge(Bsl_Ack.InvalidComPort)
                Return False
            End If

            If fwfile.Length = 0 OrElse Not File.Exists(fwfile) Then Return False

            sfx = New SelfExtractor(fwfile, fwheader)
            If sfx.ReadMetaData() Then
                fwheader = CType(ByteArrayToStructure(sfx.GetMetaData, GetType(BSL_FWHeader)), BSL_FWHeader)
            Else
                RaiseEvent ErrorAcknowledge(Bsl_Ack.UnbaleToReadSFXMetaData)
                sfx.Dispose()
                Return False
            End If

            packagetype = 4
            fwrequest.Type = packagetype
            sequencenumber = 0
            completed = False
            headerbytes = StructureToByteArray(fwheader)
            headerchecksum = Crc32.ComputeChecksum(headerbytes)
            AppendToBinaryBuffer(headerbytes, headerchecksum, 0)

            ' number of sequence numbers needed to send the whole firmware
            chunks = CSng(fwheader.FWLength / DefaultFirmwareChunkSize + 1)
            totalsequence = Convert.ToUInt32(chunks)
            If chunks > totalsequence Then totalsequence = CUInt(totalsequence + 1)
            totalsequence = CUInt(totalsequence * 2)
            totalsequence = CUInt(totalsequence - 1)
            sfx.Reset()

            Do While Not completed
                chunksize = DefaultFirmwareChunkSize
                package = ToByteArray(packagetype)
                If sequencenumber = 0 Then
                    ' the first package carries the fw header
                    chunksize = CUInt(DefaultFirmwareChunkSize - headerbytes.Length)
                    AppendToBinaryBuffer(package, headerbytes, -1)
                    chunkbuffer = New Byte(chunksize - 1) {}
                    timeout = 9000
                Else
                    chunkbuffer = New Byte(chunksize - 1) {}
                    bytesread = sfx.Read(chunkbuffer, 0)
                    If bytesread < 0 Then
                        completed = (bytesread = -1)            ' -1: no fragment left; else the package is broken
                        Exit Do
                    End If
                    timeout = 2000
                End If

                If sequencenumber = 0 Then
                    AppendToBinaryBuffer(package, chunkbuffer, 0)
                Else
                    AppendToBinaryBuffer(package, chunkbuffer, -1)
                End If
                AppendToBinaryBuffer(package, sequencenumber, 0)
                packagechecksum = Crc32.ComputeChecksum(package)
                AppendToBinaryBuffer(package, packagechecksum, 0)

                If package.Length <> 265 Then
                    RaiseEvent ErrorAcknowledge(Bsl_Ack.InvalidFWHeaderFormed)
                    completed = False
                    Exit Do
                End If

                comport.DiscardInputBuffer()
                comport.WriteBytes(package, False)
                rxbytes = comport.ReadBytes(9, timeout, False)
                If rxbytes Is Nothing Then
                    completed = False
                    Exit Do
                End If

                If rxbytes.Length = 9 Then
                    fwresponse = CType(ByteArrayToStructure(rxbytes, GetType(BSLPackage_FWResponse)), BSLPackage_FWResponse)
                    RaiseEvent BslPackageFWResponse(CInt(fwresponse.Status), CInt(fwresponse.SequenceNumber), CSng(fwresponse.SequenceNumber / totalsequence * 100))
                    If fwresponse.Status <> 0 Then Exit Do     ' the device refused the package
                Else
                    RaiseEvent BslPackageFWResponse(-1, -1, -1)
                    Exit Do
                End If
                sequencenumber = CUInt(sequencenumber + 2)
            Loop
            sfx.Dispose()

            If completed Then
                Return True
            Else
                Return False
            End If
        End Function

        Function ResumeComport() As Boolean
            If Not comclosed Then
                Return False
            Else
                comport.Open()
                comclosed = False
                Return True
            End If
        End Function

        Private Function ToByteArray(value As UInt32) As Byte()
            Dim bytes As Byte() = BitConverter.GetBytes(value)
            Return bytes
        End Function

        Private Function ToByteArray(value As Byte) As Byte()
            Dim bytes As Byte() = BitConverter.GetBytes(CShort(value))
            If bytes.Length > 1 Then
                Dim result As Byte() = New Byte(1) {}
                result(0) = bytes(0)
                Return result
            Else
                Return bytes
            End If
        End Function

        Private Sub AppendToBinaryBuffer(ByRef destbuff As Byte(), value As UInt32, Optional offset As Integer = 0)
            Dim valuebytes As Byte()
            Dim destlength As Integer = destbuff.Length
            valuebytes = BitConverter.GetBytes(value)
            ReDim Preserve destbuff(destlength + valuebytes.Length - 1 + offset)
            valuebytes.CopyTo(destbuff, destlength + offset)
        End Sub

        Private Sub AppendToBinaryBuffer(ByRef destbuff As Byte(), valuebuff As Byte(), Optional offset As Integer = 0)
            Dim destlength As Integer = destbuff.Length
            ReDim Preserve destbuff(destlength + valuebuff.Length - 1 + offset)
            valuebuff.CopyTo(destbuff, destlength + offset)
        End Sub

        Private Sub ReadData(bytesread As Byte()) Handles comport.ReadBytesFromPort
        End Sub

        Private Sub ComPortError(msg As String) Handles comport.ErrorPortHandling
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then comport.Dispose()
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    Public Class Crc32
        Private Shared table As UInt32()
        Shared Sub New()
            Dim polynomial As UInt32 = &HEDB88320UI
            table = New UInt32(255) {}
            Dim temp As UInt32 = 0
            For i As UInt32 = 0 To CUInt(table.Length - 1)
                temp = i
                For j = 8 To 1 Step -1
                    If ((temp And 1) = 1) Then
                        temp = ((temp >> 1) Xor polynomial)
                    Else
                        temp >>= 1
                    End If
                Next
                table(CInt(i)) = temp
            Next
        End Sub

        Public Shared Function ComputeChecksum(ByVal bytes() As Byte) As UInt32
            Dim crc As UInt32 = &HFFFFFFFFUI
            For i As Integer = 0 To bytes.Length - 1
                Dim index As Byte = CByte((crc And &HFF) Xor (bytes(i)))
                crc = ((crc >> 8) Xor table(index))
            Next
            Return Not crc
        End Function

        Public Shared Function ComputeChecksum(ByVal sFileName As String) As UInt32
            Dim crc As UInt32
            Try
                Using fs As New IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 8192)
                    Dim block(4096) As Byte
                    Dim intBlockSize As Integer = 4096
                    Dim intBytesRead As Integer = fs.Read(block, 0, intBlockSize)
                    crc = &HFFFFFFFFUI
                    Do Until intBytesRead <= 0
                        For i As Integer = 0 To intBytesRead - 1
                            Dim index As Byte = CByte((crc And &HFF) Xor block(i))
                            crc = ((crc >> 8) Xor table(index))
                        Next
                        intBytesRead = fs.Read(block, 0, intBlockSize)
                    Loop
                    Return Not crc
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
                Return 0
            End Try
        End Function

    End Class

    Public Class SelfExtractor : Implements IDisposable
        ' The SelfExtractor Class reads the FW metadata (FW Header), the version and the FW from a selfextractor FW file
        ' The self extractor file consists of the following structure
        '     FW metadata, checksum of the metadata (4 byte), version string length (1 byte), version string,
        '     followed by compressed and obfuscated FW fragments, each preceded by its size (2 byte).
        '     The last 4 bytes of the file hold the offset of the FW metadata.
        ' -----------------------------------------------------------------------------------------------------
        ' Methods available: ReadMetaData -> Reads the FW metadata and the version, checks the metadata checksum
        '                    Read -> Reads the next FW fragment into a byte array
        ' Public Events -> Nothing
        ' Usage:
        '    Dim sfxobj As New SelfExtractor(sfxfile, referencemetadata)
        '     -> sfxobj.Read(byte(), offset) -> returns number of bytes read into the array buffer
        ' USages
        '   byte metadata( x )   | --->  fw metadata structure
        '   byte filefragment(y) | --->  decompressed and de-obfuscated fragment of firmware 


        Private sfxfile As String
        Private sfxoffset As UInt32                'sfx offset
        Private sfxid As Int64                     'sfx identification string
        Private referencemetadata As Object
        Private sfxmetadata() As Byte
        Private currentreadposition As UInt32
        Private version As String
        Private versionlength As UInt16
        Private fssfx As FileStream                 ' file stream object

        Public Sub New(fromfile As String, referencemetadataobj As Object)
            sfxfile = fromfile
            fssfx = New IO.FileStream(sfxfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 8192)
            referencemetadata = referencemetadataobj
        End Sub

        Public Function ReadMetaData() As Boolean
            ' offset position (the last 4 bytes is the sfx offset)
            Dim offsetvalue As UInt32

            Try
                ' read the offset
                fssfx.Seek(-Marshal.SizeOf(offsetvalue), SeekOrigin.End)
                Dim MetaDataCheckSum As UInt32                      ' checksum of the MetaData
                Dim firmwareheasder As Byte()
                Dim metadatabin As BinaryReader
                Dim offsetbin As New BinaryReader(fssfx)
                sfxoffset = offsetbin.ReadUInt32()

                ' read the data at the sfxoffset
                fssfx.Seek(sfxoffset, SeekOrigin.Begin)
                metadatabin = New BinaryReader(fssfx)
                firmwareheasder = StructureToByteArray(referencemetadata)
                ReDim sfxmetadata(firmwareheasder.Length - 1)                               ' initialize buffer
                metadatabin.Read(sfxmetadata, 0, sfxmetadata.Length)                        ' read metadata into the buffer
                MetaDataCheckSum = metadatabin.ReadUInt32()                                 ' read the checksum of the metadata
                Dim versionbytes As Byte()                                                  ' buffer for version string
                versionlength = metadatabin.ReadByte()                                      ' version string length 1byte
                versionbytes = New Byte(versionlength - 1) {}
                metadatabin.Read(versionbytes, 0, versionbytes.Length)                      ' read the version string
                version = System.Text.Encoding.ASCII.GetString(versionbytes)                ' update the class property (string)

                ' compare the computed checksum of the metadata with the actual one
                If (Crc32.ComputeChecksum(sfxmetadata) = MetaDataCheckSum) Then
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try

            Return False
        End Function

        Public Function Read(ByRef bufftoread As Byte(), Optional offset As UInt32 = 0UI) As Integer
            ' 1. read 2 byte size
            ' 2. read N bytes into the compressed buffer
            ' 3. decompress the buffer and de-obfuscate it into the firmware buffer

            Dim readbyte As Integer                                         ' number of bytes read
            Dim binreader As BinaryReader                          ' input output stream
            Dim compressedsize As UInt16                        ' count = compressed buffer size does not exeed 65535 (max allowed by UInt16) 
            Dim compressedbuffer As Byte()                      ' bufffro for data read from binreader
            Dim obfuscatedbuffer As Byte()
            Dim decompressedbuffer As Byte()                    ' buffer for decompressed data
            Dim metadatachecksum As UInt32                      ' checksum stored behind the metadata

            Try
                If (currentreadposition = 0) Then
                    currentreadposition = CUInt(sfxoffset + Marshal.SizeOf(referencemetadata) + Marshal.SizeOf(metadatachecksum) + versionlength + 1)
                End If
                If (currentreadposition >= fssfx.Length - Marshal.SizeOf(sfxoffset)) Then Return -1     ' the trailing offset: no fragment left
                fssfx.Seek(currentreadposition, SeekOrigin.Begin)
                binreader = New BinaryReader(fssfx)
                compressedsize = binreader.ReadUInt16()
                currentreadposition = CUInt(currentreadposition + Marshal.SizeOf(compressedsize))
                compressedbuffer = New Byte(compressedsize - 1) {}
                readbyte = binreader.Read(compressedbuffer, 0, compressedsize)
                currentreadposition = CUInt(currentreadposition + readbyte)
                obfuscatedbuffer = Decompress(compressedbuffer)
                decompressedbuffer = Deobfuscate(obfuscatedbuffer, ObfuscatorsKey)
                decompressedbuffer.CopyTo(bufftoread, offset)
                Return decompressedbuffer.Length
            Catch ex As Exception
                Return -2                                                   ' the fragment can't be read or decoded
            End Try

        End Function

        Public Sub Reset()
            currentreadposition = 0UI
        End Sub

        Public ReadOnly Property GetMetaData As Byte()
            Get
                Return sfxmetadata
            End Get
        End Property

        Public Shared Function Compress(raw As Byte()) As Byte()
            Using compressedstream As New System.IO.MemoryStream()
                Using deflatestream As New System.IO.Compression.DeflateStream(compressedstream, _
                System.IO.Compression.CompressionMode.Compress, True)
                    deflatestream.Write(raw, 0, raw.Length)
                    deflatestream.Flush()
                    deflatestream.Close()
                End Using
                Return compressedstream.ToArray()
            End Using
        End Function

        Public Shared Function Decompress(raw As Byte()) As Byte()
            Dim compressedstream As New System.IO.MemoryStream()
            compressedstream.Write(raw, 0, raw.Length)
            compressedstream.Position = 0

            Dim deflatestream As New System.IO.Compression.DeflateStream(compressedstream, System.IO.Compression.CompressionMode.Decompress, True)

            Dim memRaw As New System.IO.MemoryStream()
            Dim buf As Byte() = New Byte(63) {}
            Dim read As Int32 = -1

            read = deflatestream.Read(buf, 0, buf.Length)
            Do While read > 0
                memRaw.Write(buf, 0, read)
                read = deflatestream.Read(buf, 0, buf.Length)
            Loop

            deflatestream.Close()

            Return memRaw.ToArray()
        End Function

        Public Shared Function Obfuscate(raw As Byte(), key As String) As Byte()

            Dim managedAes As New System.Security.Cryptography.RijndaelManaged()
            Dim enc As Byte()

            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
            Try
                Dim AESKeyBytes As Byte() = New Byte(31) {}
                Dim md5KeyBytes As Byte() = md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(key))
                Array.Copy(md5KeyBytes, 0, AESKeyBytes, 0, 16)
                Array.Copy(md5KeyBytes, 0, AESKeyBytes, 15, 16)

                managedAes.Key = AESKeyBytes
                managedAes.Mode = System.Security.Cryptography.CipherMode.ECB

                Dim encryptor As System.Security.Cryptography.ICryptoTransform = managedAes.CreateEncryptor()
                enc = encryptor.TransformFinalBlock(raw, 0, raw.Length)

                Return enc
            Catch ex As Exception

                Return Nothing
            End Try
        End Function

        Public Shared Function Deobfuscate(obfuscated As Byte(), key As String) As Byte()
            ' same code with RIjndaelManaged.CreateDecryptor() and ICryptoTransform.TransformFinalBlock()
            Dim managedAes As New System.Security.Cryptography.RijndaelManaged()
            Dim dec As Byte()

            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
            Try
                Dim AESKeyBytes As Byte() = New Byte(31) {}
                Dim md5KeyBytes As Byte() = md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(key))
                Array.Copy(md5KeyBytes, 0, AESKeyBytes, 0, 16)
                Array.Copy(md5KeyBytes, 0, AESKeyBytes, 15, 16)

                managedAes.Key = AESKeyBytes
                managedAes.Mode = System.Security.Cryptography.CipherMode.ECB

                Dim dencrypter As System.Security.Cryptography.ICryptoTransform = managedAes.CreateDecryptor()

                dec = dencrypter.TransformFinalBlock(obfuscated, 0, obfuscated.Length)
                Return dec
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public ReadOnly Property GetVersion As String
            Get
                Return version
            End Get
        End Property

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    fssfx.Close()
                    fssfx.Dispose()
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

#Region "BRIRARADevice"

    Public Class BriraraDevices
        Private port As System.IO.Ports.SerialPort
        Private ListOfBriraraDevicePorts As List(Of String)
        Private ListOfConnectedDevices As List(Of String)
        Private ifxvid, ifxpid As String

        Sub New(vid As String, pid As String)
            ' set up the vid and pid of the Brirara Device port hardcoded and not bound to change
            ifxvid = vid : ifxpid = pid
            ListOfBriraraDevicePorts = New List(Of String)                  ' list to hold the origin Brirara supported comports
            ListOfConnectedDevices = New List(Of String)                ' connected comports
        End Sub

        Protected Function PolulateComPorts() As List(Of String)
            Dim searchpid As String = String.Format("^VID_{0}.PID_{1}", ifxvid, ifxpid)
            Dim regpid As New Regex(searchpid, RegexOptions.IgnoreCase)
            Dim devicesfound As New List(Of String)


            Dim hklm, hkeypath As RegistryKey
            ' registry path: HKLM\SYSTEM\CurrentControlSet\Enum
            hklm = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, RegistryView.Registry32)
            hkeypath = hklm.OpenSubKey("SYSTEM\CurrentControlSet\Enum")
            On Error Resume Next
            For Each keyi As String In hkeypath.GetSubKeyNames
                Dim enumeratorkey As RegistryKey = hkeypath.OpenSubKey(keyi)
                For Each subkeyi As String In enumeratorkey.GetSubKeyNames
                    Dim m As Match = regpid.Match(subkeyi)
                    If (m.Success) Then
                        Dim vidpidkey As RegistryKey = enumeratorkey.OpenSubKey(subkeyi)
                        For Each hwsn As String In vidpidkey.GetSubKeyNames
                            Dim instancekey As RegistryKey = vidpidkey.OpenSubKey(hwsn)
                            If Not (IsNothing(instancekey)) Then
                                Dim devicekey As RegistryKey = instancekey.OpenSubKey("Device Parameters")
                                If Not (IsNothing(devicekey)) Then devicesfound.Add(devicekey.GetValue("PortName").ToString) : devicekey.Close()
                                instancekey.Close()
                            End If

                        Next
                        vidpidkey.Close()
                    End If
                Next
                enumeratorkey.Close()
            Next
            hkeypath.Close()

            Return devicesfound

        End Function

        Event BriraraDevicesNotFound()

        Sub Update()
            If Not (IsNothing(ListOfBriraraDevicePorts)) Then
                If (ListOfBriraraDevicePorts.Count > 0) Then
                    ListOfBriraraDevicePorts.Clear()
                End If
            End If

            ListOfBriraraDevicePorts = PolulateComPorts()
            If (ListOfBriraraDevicePorts.Count = 0) Then
                RaiseEvent BriraraDevicesNotFound()
                Exit Sub
            End If

            If Not (IsNothing(ListOfConnectedDevices)) Then
                If (ListOfConnectedDevices.Count > 0) Then
                    ListOfConnectedDevices.Clear()
                End If
            End If
            For Each ccp As String In System.IO.Ports.SerialPort.GetPortNames()
                If (ListOfBriraraDevicePorts.Contains(ccp)) Then ListOfConnectedDevices.Add(ccp)
            Next
        End Sub

        Function GetConnectedDevices() As List(Of String)
            Return ListOfConnectedDevices
        End Function

        Function GetAvailableDevices() As List(Of String)
            Return ListOfBriraraDevicePorts
        End Function

        ReadOnly Property BriraraDevicesAvailable As Boolean
            Get
                If (ListOfBriraraDevicePorts.Count > 0) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ReadOnly Property BriraraDevicesConnected As Boolean
            Get
                If (ListOfConnectedDevices.Count > 0) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

    End Class

#End Region

End Module
