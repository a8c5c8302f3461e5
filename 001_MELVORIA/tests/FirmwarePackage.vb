Imports System.IO
Imports System.Reflection

''' <summary>
''' Packs a firmware image into a package in the format that SelfExtractor reads (it wrote
''' stubs/firmware.sfx once), and names what the device stand-in of stubs/with-device offers.
''' </summary>
Module FirmwarePackage

    ''' <summary>
    ''' Both values come from the environment that starts the device program; DeviceImage is the
    ''' file it writes the received image to.
    ''' </summary>
    ReadOnly Property DevicePort As String = Environment.GetEnvironmentVariable("BRIRARA_DEVICE_PORT")
    ReadOnly Property DeviceImage As String = Environment.GetEnvironmentVariable("BRIRARA_DEVICE_IMAGE")

    Function Pack(image As Byte(), version As String, Optional metadatachecksumerror As UInteger = 0) As String
        ' The header records the image length and the CRC-32 of the whole image. The device checks
        ' that CRC before writing the file.
        Dim header As New BSL_FWHeader With {.PelrebexIdentifier = &HA5C3E10FUI, .FWVersion = &H10000UI, .FWLength = CUInt(image.Length), .ChecksumFW = Crc32.ComputeChecksum(image)}
        ' The key is read by reflection from a non-public static field of the type that declares
        ' Bsl.
        Dim key As String = GetType(Bsl).DeclaringType.GetField("ObfuscatorsKey", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim package As String = Path.GetTempFileName()
        Using writer As New BinaryWriter(File.Create(package))
            Dim metadata As Byte() = StructureToByteArray(header)
            writer.Write(metadata)
            ' The default of 0 keeps the stored CRC intact; any nonzero value makes it mismatch.
            writer.Write(Crc32.ComputeChecksum(metadata) Xor metadatachecksumerror)
            ' The length takes one byte, so CByte throws for a version longer than 255 characters.
            writer.Write(CByte(version.Length))
            writer.Write(Text.Encoding.ASCII.GetBytes(version))
            ' Each fragment is transformed with the key, then compressed, and written after its
            ' packed length as a UShort.
            For Each fragment As Byte() In Fragments(image)
                Dim packed As Byte() = SelfExtractor.Compress(SelfExtractor.Obfuscate(fragment, key))
                writer.Write(CUShort(packed.Length))
                writer.Write(packed)
            Next
            writer.Write(0UI)                                   ' offset of the metadata
        End Using
        Return package
    End Function

    Function Fragments(image As Byte()) As IEnumerable(Of Byte())
        ' This is ceiling division: 1000 bytes gives (1000+255)\256 = 4 fragments, the last one
        ' 232 bytes long. An empty image gives none.
        Return Enumerable.Range(0, (image.Length + 255) \ 256).Select(Function(i) image.Skip(i * 256).Take(256).ToArray())
    End Function

    Function SampleImage() As Byte()
        ' Every value is below 251, so CByte never overflows. 1000 bytes ensures the last fragment
        ' is short.
        Return Enumerable.Range(0, 1000).Select(Function(i) CByte(i * 7 Mod 251)).ToArray()
    End Function

End Module
