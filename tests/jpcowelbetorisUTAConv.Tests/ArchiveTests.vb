''' <summary>
''' Saves one parameter to a temporary archive twice, then checks the file two ways: the program's
''' own ZipFile must find exactly five named sections, and the standard System.IO.Compression reader
''' must open the same file and find the saved value.
''' </summary>
Public Class ArchiveTests
    <Fact>
    Public Sub SaveWritesFiveSectionsAndReplacesThemOnTheNextSave()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".uta")
        Dim data As New L5AData()
        data.ParameterData.paramInfo = New IL5A_PAR.ParameterInfomation() {New IL5A_PAR.ParameterInfomation With {.paraKeyName = "PNO_SP_L1", .ParaData = "125"}}
        Try
            Assert.True(data.Save(path))
            ' Saving over an existing archive must replace its sections; a count other than five
            ' below would mean they were added again.
            Assert.True(data.Save(path))

            Dim zip As New ZipFile(path)
            Try
                Assert.Equal(5, zip.FileCount)
                For Each name As String In {"L5A_FileInfo.xml", "L5A_DataSystem.xml", "L5A_DataParameter.xml", "L5A_DataLadder.xml", "L5A_DataStep.xml"}
                    Assert.True(zip.CheckFileExists(name, False) > -1, name)
                Next
            Finally
                zip.Close()
            End Try
            Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(path)
                Using reader As New IO.StreamReader(archive.GetEntry("L5A_DataParameter.xml").Open())
                    Assert.Contains("<ParaData>125</ParaData>", reader.ReadToEnd())
                End Using
            End Using
        Finally
            IO.File.Delete(path)
        End Try
    End Sub
End Class
