''' <summary>
''' Drives the main window and the options dialog as a user would, then checks their effect through
''' the data folder, the stored settings and the generated reports. TestData.Init must run first so
''' that the paths and fonts are set up.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub MainWindowShowsNotConnectedAndTheFilesInTheDataFolder()
        TestData.Init()
        ' The file is written before the window is created, so the list that Load builds already
        ' contains it.
        File.WriteAllBytes(Path.Combine(PingerProLib.GetDataFilePath(), "A0100"), TestData.CopperWire())

        Using console As New PingerProConsole
            console.Show()
            ' No drive is mounted here, so the first poll leaves the status at not connected.
            Assert.Equal("PingerPro Not Connected", console.LabelStatus.Text)
            Assert.Contains(console.ListViewFiles.Items.Cast(Of ListViewItem)(), Function(i) i.Text = "A0100")
        End Using
    End Sub

    <Fact>
    Public Sub OptionsOkStoresTheCompanyNameForReportsAndCancelDoesNot()
        TestData.Init()
        Using options As New FrmOptions
            options.Show()
            options.TextCompanyName.Text = "Acme Networks"
            ' OK stores the name. The second dialog reads it back, and its Cancel must leave it
            ' unchanged.
            options.OK_Button.PerformClick()
        End Using
        Using options As New FrmOptions
            options.Show()
            Assert.Equal("Acme Networks", options.TextCompanyName.Text)
            options.TextCompanyName.Text = "Other"
            options.Cancel_Button.PerformClick()
        End Using

        Dim dataFile As String = TestData.Report("NAMED", TestData.FiberWire())
        ' The company name is the first CSV line, so a stored "Other" would fail here.
        Assert.Equal("Company Name,Acme Networks", File.ReadAllLines(dataFile & ".csv")(0))
        Assert.Matches("Company Name:\s+Acme Networks", TestData.PdfText(dataFile & ".pdf"))
    End Sub

    <Fact>
    Public Sub ClearLogoTakesTheLogoOffTheReport()
        TestData.Init()
        Dim logo As String = Path.Combine(PingerProLib.GetAppDataPath(), "custicon.jpg")
        Using bmp As New System.Drawing.Bitmap(20, 20), jpeg As New MemoryStream()
            bmp.Save(jpeg, System.Drawing.Imaging.ImageFormat.Jpeg)
            File.WriteAllBytes(logo, jpeg.ToArray())
        End Using
        ' Fiber reports draw no wiremap, so with the logo file present the only image in the PDF
        ' is the logo.
        Assert.True(TestData.HasImage(TestData.Report("LOGO", TestData.FiberWire()) & ".pdf"))

        Using options As New FrmOptions
            ' The dialog is given a logger, as the main window gives it one before showing it.
            options.Logger = New ErrorLogger
            options.Show()
            options.ButtonClearLogo.PerformClick()
        End Using

        Assert.False(File.Exists(logo))
        Assert.False(TestData.HasImage(TestData.Report("NOLOGO", TestData.FiberWire()) & ".pdf"))
    End Sub

End Class
