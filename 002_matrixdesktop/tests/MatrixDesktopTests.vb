''' <summary>
''' Checks that the built executable has a managed entry point, a compiled main window and a WAV
''' confirm sound. The test finds the executable next to its own output, reads it as a PE image and
''' calls ReadResources twice on the same PEReader. ReadResources finds a manifest resource by name,
''' parses it with ResourceReader and returns each entry's raw bytes.
''' </summary>
Public Class MatrixDesktopTests
    ''' <summary>
    ''' The entries of the named .resources file embedded in the image, each with its raw data.
    ''' </summary>
    Private Shared Function ReadResources(pe As PEReader, name As String) As Dictionary(Of String, Byte())
        Dim metadata As MetadataReader = pe.GetMetadataReader()
        For Each handle As ManifestResourceHandle In metadata.ManifestResources
            Dim resource As ManifestResource = metadata.GetManifestResource(handle)
            If metadata.GetString(resource.Name) <> name Then Continue For
            ' Manifest resource offsets are relative to the CLI resources directory, so the reader
            ' starts there and jumps to the offset, where a four-byte length precedes the blob.
            Dim section As BlobReader = pe.GetSectionData(pe.PEHeaders.CorHeader.ResourcesDirectory.RelativeVirtualAddress).GetReader()
            section.Offset = CInt(resource.Offset)
            Dim entries As New Dictionary(Of String, Byte())
            Using reader As New ResourceReader(New MemoryStream(section.ReadBytes(section.ReadInt32())))
                For Each entry As DictionaryEntry In reader
                    Dim type As String = Nothing, data As Byte() = Nothing
                    ' The type name is discarded; only the stored bytes are kept.
                    reader.GetResourceData(entry.Key, type, data)
                    entries(entry.Key) = data
                Next
            End Using
            Return entries
        Next
        ' Reached only when no manifest resource has the name.
        Throw New KeyNotFoundException(name)
    End Function

    <Fact>
    Public Sub StartsItsWindowAndCarriesTheConfirmSound()
        ' tests/bin/<Configuration>/net10.0/: matrixdesktop is built in the same configuration.
        Dim bin As New DirectoryInfo(AppContext.BaseDirectory)
        ' From tests/bin/Debug/net10.0, four Parents reach the folder holding tests and src,
        ' giving src/bin/Debug/net48/matrixdesktop.exe.
        Dim exe As String = Path.Combine(bin.Parent.Parent.Parent.Parent.FullName, "src", "bin", bin.Parent.Name, "net48", "matrixdesktop.exe")
        Using pe As New PEReader(New MemoryStream(File.ReadAllBytes(exe)))
            ' A zero token means the image has no entry point to start.
            Assert.NotEqual(0, pe.PEHeaders.CorHeader.EntryPointTokenOrRelativeVirtualAddress)
            Assert.True(ReadResources(pe, "matrixdesktop.g.resources").ContainsKey("mainwindow.baml"))
            ' A stream resource is its length in four bytes, then the file: RIFF ... WAVE.
            Dim sound As Byte() = ReadResources(pe, "matrix_desktop.Resources.resources")("interface_confirm")
            ' The four-byte length prefix shifts the WAV header, so RIFF sits at offset 4 and WAVE
            ' at 12 instead of 0 and 8.
            Assert.Equal("RIFF", Encoding.ASCII.GetString(sound, 4, 4))
            Assert.Equal("WAVE", Encoding.ASCII.GetString(sound, 12, 4))
        End Using
    End Sub
End Class
