''' <summary>
''' Builds device data files as bytes at the offsets that PingerProLib and the record layouts read,
''' keeps the program's data in a temporary folder, and reads back the reports.
''' </summary>
Friend Module TestData

    Friend ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "pingerpro-tests-" & Guid.NewGuid().ToString("N"))

    Private started As Boolean

    ''' <summary>
    ''' Points ApplicationData at Root, then sets the paths and fonts as the main window does.
    ''' </summary>
    Friend Sub Init()
        If started Then Return
        Directory.CreateDirectory(Root)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
        PingerProLib.SetDataFilePath()
        PingerProLib.loadReportFonts(False)
        started = True
    End Sub

    Friend Sub Put(ByVal b() As Byte, ByVal offset As Integer, ByVal text As String)
        Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(text)
        Array.Copy(bytes, 0, b, offset, bytes.Length)
    End Sub

    Friend Sub PutInt(ByVal b() As Byte, ByVal offset As Integer, ByVal value As Integer)
        Array.Copy(BitConverter.GetBytes(value), 0, b, offset, 4)
    End Sub

    Friend Function NewFile(ByVal size As Integer, ByVal type As String, ByVal revision As Integer) As Byte()
        Dim b(size - 1) As Byte
        Put(b, 0, type)
        PutInt(b, 8, revision)
        PutInt(b, 12, 1700000000)
        Return b
    End Function

    Friend Sub PutPingResult(ByVal b() As Byte, ByVal offset As Integer, ByVal ip As String, ByVal mac As String, ByVal attempts As Integer, ByVal lost As Integer, ByVal minUs As Integer, ByVal maxUs As Integer, ByVal avgUs As Integer)
        Put(b, offset + 7, ip)
        PutInt(b, offset + 168, attempts)
        Put(b, offset + 252, mac)
        PutInt(b, offset + 284, lost)
        PutInt(b, offset + 296, minUs)
        PutInt(b, offset + 300, maxUs)
        PutInt(b, offset + 304, avgUs)
    End Sub

    ''' <summary>
    ''' AUTO revision 3: LLDP switch info, PoE, security, a DHCP address and two ping targets, the
    ''' first with a Cisco MAC.
    ''' </summary>
    Friend Function Auto3(ByVal protocolType As Integer) As Byte()
        Dim b() As Byte = NewFile(5540 + 2 * 308, "AUTO", 3)
        b(136) = 1
        PutInt(b, 140, 8) ' e1000F
        Put(b, 148, "1000F 100F")
        b(185) = 1
        Put(b, 189, "192.0.2.10")
        Put(b, 352, "255.255.255.0")
        Put(b, 515, "192.0.2.1")
        Put(b, 678, "192.0.2.53")
        Put(b, 1003, "00:11:22:33:44:55")
        b(1021) = 1 ' identity request
        PutInt(b, 4958, 1) ' profile security enable
        PutInt(b, 5034, 1) ' profile PoE enable
        b(5152) = 1 ' PoE detected
        PutInt(b, 5156, 1) ' Midspan
        Put(b, 5160, "48.0")
        PutInt(b, 5176, 2)
        PutInt(b, 5180, 1)
        PutInt(b, 5224, protocolType)
        Put(b, 5228, "SW-CORE-01")
        Put(b, 5268, "Gi1/0/7")
        PutPingResult(b, 5540, "192.0.2.1", "00:00:0c:12:34:56", 4, 0, 1500, 2500, 2000)
        PutPingResult(b, 5540 + 308, "192.0.2.99", "", 4, 4, 0, 0, 0)
        Return b
    End Function

    ''' <summary>
    ''' AUTO revision 0: one target, then the switch text up to the end of the file.
    ''' </summary>
    Friend Function Auto0() As Byte()
        Dim b() As Byte = NewFile(5184 + 308 + 23, "AUTO", 0)
        Put(b, 185, "198.51.100.7")
        PutInt(b, 5136, 1)
        PutInt(b, 5140, 1)
        PutPingResult(b, 5184, "198.51.100.1", "00:00:0c:ab:cd:ef", 5, 1, 1000, 3000, 2000)
        Put(b, 5184 + 308, "CDP: switch2 port Fa0/1")
        Return b
    End Function

    ''' <summary>
    ''' Copper cable: pins 1 and 2 reversed, pairs 3 6 and 4 5 split, lengths 3125 and 3136 / 328.1.
    ''' </summary>
    Friend Function CopperWire() As Byte()
        Dim b() As Byte = NewFile(4284, "WIRE", 0)
        Put(b, 128, "W11 02 01 03 04 05 06 07 08")
        Put(b, 168, "W12 36-45")
        Array.Copy(New Byte() {&HC, &H35, &HC, &H35, &HC, &H40, &HC, &H40}, 0, b, 208, 8)
        Return b
    End Function

    ''' <summary>
    ''' Fiber cable (no lengths, no wiremap): Rx max 20000 (3.0 dBm) differs from Rx avg 10000, and
    ''' a zero Tx min prints N/A.
    ''' </summary>
    Friend Function FiberWire() As Byte()
        Dim b() As Byte = NewFile(4284, "WIRE", 0)
        PutInt(b, 222, 12)
        Dim sfp() As UShort = {10000, 5000, 20000, 10000, 10000, 0, 10000, 5000}
        For i As Integer = 0 To 7
            Array.Copy(BitConverter.GetBytes(sfp(i)), 0, b, 226 + 2 * i, 2)
        Next
        Return b
    End Function

    Friend Function WriteDataFile(ByVal name As String, ByVal data() As Byte) As String
        Init()
        Dim dataFile As String = Path.Combine(Root, name)
        File.WriteAllBytes(dataFile, data)
        Return dataFile
    End Function

    ''' <summary>
    ''' Writes the PDF and CSV reports of one data file as GenerateReports does for each file.
    ''' </summary>
    Friend Function Report(ByVal name As String, ByVal data() As Byte) As String
        Dim dataFile As String = WriteDataFile(name, data)
        Dim doc As New iTextSharp.text.Document(iTextSharp.text.PageSize.LETTER)
        Dim writer As iTextSharp.text.pdf.PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New FileStream(dataFile & ".pdf", FileMode.Create))
        doc.Open()
        Assert.True(PingerProLib.GenerateReportGeneric(dataFile, doc, writer, False, True))
        doc.Close()
        Return dataFile
    End Function

    Friend Function PdfText(ByVal pdf As String) As String
        Dim info As New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    Friend Function HasImage(ByVal pdf As String) As Boolean
        Return File.ReadAllText(pdf, System.Text.Encoding.ASCII).Contains("/Subtype/Image")
    End Function

End Module
