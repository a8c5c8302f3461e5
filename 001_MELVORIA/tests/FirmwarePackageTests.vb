Imports System.IO
Imports Xunit

Public Class FirmwarePackageTests

    <Fact>
    Sub SelfExtractorReadsBackWhatWasPacked()
        Dim image As Byte() = SampleImage()
        Using sfx As New SelfExtractor(Pack(image, "1.2.3"), New BSL_FWHeader)
            Assert.True(sfx.ReadMetaData())
            Assert.Equal("1.2.3", sfx.GetVersion)
            ' The metadata bytes map back into the header that Pack wrote.
            Dim header As BSL_FWHeader = ByteArrayToStructure(sfx.GetMetaData, GetType(BSL_FWHeader))
            Assert.Equal(CUInt(image.Length), header.FWLength)
            For Each fragment As Byte() In Fragments(image)
                Dim buffer As Byte() = New Byte(255) {}
                ' Read fills the 256-byte buffer with one fragment and returns its length.
                Assert.Equal(fragment.Length, sfx.Read(buffer, 0))
                Assert.Equal(fragment, buffer.Take(fragment.Length))
            Next
            ' Once the last fragment has been read, Read returns -1.
            Assert.Equal(-1, sfx.Read(New Byte(255) {}, 0))
        End Using
    End Sub

    <Fact>
    Sub ReadMetaDataRefusesAWrongMetadataChecksum()
        ' The flipped low bit in the stored CRC must make ReadMetaData fail.
        Using sfx As New SelfExtractor(Pack(SampleImage(), "1.2.3", metadatachecksumerror:=1), New BSL_FWHeader)
            Assert.False(sfx.ReadMetaData())
        End Using
    End Sub

    <Fact>
    Sub Crc32IsTheStandardCrc32OfBytesAndFiles()
        Dim check As Byte() = Text.Encoding.ASCII.GetBytes("123456789")
        ' CBF43926 is the standard CRC-32 check value for "123456789".
        Assert.Equal(&HCBF43926UI, Crc32.ComputeChecksum(check))
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllBytes(file, SampleImage())
        ' The file overload must match the byte overload for the same content.
        Assert.Equal(Crc32.ComputeChecksum(SampleImage()), Crc32.ComputeChecksum(file))
    End Sub

End Class
