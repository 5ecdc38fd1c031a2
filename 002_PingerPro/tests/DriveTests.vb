''' <summary>
''' Uses the drive stand-in in stubs/ (a bind mount, so these tests run as root).
''' </summary>
Public Class DriveTests

    ''' <summary>
    ''' Runs the stub script through bash with the given arguments and waits for it. A non-zero exit
    ''' fails the test before any PingerProLib assertion runs.
    ''' </summary>
    Private Shared Sub Drive(ByVal args As String)
        ' The path climbs five folders up from the test output directory.
        Dim stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/pingerpro-drive.sh"))
        Using p As Process = Process.Start("bash", """" & stub & """ " & args)
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceArchiveIsExtractedAndListedAndTheCopiesStayWithoutTheDrive()
        TestData.Init()
        Dim device As String = Path.Combine(TestData.Root, "device")
        Directory.CreateDirectory(device)
        Using zip As New Ionic.Zip.ZipFile()
            zip.AddEntry("A0201", TestData.CopperWire())
            zip.AddEntry("A0202", TestData.FiberWire())
            ' This entry names a path outside the archive folder. The next assertions require that
            ' it is neither listed nor written beside the data folder.
            zip.AddEntry("../A0203", TestData.FiberWire())
            zip.Save(Path.Combine(device, "testdata.zip"))
        End Using

        Dim list As List(Of String)
        Drive("mount """ & device & """ """ & TestData.Root & """")
        Try
            list = PingerProLib.GetDataFileList()
        Finally
            ' Unmounting in Finally keeps a failed listing from leaving the drive mounted for
            ' later tests.
            Drive("unmount """ & TestData.Root & """")
        End Try

        Assert.Equal(New String() {"A0201", "A0202"}, list)
        Assert.Equal(File.ReadAllBytes(Path.Combine(PingerProLib.GetDataFilePath(), "A0202")), TestData.FiberWire())
        Assert.False(File.Exists(Path.Combine(PingerProLib.GetDataFilePath(), "..", "A0203")))

        ' This second listing runs after the unmount, so it shows that the extracted copies stay
        ' in the data folder.
        Dim copies As List(Of String) = PingerProLib.GetDataFileList()
        Assert.Contains("A0201", copies)
        Assert.Contains("A0202", copies)
    End Sub

    <Fact>
    Public Sub AnArchiveEntryMissingFromTheListLeavesTheListAlone()
        Using view As New ListView
            view.Items.Add("A0201")
            view.Items.Add("A0202")
            ' A missing name gives an item whose Text is "" rather than Nothing, so .Text can be
            ' read without a null check.
            Assert.Equal("", PingerProLib.FindListItemByText(view.Items, "A0203").Text)
            Assert.Equal("A0202", view.Items(1).Text)
        End Using
    End Sub

End Class
