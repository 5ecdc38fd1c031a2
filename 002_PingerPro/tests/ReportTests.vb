Imports System.Text.RegularExpressions

Public Class ReportTests

    <Fact>
    Public Sub AutoRevision3ReportShowsSwitchPoeSecurityConnectionAndTargets()
        Dim dataFile As String = TestData.Report("AUTO3", TestData.Auto3(1))
        ' pdftotext runs with -layout, which separates labels from values with runs of spaces,
        ' hence the \s+ in the patterns.
        Dim text As String = TestData.PdfText(dataFile & ".pdf")

        Assert.Matches("Switch ID:\s+SW-CORE-01", text)
        Assert.Matches("Port ID:\s+Gi1/0/7", text)
        Assert.Matches("PoE Type:\s+Midspan", text)
        Assert.Matches("Voltage:\s+48.0 V", text)
        Assert.Contains("Security Details", text)
        Assert.Matches("Connected:\s+1000F", text)
        Assert.Matches("IP Type:\s+DHCP", text)
        Assert.Matches("Gateway:\s+192.0.2.1", text)
        Assert.Matches("MAC Vendor:\s+Cisco", text)
        Assert.Contains("Ping Target Details #2", text)
        ' The five security flags are drawn as images.
        Assert.True(TestData.HasImage(dataFile & ".pdf"))

        Dim csv() As String = File.ReadAllLines(dataFile & ".csv")
        Assert.Contains("Identity Request,True", csv)
        Assert.Contains("EAP Success,False", csv)
        ' Found 1 and Attempted 2 match the 1 and 2 that Auto3 writes at offsets 5180 and 5176.
        Assert.Contains("Ping Targets Found,1", csv)
        Assert.Equal("MAC Address,00:11:22:33:44:55", Assert.Single(csv, Function(l) l.StartsWith("MAC Address,")))
        Assert.Contains("Ping Targets Attempted,2", csv)
        ' Auto3 stores min 1500, max 2500 and avg 2000 microseconds. The CSV gives them in
        ' milliseconds in the order min, avg, max: 1.500, 2.000, 2.500.
        Assert.Contains(csv, Function(l) l.StartsWith("1,192.0.2.1,00:00:0c:12:34:56,""Cisco") AndAlso l.EndsWith(",4,0,0,1.500,2.000,2.500"))
        ' For a target with no MAC, the MAC field is empty and the vendor is an empty quoted
        ' string. All 4 attempts are lost, and the three times are 0.000.
        Assert.Contains("2,192.0.2.99,,"""",4,4,0,0.000,0.000,0.000", csv)
    End Sub

    <Fact>
    Public Sub SwitchInfoOfProtocolNoneIsLeftOut()
        ' Protocol type 0 drops the CDP/LLDP section but keeps the PoE section.
        Dim text As String = TestData.PdfText(TestData.Report("AUTO3NONE", TestData.Auto3(0)) & ".pdf")

        Assert.DoesNotContain("CDP/LLDP Details", text)
        Assert.Contains("PoE Details", text)
    End Sub

    <Fact>
    Public Sub AutoRevision0ReportShowsSwitchTextWithoutPoe()
        Dim dataFile As String = TestData.Report("AUTO0", TestData.Auto0())
        Dim text As String = TestData.PdfText(dataFile & ".pdf")

        Assert.Contains("CDP: switch2 port Fa0/1", text)
        Assert.DoesNotContain("PoE Details", text)
        Assert.Matches("IP Type:\s+Fixed", text)
        Assert.Matches("Minimum:\s+1.000 ms", text)
        ' The revision 0 layout has one target and no PoE, so the report fits on one page.
        Assert.Equal(1, New iTextSharp.text.pdf.PdfReader(dataFile & ".pdf").NumberOfPages)

        Dim csv() As String = File.ReadAllLines(dataFile & ".csv")
        Assert.Contains("CDP/LLDP Details,CDP: switch2 port Fa0/1", csv)
        Assert.Contains("IP Address,198.51.100.7", csv)
        ' Attempts 5 and lost 1, then min 1000, avg 2000 and max 3000 microseconds, give 1.000,
        ' 2.000 and 3.000.
        Assert.Contains(csv, Function(l) l.StartsWith("1,198.51.100.1,00:00:0c:ab:cd:ef,""Cisco") AndAlso l.EndsWith(",5,1,0,1.000,2.000,3.000"))
    End Sub

    <Fact>
    Public Sub PingReportLeavesOutTheSwitchText()
        Dim ping0() As Byte = TestData.Auto0()
        ' Writing "PING" over the type field at offset 0 turns the same revision 0 bytes into a
        ' PING file.
        TestData.Put(ping0, 0, "PING")
        Dim dataFile As String = TestData.Report("PING0", ping0)

        Assert.DoesNotContain("CDP: switch2 port Fa0/1", TestData.PdfText(dataFile & ".pdf"))
        Assert.DoesNotContain(File.ReadAllLines(dataFile & ".csv"), Function(l) l.Contains("CDP: switch2"))
    End Sub

    <Fact>
    Public Sub CopperWireReportShowsWiremapAndLengths()
        Dim dataFile As String = TestData.Report("WIRECU", TestData.CopperWire())
        Dim text As String = TestData.PdfText(dataFile & ".pdf")

        Assert.Contains("Wiremap", text)
        ' "1 ?2" accepts the pair label with or without a space. 3125 / 328.1 ≈ 9.52 prints 9.5,
        ' and 3136 / 328.1 ≈ 9.56 prints 9.6.
        Assert.Matches("1 ?2\s+9.5 meters", text)
        Assert.Matches("7 ?8\s+9.6 meters", text)
        Assert.True(TestData.HasImage(dataFile & ".pdf"))

        Dim csv() As String = File.ReadAllLines(dataFile & ".csv")
        ' The wiremap rows are found by their header line, because the lines above it hold the
        ' header fields.
        Dim start As Integer = Array.IndexOf(csv, "Wire Number,Wire Status,Wire Number")
        ' Wires are listed pair by pair (1 2, 3 6, 4 5, 7 8), and a blank line closes the table.
        Assert.Equal(New String() {"1,REVERSE,2", "2,REVERSE,1", "3,SPLIT,3", "6,SPLIT,6", "4,SPLIT,4", "5,SPLIT,5", "7,OK,7", "8,OK,8", ""}, csv.Skip(start + 1).Take(9).ToArray())
        ' The length table starts ten lines after the wiremap header: eight wire rows, the blank
        ' line, then its own header.
        Assert.Equal(New String() {"Wire Pair,Length(m)", "1 2,9.5", "3 6,9.5", "4 5,9.6", "7 8,9.6"}, csv.Skip(start + 10).ToArray())
    End Sub

    <Fact>
    Public Sub FiberWireReportPrintsPowerRows()
        Dim dataFile As String = TestData.Report("WIREFIBER", TestData.FiberWire())
        Dim text As String = TestData.PdfText(dataFile & ".pdf")

        Assert.Contains("Fiber Test", text)
        Assert.DoesNotContain("Wiremap", text)
        ' Collects each power label with its value in page order, so the first four rows come from
        ' the Rx block and the last four from the Tx block.
        Dim rows As List(Of String) = Regex.Matches(text, "(Rx Power|Tx Power|Min|Max|Avg) +(\S+ ?\S*)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value & "=" & m.Groups(2).Value.Trim()).ToList()
        ' 10000 prints 0.0 dBm, twice that (20000) prints 3.0 and half (5000) prints -3.0. A zero
        ' prints N/A.
        Assert.Equal(New String() {"Rx Power=0.0 dBm", "Min=-3.0 dBm", "Max=3.0 dBm", "Avg=0.0 dBm", "Tx Power=0.0 dBm", "Min=N/A", "Max=0.0 dBm", "Avg=-3.0 dBm"}, rows)
    End Sub

    <Fact>
    Public Sub UnsupportedRevisionAndUnknownTypeAreRefused()
        Dim auto5() As Byte = TestData.Auto3(1)
        TestData.PutInt(auto5, 8, 5)
        Dim dataFile As String = TestData.WriteDataFile("AUTO5", auto5)
        Assert.False(PingerProLib.CheckDataFileValid(dataFile, False))

        Dim doc As New iTextSharp.text.Document()
        Dim writer As iTextSharp.text.pdf.PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New MemoryStream())
        doc.Open()
        ' The generic report refuses the file and writes no CSV beside it.
        Assert.False(PingerProLib.GenerateReportGeneric(dataFile, doc, writer, False, True))
        Assert.False(File.Exists(dataFile & ".csv"))
        ' The AUTO CSV writer refuses the revision 5 file as well.
        Assert.False(PingerProLib.GenerateCsvAutoPing(dataFile, False))

        ' An unknown type "JUNK" is refused even with revision 0.
        Assert.False(PingerProLib.CheckDataFileValid(TestData.WriteDataFile("JUNK", TestData.NewFile(4284, "JUNK", 0)), False))
        Assert.True(PingerProLib.CheckDataFileValid(TestData.WriteDataFile("AUTO3OK", TestData.Auto3(1)), False))
    End Sub

End Class
