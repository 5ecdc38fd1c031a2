' Turns saved tester data files into PDF reports, with optional CSV copies, and moves those files
' off a specially labelled drive that may hold them in testdata.zip. GenerateReports lets the user
' pick files, CheckDataFileValid screens them by the four-byte type tag and the UInt32 revision at
' byte 8, and GenerateReportGeneric sends cable files to GenerateCableReport and ping or auto
' files to GenerateAutoPingReport, each followed by its CSV writer. Ping data is decoded by
' ReadDataFile, whose Read* helpers seek fixed, revision-dependent offsets, and is then laid out
' by the Table* builders on an iTextSharp Document the caller has already opened. Module-level
' state is shared: loadReportFonts must run before any table is built, since the tables draw with
' its fonts, and SetDataFilePath must run before any call that works in the data folder.
Imports System.IO
Imports itextsharp.text.pdf
Imports itextsharp.text
Imports iTextSharp.text.pdf.draw
Imports PingerPro.My.Resources
Module PingerProLib

    ''' <summary>
    ''' Shared report fonts, Nothing until loadReportFonts runs. The local* fonts and font16 follow
    ''' the altLang choice, the rest always use the same named font; the tables draw almost all
    ''' their text with localfontPortCfg.
    ''' </summary>
    Dim font8 As Font
    Dim font16 As Font
    Dim font12 As Font
    Dim font8U As Font
    Dim fontPortCfg As Font
    Dim fontPortCfgBold As Font
    Dim localFont8 As Font
    Dim localFont12 As Font
    Dim localFont16 As Font
    Dim localfontPortCfg As Font
    Dim localfontPortCfgBold As Font
    ''' <summary>
    ''' Folder paths set by SetDataFilePath and Nothing before it. m_DataFilePath is both the prefix
    ''' used whenever UseDataDirectory is True and the folder that GetDataFileList extracts archive
    ''' entries into.
    ''' </summary>
    Dim m_DataFilePath As String
    Dim m_AppDataFilePath As String

    ''' <summary>
    ''' Bytes read per ping result record, and the stride used to skip past all records when
    ''' locating the revision 0 neighbour text.
    ''' </summary>
    Const m_PingResultsSize As Integer = 308

    ''' <summary>
    ''' Byte offset of the first ping result record in revision 0 files; ReadPingResults seeks 5540
    ''' instead for revisions 2 and 3.
    ''' </summary>
    Const m_PingResultsBase As Integer = 5184

    ''' <summary>
    ''' Byte offsets of the four UInt32 counts (IPv4 hosts, IPv4 replies, IPv6 hosts, IPv6 replies)
    ''' that ReadPingHosts reads from revision 0 files.
    ''' </summary>
    Const m_PingHostsIpv4Addr_0 As Integer = 5136
    Const m_PingRepliesIpv4Addr_0 As Integer = 5140
    Const m_PingHostsIpv6Addr_0 As Integer = 5148
    Const m_PingRepliesIpv6Addr_0 As Integer = 5152

    ''' <summary>
    ''' The same four counts for revision 3 files; ReadPingHosts reads none of them for revision 2.
    ''' </summary>
    Const m_PingHostsIpv4Addr_3 As Integer = 5176
    Const m_PingRepliesIpv4Addr_3 As Integer = 5180
    Const m_PingHostsIpv6Addr_3 As Integer = 5188
    Const m_PingRepliesIpv6Addr_3 As Integer = 5192

    Public SafeFileName As String
    ''' <summary>
    ''' Field separator for both CSV writers. Values are written unquoted, except the MAC vendor
    ''' column, so a value containing this character spreads across two columns.
    ''' </summary>
    Private comma As String = ","

    ''' <summary>
    ''' Builds the data folder inside a product folder under the roaming application-data folder and
    ''' creates both when missing. A failure only shows a message box, so later file operations may
    ''' still meet a missing folder.
    ''' </summary>
    Sub SetDataFilePath()
        Try
            m_DataFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Dalrovo\PingerProData"
            If Not IO.Directory.Exists(m_DataFilePath) Then
                ' CreateDirectory also creates missing parents, so by the time the second check
                ' runs the parent folder already exists.
                IO.Directory.CreateDirectory(m_DataFilePath)
            End If
            m_AppDataFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Dalrovo"
            If Not IO.Directory.Exists(m_AppDataFilePath) Then
                IO.Directory.CreateDirectory(m_AppDataFilePath)
            End If
        Catch ex As Exception
            MsgBox("Error creating data directories, please contact software vendor.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing until SetDataFilePath has run.
    ''' </summary>
    Function GetDataFilePath() As String
        Return m_DataFilePath
    End Function
    ''' <summary>
    ''' Folder holding the optional custicon.jpg logo that both PDF generators look for.
    ''' </summary>
    Function GetAppDataPath() As String
        Return m_AppDataFilePath
    End Function

    ''' <summary>
    ''' Any ready drive whose volume label, or the last folder of it (Mono gives the mount path as
    ''' the label), equals name exactly is accepted; the drive type is not checked. The first match
    ''' in drive order wins, and any exception ends the search with False.
    ''' </summary>
    Function DetectRemovableDrive(ByVal name As String, ByRef foundDrive As IO.DriveInfo) As Boolean

        Try
            Dim nfo As IO.DriveInfo
            For Each nfo In My.Computer.FileSystem.Drives
                ' Reading VolumeLabel on a drive that is not ready throws, so unready drives, such
                ' as an empty card reader, are skipped here rather than ending the whole search
                ' through the Catch.
                If nfo.IsReady Then
                    If nfo.VolumeLabel = name OrElse IO.Path.GetFileName(nfo.VolumeLabel) = name Then
                        foundDrive = nfo
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Copies selected entries of testdata.zip from the labelled drive into a folder the user
    ''' picks. An entry is extracted only when list holds an item with exactly its name, that item
    ''' is checked, and the entry resolves inside the chosen folder. The result is True once the
    ''' archive has been read, even if no entry qualified, and False on cancel or when the drive or
    ''' archive is absent.
    ''' </summary>
    Function CopyPPFiles(ByRef list As ListView.ListViewItemCollection) As Boolean
        Dim fbd As New System.Windows.Forms.FolderBrowserDialog
        Dim dirName As String
        Dim myDrive As IO.DriveInfo
        Dim result As DialogResult
        Dim compFileName As String = "testdata.zip"
        Dim Entry As Ionic.Zip.ZipEntry
        Dim foundItem As ListViewItem

        CopyPPFiles = False
        fbd.Description = CustomStrings.StrSelectDirectoryToSaveFile & ":"
        result = fbd.ShowDialog

        ' Cancelling the folder dialog returns False without looking for the drive at all.
        If result = Windows.Forms.DialogResult.OK Then
            dirName = fbd.SelectedPath
            ' Without the labelled drive, or its archive, nothing is copied and the result stays
            ' False.
            If DetectRemovableDrive("PINGERPRO", myDrive) AndAlso File.Exists(IO.Path.Combine(myDrive.RootDirectory.ToString(), compFileName)) Then
                ' Path.Combine adds the separator that a drive root lacks under Mono.
                compFileName = IO.Path.Combine(myDrive.RootDirectory.ToString(), compFileName)
                Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(compFileName)
                    For Each Entry In zip
                        ' FindListItemByText never returns Nothing; with no match it gives a blank
                        ' item whose empty Text fails the name test. AndAlso means the folder
                        ' check runs only for matching, checked items.
                        foundItem = FindListItemByText(list, Entry.FileName)
                        If foundItem.Text = Entry.FileName And foundItem.Checked = True AndAlso IsEntryInsideFolder(dirName, Entry.FileName) Then
                            ' Extracts under dirName, keeping any folder part of the entry name,
                            ' and replaces an existing file of the same name without asking.
                            Entry.Extract(dirName, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                        End If
                    Next
                End Using

                CopyPPFiles = True
            End If
        Else
            CopyPPFiles = False
        End If
    End Function

    ''' <summary>
    ''' Resolves entryName against baseDir and accepts it only if the full result still starts with
    ''' the base folder plus a trailing separator, compared case-insensitively. For base C:\out,
    ''' entry sub\a.dat gives C:\out\sub\a.dat and passes, while ..\a.dat gives C:\a.dat and fails.
    ''' An empty base means the current directory, and any path error counts as outside.
    ''' </summary>
    Private Function IsEntryInsideFolder(ByVal baseDir As String, ByVal entryName As String) As Boolean
        Try
            Dim basePath As String
            If String.IsNullOrEmpty(baseDir) Then
                basePath = Directory.GetCurrentDirectory()
            Else
                basePath = Path.GetFullPath(baseDir)
            End If
            ' The trailing separator keeps a sibling path such as C:\outside\x from passing the
            ' prefix test for C:\out.
            If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                basePath &= Path.DirectorySeparatorChar
            End If
            Dim target As String = Path.GetFullPath(Path.Combine(basePath, entryName))
            Return target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Linear, case-sensitive search on item Text that returns the first match. When nothing
    ''' matches, a new empty item is returned instead of Nothing, so callers can read Text and
    ''' Checked without a null test.
    ''' </summary>
    Public Function FindListItemByText(ByRef list As ListView.ListViewItemCollection, ByVal searchString As String) As ListViewItem
        Dim result As New ListViewItem
        For Each result In list
            If result.Text = searchString Then
                Return result
            End If
        Next result
        result = New ListViewItem
        Return result
    End Function

    ''' <summary>
    ''' With the labelled drive present, extracts every archive entry that resolves inside the data
    ''' folder into it, overwriting, and returns the entry names, which may include folder parts. If
    ''' the drive is there but holds no archive, the list is empty and the folder is not consulted.
    ''' Without the drive it returns the bare names of files already in the data folder, top level
    ''' only, or nothing if the folder is missing.
    ''' </summary>
    Public Function GetDataFileList() As List(Of String)
        Dim myDrive As IO.DriveInfo
        Dim result As New List(Of String)
        Dim compFileName As String = "testdata.zip"

        If DetectRemovableDrive("PINGERPRO", myDrive) Then
            compFileName = IO.Path.Combine(myDrive.RootDirectory.ToString(), compFileName)

            If System.IO.File.Exists(compFileName) Then
                Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(compFileName)

                    For Each Entry As Ionic.Zip.ZipEntry In zip
                        ' Same containment test as CopyPPFiles; a rejected entry is neither
                        ' extracted nor listed.
                        If IsEntryInsideFolder(m_DataFilePath, Entry.FileName) Then
                            result.Add(Entry.FileName)
                            Entry.Extract(m_DataFilePath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                        End If
                    Next
                End Using
            End If
        Else
            Dim di As System.IO.DirectoryInfo
            Dim files() As System.IO.FileInfo
            Dim fileEntry As IO.FileInfo

            di = New IO.DirectoryInfo(m_DataFilePath)
            If di.Exists Then
                files = di.GetFiles()
                For Each fileEntry In files
                    result.Add(fileEntry.Name)
                Next
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Lists the archive's entry names without extracting anything or testing their paths; the list
    ''' is empty when the drive or the archive is missing.
    ''' </summary>
    Public Function GetPPFileList() As List(Of String)
        Dim myDrive As IO.DriveInfo
        Dim result As New List(Of String)
        Dim compFileName As String = "testdata.zip"

        If DetectRemovableDrive("PINGERPRO", myDrive) Then
            compFileName = IO.Path.Combine(myDrive.RootDirectory.ToString(), compFileName)

            Dim fInfo As New System.IO.FileInfo(compFileName)
            If fInfo.Exists Then
                Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(compFileName)
                    For Each Entry As Ionic.Zip.ZipEntry In zip
                        result.Add(Entry.FileName)
                    Next
                End Using
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads a whole cable data file into memory, decodes it into ManagedCableData, and appends a
    ''' cable section to the already opened PdfDoc: optional logo, header table, red rule, then
    ''' either the fiber power table or the wiremap and pair lengths. Exceptions from reading or
    ''' decoding propagate to the caller; the returned string is always empty.
    ''' </summary>
    Private Function GenerateCableReport(ByVal DataFile As String, ByRef PdfDoc As Document, _
    ByRef writer As PdfWriter, ByVal UseDataDirectory As Boolean) As String
        Dim fInfo As New System.IO.FileInfo(DataFile)
        Dim wholeFile As Byte()
        Dim br As BinaryReader
        Dim d As PingerProData.ManagedCableData
        Dim localHr As LineSeparator
        Dim p As Chunk
        Dim t As PdfPTable
        Dim newImage As Image
        Dim timeStamp As Date
        Dim dataStruct As PingerProUnsafeData.DataStructsUnsafe.CableDataUnsafe

        'Open File and read w/BinaryReader and close file
        If UseDataDirectory Then
            ' With UseDataDirectory the name is joined to the data folder with a backslash;
            ' otherwise it is opened as given, a relative name resolving against the current
            ' directory.
            br = New BinaryReader(File.Open(m_DataFilePath & "\" & DataFile, FileMode.Open))
        Else
            br = New BinaryReader(File.Open(DataFile, FileMode.Open))
        End If
        ' The stream length passes through CInt, so the file must fit in an Integer count of
        ' bytes.
        wholeFile = br.ReadBytes(CInt(br.BaseStream.Length))
        br.Close()

        dataStruct = New PingerProUnsafeData.DataStructsUnsafe.CableDataUnsafe(wholeFile)
        d = New PingerProData.ManagedCableData(dataStruct)
        ' hdr.time is taken as seconds since 1 January 1970; a negative value after CInt gives
        ' that date itself.
        timeStamp = EpochToDateTime(CInt(d.hdr.time))

        Dim imgPath As String
        'use custom icon if exists
        imgPath = GetAppDataPath() & "\custicon.jpg"
        ' The logo is optional: when custicon.jpg exists it is scaled to 100 by 100 points and
        ' placed in a borderless, left-aligned single-cell table locked at 75 points wide.
        If IO.File.Exists(imgPath) = True Then
            newImage = Image.GetInstance(imgPath)
            newImage.ScaleAbsolute(100, 100)
            t = New PdfPTable(1)
            t.DefaultCell.Border = 0
            t.DefaultCell.HorizontalAlignment = 0
            t.HorizontalAlignment = 0
            t.TotalWidth = 75.0F
            t.LockedWidth = True
            t.AddCell(newImage)
            PdfDoc.Add(t)
        End If

        ' A 1.5-point red rule across the full width; wrapping it in one Chunk lets the same
        ' separator be added after each section.
        localHr = New LineSeparator()
        localHr.LineWidth = 1.5
        localHr.Offset = 0
        localHr.Percentage = 100
        localHr.LineColor = BaseColor.RED

        p = New Chunk(localHr)

        'Local Comments
        PdfDoc.Add(New Paragraph(" ", font8))
        ' The header shows only the file name part of DataFile, taken from FileInfo, never its
        ' folder.
        PdfDoc.Add(TablePingHeader(fInfo.Name, timeStamp))
        PdfDoc.Add(New Paragraph(""))
        PdfDoc.Add(p)

        ' The fiber layout is chosen only when all four pair lengths are exactly zero and no
        ' wiremap text exists; VB's = treats a Nothing string as empty here. For lengths 0, 0, 0,
        ' 0 with empty w11_result the fiber table prints, while a single length such as 0.1, or
        ' any wiremap text, selects the copper layout.
        If d.cl_results(0) = 0 And d.cl_results(1) = 0 And d.cl_results(2) = 0 And d.cl_results(3) = 0 And d.w11_result = "" Then

            'if Opticonnect port is selected, print firber power data
            PdfDoc.Add(New Paragraph("Fiber Test", localfontPortCfg))
            PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
            PdfDoc.Add(TableFiberPower(d))

        Else

            'Print wiremap and testlengths
            If d.w11_result.Length > 3 Then
                If d.w11_result.Substring(0, 3) = "W11" Then

                    PdfDoc.Add(New Paragraph(CustomStrings.StrWiremap, localfontPortCfg))
                    PdfDoc.Add(New Paragraph(" ", localfontPortCfg))

                    ' The bitmap is encoded as PNG for Image.GetInstance and centred in a locked
                    ' 150-point single-cell table.
                    Dim wm As Bitmap = GenerateWiremap(d.w11_result, d.w12_result)
                    newImage = Image.GetInstance(ImageBytes(wm, System.Drawing.Imaging.ImageFormat.Png))
                    t = New PdfPTable(1)
                    t.DefaultCell.Border = 0
                    t.DefaultCell.HorizontalAlignment = 1
                    t.HorizontalAlignment = 1
                    t.TotalWidth = 150.0F
                    t.LockedWidth = True
                    t.AddCell(newImage)
                    PdfDoc.Add(t)
                    PdfDoc.Add(New Paragraph(""))
                    PdfDoc.Add(p)
                End If
            End If

            PdfDoc.Add(New Paragraph(CustomStrings.StrLength, localfontPortCfg))
            PdfDoc.Add(New Paragraph(" ", localfontPortCfg))

            ' cl_results must hold at least four values; indexes 0 to 3 become the 1 2, 3 6, 4 5
            ' and 7 8 rows.
            PdfDoc.Add(TableWireLengths(d.cl_results))


        End If

        Return ""

    End Function

    ''' <summary>
    ''' Writes a CSV beside DataFile, named DataFile plus .csv, with header lines, an optional
    ''' wiremap table and the four pair lengths. With UseDataDirectory the input is read from the
    ''' data folder, but the CSV path still uses DataFile as given, so a bare name lands in the
    ''' current directory.
    ''' </summary>
    Private Function GenerateCsvCableReport(ByVal DataFile As String, ByVal UseDataDirectory As Boolean) As String
        Dim fInfo As New System.IO.FileInfo(DataFile)
        Dim wholeFile As Byte()
        Dim br As BinaryReader
        Dim d As PingerProData.ManagedCableData

        'Open File and read w/BinaryReader and close file
        If UseDataDirectory Then
            br = New BinaryReader(File.Open(m_DataFilePath & "\" & DataFile, FileMode.Open))
        Else
            br = New BinaryReader(File.Open(DataFile, FileMode.Open))
        End If
        wholeFile = br.ReadBytes(CInt(br.BaseStream.Length))
        br.Close()

        Dim dataStruct As PingerProUnsafeData.DataStructsUnsafe.CableDataUnsafe = _
        New PingerProUnsafeData.DataStructsUnsafe.CableDataUnsafe(wholeFile)

        'Create formated data structure
        d = New PingerProData.ManagedCableData(dataStruct)
        ' Tokens are split on single spaces; token 0 begins with the W11 tag and is never read,
        ' while tokens 1 to 8 each carry at least two characters for one wire, reached through tw
        ' below.
        Dim wmstr() As String = d.w11_result.Split(New Char() {" "c})
        Dim timeStamp As Date = EpochToDateTime(CInt(d.hdr.time))
        Dim cablePhysical As Boolean
        Dim CableSplit() As Boolean
        Dim currentResult As Integer
        Dim currentCable As Integer
        Dim currentTest As Integer
        ' Rows are written in the pair order 1, 2, 3, 6, 4, 5, 7, 8, matching the t array in
        ' GenerateWiremap.
        Dim tw() As Integer = {1, 2, 3, 6, 4, 5, 7, 8}
        Dim typeName As String

        ' Creating the writer replaces any existing CSV of the same name.
        Dim text As New IO.StreamWriter(DataFile & ".csv")

        text.WriteLine("Company Name" & comma & My.Settings.CompanyName)
        text.WriteLine("File Name " & comma & fInfo.Name)
        text.WriteLine("Datafile Date" & comma & timeStamp.ToString)
        text.WriteLine("CSV Date" & comma & Now.ToShortDateString & " " & Now.ToLongTimeString)
        If d.w11_result.Length > 3 Then
            If d.w11_result.Substring(0, 3) = "W11" Then
                text.WriteLine()
                text.WriteLine(CustomStrings.StrWiremap)
                ' A W11 text of exactly 29 characters adds the SHIELD row, the same length test
                ' that makes GenerateWiremap draw the shield.
                If d.w11_result.Length = 29 Then
                    cablePhysical = True
                Else
                    cablePhysical = False
                End If
                ' ParseSplitPairString returns ten flags indexed by wire number; it calls
                ' Substring on w12_result, so an empty or very short string throws here.
                CableSplit = ParseSplitPairString(d.w12_result)
                text.WriteLine("Wire Number" & comma & "Wire Status" & comma & "Wire Number")
                For currentTest = 0 To 7
                    ' The second character is the far-end wire number; a token shorter than two
                    ' characters, or a non-digit there, throws.
                    currentCable = Convert.ToInt32(wmstr(tw(currentTest)).Substring(1, 1))
                    ' Checks run in a fixed order: a non-zero first character means SHORT and
                    ' reports the row's own wire, a different far-end number means REVERSE, a set
                    ' split flag means SPLIT, otherwise OK. For row 6 with token 03 the line reads
                    ' 6,REVERSE,3; with token 06 and flag 6 set it reads 6,SPLIT,6. A far-end 0
                    ' also differs from the row and so shows as REVERSE with 0, unlike the
                    ' question mark the wiremap draws.
                    If wmstr(tw(currentTest)).Substring(0, 1) <> "0" Then
                        typeName = "SHORT"
                        currentResult = tw(currentTest)
                    ElseIf currentCable <> tw(currentTest) Then
                        typeName = "REVERSE"
                        currentResult = currentCable
                    ElseIf CableSplit(tw(currentTest)) Then
                        typeName = "SPLIT"
                        currentResult = currentCable
                    Else
                        typeName = "OK"
                        currentResult = tw(currentTest)
                    End If

                    text.WriteLine(tw(currentTest).ToString & comma & typeName & comma & currentResult.ToString)
                Next
                'Gigstack shield
                If cablePhysical Then
                    text.WriteLine("SHIELD" & comma & "OK" & comma & "SHIELD")
                End If
            End If
        End If

        text.WriteLine()
        text.WriteLine(CustomStrings.StrWirePair & comma & CustomStrings.StrLength & "(m)")
        ' Lengths carry one decimal formatted in the current culture, so the decimal mark follows
        ' the user's locale.
        text.WriteLine("1 2" & comma & d.cl_results(0).ToString("0.0"))
        text.WriteLine("3 6" & comma & d.cl_results(1).ToString("0.0"))
        text.WriteLine("4 5" & comma & d.cl_results(2).ToString("0.0"))
        text.WriteLine("7 8" & comma & d.cl_results(3).ToString("0.0"))

        text.Close()
        Return ""

    End Function

    ''' <summary>
    ''' Asks for data files, then builds PDF reports either combined into one chosen file or as one
    ''' PDF per input named input plus .pdf, and adds a CSV per input when CSVReport is set. Invalid
    ''' or failing files get a message and are skipped without stopping the batch. OpenReports opens
    ''' each finished PDF; otherwise a completion message follows, once in combined mode and once
    ''' per file in separate mode.
    ''' </summary>
    Sub GenerateReports(ByVal CombineReports As Boolean, ByVal OpenReports As Boolean, ByVal CSVReport As Boolean)
        Dim iDoc As Document = New Document(PageSize.LETTER)
        Dim dataFileList As List(Of String)
        Dim dataFile As String
        Dim saveFile As String
        Dim pWriter As PdfWriter
        ' This PDF library leaves the stream it writes to open, so each report closes its own.
        Dim pdfStream As FileStream = Nothing

        ' The filter pattern is *, so every file is listed and the (A*) text is only part of the
        ' label. An empty list from a cancelled dialog ends the method silently.
        dataFileList = PingerProLib.GetOpenFileNames(CustomStrings.StrReportFiles & " (A*)|*", CustomStrings.StrSelectDataFile)
        If dataFileList.Count > 0 Then
            If CombineReports Then
                Dim saveFileDialog1 As New SaveFileDialog()
                saveFileDialog1.Filter = "PDF files (*.pdf)|*.pdf"
                saveFileDialog1.FilterIndex = 2
                saveFileDialog1.RestoreDirectory = True
                If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                    saveFile = saveFileDialog1.FileName
                    pdfStream = New FileStream(saveFile, FileMode.Create)
                    ' GetInstance ties the writer to the document and stream; Open must come
                    ' before anything is added.
                    pWriter = PdfWriter.GetInstance(iDoc, pdfStream)
                    iDoc.Open()
                    For Each dataFile In dataFileList
                        ' CheckDataFileValid looks only at the type tag and revision; decoding
                        ' errors surface later as exceptions from GenerateReportGeneric.
                        If CheckDataFileValid(dataFile, False) = True Then
                            Try
                                ' UseDataDirectory is False because the open dialog returns full
                                ' paths.
                                GenerateReportGeneric(dataFile, iDoc, pWriter, False, CSVReport)
                            Catch ex As Exception
                                MsgBox(CustomStrings.StrDataFileFormatError & ": " & dataFile, MsgBoxStyle.Exclamation)
                            End Try
                            ' A page break follows every valid file, including one whose report
                            ' failed part way, so the next report starts on its own page.
                            iDoc.NewPage()
                        Else
                            MsgBox(CustomStrings.StrDataFileFormatError & ": " & dataFile, MsgBoxStyle.Exclamation)
                        End If
                    Next
                    iDoc.Close()
                    pWriter.Close()
                    pdfStream.Close()
                    ' The combined file is opened only after the document, writer and stream are
                    ' all closed, so the viewer gets the finished PDF.
                    If OpenReports Then
                        OpenReport(saveFile)
                    Else
                        MsgBox(CustomStrings.PromptReportComplete)
                    End If
                Else
                    ' Cancelling the save dialog creates no file and processes none of the chosen
                    ' inputs.
                    MsgBox("Report Generate Action Cancelled by User.")
                End If
            Else
                For Each dataFile In dataFileList

                    If Not CheckDataFileValid(dataFile, False) Then
                        MsgBox(CustomStrings.StrDataFileFormatError & ": " & dataFile, MsgBoxStyle.Exclamation)
                    Else
                        'Must close previous file here, in case Pdf report file generation "used by another process"
                        iDoc = New Document(PageSize.LETTER)
                        ' Creating the stream inside Try sends a locked or read-only .pdf to the
                        ' IOException branch instead of aborting the batch.
                        Try
                            pdfStream = New FileStream(dataFile & ".pdf", FileMode.Create)
                            pWriter = PdfWriter.GetInstance(iDoc, pdfStream)
                            iDoc.Open()
                            GenerateReportGeneric(dataFile, iDoc, pWriter, False, CSVReport)
                        Catch ioe As IOException
                            MsgBox("File Access Error Creating PDF File!", MsgBoxStyle.Critical)
                            ' Continue For still runs the Finally block first, so the document is
                            ' closed, but the open or completion step below is skipped for this
                            ' file.
                            Continue For
                        Catch ex As Exception
                            MsgBox(CustomStrings.StrDataFileFormatError & ": " & dataFile, MsgBoxStyle.Exclamation)
                            Continue For

                        Finally
                            ' The document is closed even when writing fails. Closing it also closes the
                            ' writer; closing the writer first would write the file twice.
                            iDoc.Close()
                            ' pdfStream is Nothing only if the first FileStream failed; after an
                            ' earlier success it may still hold the previous, already closed
                            ' stream, and closing that again does nothing.
                            pdfStream?.Close()
                        End Try
                        If OpenReports Then
                            OpenReport(dataFile & ".pdf")
                        Else
                            MsgBox(CustomStrings.PromptReportComplete)
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a finished report. Mono can't start a document, so there it is handed to xdg-open.
    ''' </summary>
    Private Sub OpenReport(ByVal reportFile As String)
        Try
            System.Diagnostics.Process.Start(reportFile)
        Catch ex As System.ComponentModel.Win32Exception
            ' The path is wrapped in quotes so a name with spaces reaches xdg-open as one
            ' argument; other exception types, and a failure of xdg-open itself, propagate to the
            ' caller.
            System.Diagnostics.Process.Start("xdg-open", """" & reportFile & """")
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches one data file by its type tag. AUTO and PING files of revision 0 or 3 both go to
    ''' GenerateAutoPingReport, which receives the type so that only AUTO prints the CDP/LLDP
    ''' section; WIRE files are accepted at any revision. The CSV is written only after the PDF part
    ''' returns, and False means an unknown type or an unsupported revision, not a failed write.
    ''' </summary>
    Public Function GenerateReportGeneric(ByVal DataFile As String, ByRef PdfDoc As Document, _
            ByRef writer As PdfWriter, ByVal UseDataDirectory As Boolean, ByVal CSVReport As Boolean) As Boolean
        ' Type and revision are each read by reopening the file, before the generator opens it yet
        ' again to decode.
        Dim revision As UInt16 = ReadDataFileRevision(DataFile, UseDataDirectory)
        Dim fileType As ReportType = ReadDataFileType(DataFile, UseDataDirectory)
        Select Case fileType
            Case ReportType.Auto
                ' And evaluates both sides; the test is True, rejecting the file, for every
                ' revision except 0 and 3.
                If revision <> 0 And revision <> 3 Then
                    Return False
                Else
                    GenerateAutoPingReport(DataFile, PdfDoc, writer, UseDataDirectory, fileType)
                    If CSVReport Then GenerateCsvAutoPing(DataFile, UseDataDirectory)
                    Return True
                End If

            Case ReportType.Ping
                If revision <> 0 And revision <> 3 Then
                    Return False
                Else
                    GenerateAutoPingReport(DataFile, PdfDoc, writer, UseDataDirectory, fileType)
                    If CSVReport Then GenerateCsvAutoPing(DataFile, UseDataDirectory)
                    Return True
                End If

            Case ReportType.Cable
                GenerateCableReport(DataFile, PdfDoc, writer, UseDataDirectory)
                If CSVReport Then GenerateCsvCableReport(DataFile, UseDataDirectory)
                Return True

            Case ReportType.Unknown
                Return False

            Case Else
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Decodes a ping or auto file into dataStruct, returning False without touching it when the
    ''' revision is not 0 or 3. The first block of bytes builds the revision-specific structure,
    ''' then the Read* helpers fill the remaining parts; each seeks its own offset, but
    ''' ReadPingHosts must run before ReadPingResults and ReadLldpResults because both size their
    ''' reads from its counts.
    ''' </summary>
    Public Function ReadDataFile(ByVal DataFile As String, ByRef dataStruct As PingerProData.ManagedPingData, ByVal UseDataDirectory As Boolean) As Boolean
        Dim br As BinaryReader
        If UseDataDirectory Then
            br = New BinaryReader(File.Open(m_DataFilePath & "\" & DataFile, FileMode.Open))
        Else
            br = New BinaryReader(File.Open(DataFile, FileMode.Open))
        End If

        Dim revision As UInt32 = ReadDataFileRevision(br)
        If revision <> 0 And revision <> 3 Then
            'File is not valid or of wrong type
            br.Close()
            Return False
        Else
            ' Reading the revision leaves the stream at byte 12, so it is rewound before the
            ' fixed-size read of the leading block.
            br.BaseStream.Position = 0
        End If

        ' ReadBytes returns fewer than 10212 bytes for a shorter file instead of throwing; the
        ' struct constructors receive whatever was read.
        Dim wholeFile As Byte() = br.ReadBytes(10212)
        Select Case revision
            Case 0
                Dim dataStruct_0 As PingerProUnsafeData.DataStructsUnsafe.PingDataUnsafe_0
                dataStruct_0 = New PingerProUnsafeData.DataStructsUnsafe.PingDataUnsafe_0(wholeFile)
                dataStruct = New PingerProData.ManagedPingData(dataStruct_0)
            Case 2
                'Intentionally left blank
            Case 3
                Dim dataStruct_3 As PingerProUnsafeData.DataStructsUnsafe.PingDataUnsafe_3
                dataStruct_3 = New PingerProUnsafeData.DataStructsUnsafe.PingDataUnsafe_3(wholeFile)
                dataStruct = New PingerProData.ManagedPingData(dataStruct_3)
            Case Else
                'Intentionally left blank
        End Select

        ' From here on the helpers choose offsets by data.hdr.version as set by the managed
        ' structure, not by the revision value read above.
        ReadSecurityResult(dataStruct, br)
        ReadProfileSecurity(dataStruct, br)
        ReadPingHosts(dataStruct, br)
        ReadPingResults(dataStruct, br)
        ReadLldpResults(dataStruct, br)
        ReadPoeResults(dataStruct, br)
        ReadProfileFixups(dataStruct, br)
        ' The reader is closed before returning, so the file is free for the next open by the
        ' report and CSV writers.
        br.Close()
        Return True

    End Function


    ''' <summary>
    ''' Decodes the ping file and appends its report to the open PdfDoc: optional logo, header, then
    ''' CDP/LLDP details for AUTO files, PoE details for revision 3 or later when the profile
    ''' enables it, security details when enabled, connection details, found and attempted counts,
    ''' and one block per ping target. Returns False only when ReadDataFile rejects the file; other
    ''' errors propagate.
    ''' </summary>
    Public Function GenerateAutoPingReport(ByVal DataFile As String, ByRef PdfDoc As Document, _
        ByRef Writer As PdfWriter, ByVal UseDataDirectory As Boolean, ByVal reportType As ReportType) As Boolean
        Dim fInfo As New System.IO.FileInfo(DataFile)
        Dim d As PingerProData.ManagedPingData
        Dim t As PdfPTable
        Dim i As Integer
        Dim p As Chunk
        Dim localHr As LineSeparator
        Dim remainingRoom As Single

        If Not ReadDataFile(DataFile, d, UseDataDirectory) Then
            Return False
        End If

        Dim newImage As Image
        Dim imgPath As String
        imgPath = GetAppDataPath() & "\custicon.jpg"
        If System.IO.File.Exists(imgPath) = True Then
            newImage = Image.GetInstance(imgPath)
            newImage.ScaleAbsolute(100, 100)
            t = New PdfPTable(1)
            t.DefaultCell.Border = 0
            t.DefaultCell.HorizontalAlignment = 1
            t.HorizontalAlignment = 0
            t.TotalWidth = 75.0F
            t.LockedWidth = True
            t.AddCell(newImage)
            PdfDoc.Add(t)
        End If

        localHr = New LineSeparator()
        localHr.LineWidth = 1.5
        localHr.Offset = 0
        localHr.Percentage = 100
        localHr.LineColor = BaseColor.RED

        p = New Chunk(localHr)

        PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
        ' The saved time comes from hdr.time_m, already a Date, unlike the cable report, which
        ' converts an epoch count.
        PdfDoc.Add(TablePingHeader(fInfo.Name, d.hdr.time_m))
        PdfDoc.Add(New Paragraph(""))
        PdfDoc.Add(p)

        'CDP-LLDP Results
        If (d.switchinfo_results_string <> "" Or d.switchinfo_results.port_id <> "") And (reportType = PingerProLib.ReportType.Auto) Then
            Select Case d.hdr.version
                Case 0
                    'This is a plain text string from these reports.
                    PdfDoc.Add(New Paragraph("CDP/LLDP Details", localfontPortCfg))
                    PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
                    PdfDoc.Add(New Paragraph(d.switchinfo_results_string, localfontPortCfg))
                    PdfDoc.Add(p)
                Case 2, 3
                    If (d.switchinfo_results.protocol_type <> "None") Then
                        PdfDoc.Add(New Paragraph("CDP/LLDP Details", localfontPortCfg))
                        PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
                        PdfDoc.Add(TableSwitchinfoResults(d.switchinfo_results))
                        PdfDoc.Add(p)
                    End If
            End Select
        End If

        ' PoE details need both a revision of 3 or more and the profile's PoE flag set by
        ' ReadProfileFixups.
        If d.hdr.version >= 3 And d.profile.poe_enable = True Then
            PdfDoc.Add(New Paragraph("PoE Details", localfontPortCfg))
            PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
            PdfDoc.Add(TablePOEResults(d.poe_results))
            PdfDoc.Add(p)
        End If

        ' Any positive security enable value from ReadProfileSecurity adds the five-step result
        ' table.
        If d.profile.security.enable > 0 Then
            PdfDoc.Add(New Paragraph(CustomStrings.StrSecurityDetails, localfontPortCfg))
            PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
            PdfDoc.Add(TableSecurityResults(d.security))
            PdfDoc.Add(p)
        End If

        PdfDoc.Add(New Paragraph(CustomStrings.StrPingConnectionDetails, localfontPortCfg))
        PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
        PdfDoc.Add(TablePingConnection(d))
        PdfDoc.Add(p)

        ' Found and attempted counts add the IPv4 and IPv6 figures; 3 plus 1 replies over 4 plus 2
        ' hosts shows 4 found of 6 attempted.
        PdfDoc.Add(TablePingTargetCounts(d.num_ping_replies + d.num_ipv6_ping_replies, d.num_ping_hosts + d.num_ipv6_ping_hosts))

        i = 1
        For Each result As PingerProData.m_ping_result_s In d.PingResults
            ' GetVerticalPosition(False) gives the current height above the page bottom in points;
            ' minus the bottom margin it is the room left. With a 36-point margin, a position of
            ' 150 leaves 114 and the block stays, while 140 leaves 104, under 112, so a rule is
            ' drawn and the next target starts a new page.
            remainingRoom = Writer.GetVerticalPosition(False) - PdfDoc.BottomMargin
            If remainingRoom < 112 Then
                PdfDoc.Add(p)
                PdfDoc.NewPage()
            End If
            PdfDoc.Add(p)
            ' Targets are numbered from 1 in the order ReadPingResults stored them.
            PdfDoc.Add(New Paragraph(CustomStrings.StrPingTargetDetails & " #" & i.ToString, localfontPortCfg))
            PdfDoc.Add(New Paragraph(" ", localfontPortCfg))
            i = i + 1
            PdfDoc.Add(PingerProLib.TablePingTarget(result))
        Next
        ' A closing rule ends the report; the caller adds any page break and closes the document.
        PdfDoc.Add(p)

        Return True

    End Function

    ''' <summary>
    ''' Writes a CSV beside DataFile with header lines, optional CDP/LLDP text, optional security
    ''' results, connection details and one row per ping target. It decodes the file again rather
    ''' than sharing the PDF pass, and returns False only when ReadDataFile rejects it.
    ''' </summary>
    Public Function GenerateCsvAutoPing(ByVal DataFile As String, ByVal UseDataDirectory As Boolean) As Boolean
        Dim fInfo As New System.IO.FileInfo(DataFile)
        Dim d As PingerProData.ManagedPingData
        Dim index As Integer
        Dim reportMode As ReportType

        If Not ReadDataFile(DataFile, d, UseDataDirectory) Then Return False
        ' The type tag is read again here only to decide whether the CDP/LLDP line applies.
        reportMode = ReadDataFileType(DataFile, UseDataDirectory)
        Dim text As New IO.StreamWriter(DataFile & ".csv")
        text.WriteLine("Company Name" & comma & My.Settings.CompanyName)
        text.WriteLine("File Name " & comma & fInfo.Name)
        text.WriteLine("Datafile Date" & comma & d.hdr.time_m.ToString)
        text.WriteLine("CSV Date" & comma & Now.ToShortDateString & " " & Now.ToLongTimeString)

        'CDP-LLDP Results
        If d.switchinfo_results_string <> "" And (reportMode = ReportType.Auto) Then
            ' Only the plain-text neighbour data, filled for revision 0, reaches the CSV; the
            ' structured results the PDF uses for later revisions are not written.
            text.WriteLine()
            text.WriteLine(CustomStrings.StrCdpLldpDetails & comma & d.switchinfo_results_string)
        End If

        ' Each security flag is written through Boolean.ToString, so the cells read True or False.
        If d.profile.security.enable > 0 Then
            text.WriteLine()
            text.WriteLine(CustomStrings.StrSecurityDetails)
            'Req ID
            text.WriteLine(CustomStrings.StrIdentityRequest & comma & d.security.identity_request.ToString)
            'Rep ID
            text.WriteLine(CustomStrings.StrIdentityResponse & comma & d.security.identity_response.ToString)
            'EAP Challenge
            text.WriteLine(CustomStrings.StrEapRequestChallange & comma & d.security.eap_challenge.ToString)
            'Rep EAP ID
            text.WriteLine("EAP Identity Response" & comma & d.security.eap_response.ToString)
            'EAP Success
            text.WriteLine(CustomStrings.StrEapSuccess & comma & d.security.eap_success.ToString)
        End If

        'Connection Details
        text.WriteLine()
        text.WriteLine(CustomStrings.StrPingConnectionDetails)
        text.WriteLine(CustomStrings.StrConnected & comma & d.link.SpeedString)
        text.WriteLine(CustomStrings.StrPartnerCapabilities & comma & d.link.Partner.ToString)
        ' A profile MAC that is both defined and enabled replaces the measured one, the same
        ' choice TablePingConnection makes.
        If d.profile.macaddr.defined And d.profile.macaddr.enable Then
            text.WriteLine(CustomStrings.StrMacAddress & comma & d.profile.macaddr.addr)
        Else
            text.WriteLine(CustomStrings.StrMacAddress & comma & d.macaddr.addr)
        End If
        text.WriteLine(CustomStrings.StrIpType & comma & d.ipv4addr.dhcpString)
        text.WriteLine(CustomStrings.StrIpAddress & comma & d.ipv4addr.addr.addr)
        text.WriteLine(CustomStrings.StrSubnet & comma & d.ipv4addr.subnet.addr)
        text.WriteLine(CustomStrings.StrGateway & comma & d.ipv4addr.gateway.addr)
        text.WriteLine(CustomStrings.StrDns & comma & d.ipv4addr.dns.addr)
        text.WriteLine(CustomStrings.StrPingTargetsFound & comma & (d.num_ping_replies + d.num_ipv6_ping_replies).ToString)
        text.WriteLine(CustomStrings.StrPingTargetsAttempted & comma & (d.num_ping_hosts + d.num_ipv6_ping_hosts).ToString)

        text.WriteLine()
        text.WriteLine("Ping Results")
        text.WriteLine("Ping Target #" & comma & _
                       CustomStrings.StrIpAddress & comma & _
                       CustomStrings.StrMacAddress & comma & _
                       "MAC Vendor" & comma & _
                       CustomStrings.StrAttempts & comma & _
                       CustomStrings.StrLost & comma & _
                       CustomStrings.StrBad & comma & _
                       CustomStrings.StrMinimum & "(ms)" & comma & _
                       CustomStrings.StrAverage & "(ms)" & comma & _
                       CustomStrings.StrMaximum & "(ms)")

        index = 1
        ' Each target row quotes the vendor with Chr(34) so a comma in the name stays in one cell;
        ' ouiLookup gives an empty string for a MAC that is not 17 characters long and an error
        ' text when the lookup file cannot be opened. Times carry three decimals.
        For Each result In d.PingResults
            text.WriteLine(index.ToString & comma & result.ipaddr.addr & comma & result.macaddr & comma & _
                           Chr(34) & ouiLookup(result.macaddr) & Chr(34) & comma & result.attempts & comma & _
                           result.lost & comma & result.bad & comma & result.min_ms.ToString("0.000") & comma & _
                           result.avg_ms.ToString("0.000") & comma & result.max_ms.ToString("0.000"))
            index = index + 1
        Next

        text.Close()
        Return True
    End Function

    ''' <summary>
    ''' Fills the four host and reply counts from fixed offsets per revision; revision 2 and unknown
    ''' versions leave the counts as the managed structure set them. GetUint32 turns a failed read
    ''' into 0, so a truncated file gives zero counts rather than an error.
    ''' </summary>
    Private Sub ReadPingHosts(ByRef data As PingerProData.ManagedPingData, ByRef br As BinaryReader)
        Select Case data.hdr.version
            Case 0
                data.num_ping_hosts = GetUint32(m_PingHostsIpv4Addr_0, br)
                data.num_ping_replies = GetUint32(m_PingRepliesIpv4Addr_0, br)
                data.num_ipv6_ping_hosts = GetUint32(m_PingHostsIpv6Addr_0, br)
                data.num_ipv6_ping_replies = GetUint32(m_PingRepliesIpv6Addr_0, br)
            Case 2
                'intentionally left blank
            Case 3
                data.num_ping_hosts = GetUint32(m_PingHostsIpv4Addr_3, br)
                data.num_ping_replies = GetUint32(m_PingRepliesIpv4Addr_3, br)
                data.num_ipv6_ping_hosts = GetUint32(m_PingHostsIpv6Addr_3, br)
                data.num_ipv6_ping_replies = GetUint32(m_PingRepliesIpv6Addr_3, br)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Classifies a file by its first four bytes, decoded with the system default code page and
    ''' compared case-sensitively with WIRE, PING and AUTO. A shorter file, any other text, or any
    ''' failure to open or read yields Unknown.
    ''' </summary>
    Private Function ReadDataFileType(ByVal DataFile As String, ByVal UseDataDirectory As Boolean) As ReportType
        Dim br As BinaryReader
        Dim typeString As String
        Dim fileType As ReportType
        Try
            If UseDataDirectory Then
                br = New BinaryReader(File.Open(m_DataFilePath & "\" & DataFile, FileMode.Open))
            Else
                br = New BinaryReader(File.Open(DataFile, FileMode.Open))
            End If
            br.BaseStream.Seek(0, SeekOrigin.Begin)
            typeString = System.Text.Encoding.Default.GetString(br.ReadBytes(4))
            br.Close()
            If typeString.Equals("WIRE") Then
                fileType = ReportType.Cable
            ElseIf typeString.Equals("PING") Then
                fileType = ReportType.Ping
            ElseIf typeString.Equals("AUTO") Then
                fileType = ReportType.Auto
            Else
                fileType = ReportType.Unknown
            End If
        Catch ex As Exception
            'recast as unknown
            fileType = ReportType.Unknown
        End Try

        Return fileType
    End Function

    ''' <summary>
    ''' A file passes when its tag is AUTO or PING with revision 0 or 3, or WIRE at any revision.
    ''' Because ReadDataFileRevision returns 0 when the value cannot be read, a tagged file too
    ''' short to hold bytes 8 to 11 also passes as revision 0.
    ''' </summary>
    Public Function CheckDataFileValid(ByVal DataFile As String, ByVal UseDataDirectory As Boolean) As Boolean
        Dim fileType As ReportType
        Dim dataFileRevision As UInt32

        fileType = ReadDataFileType(DataFile, UseDataDirectory)
        If fileType = PingerProLib.ReportType.Auto Or fileType = PingerProLib.ReportType.Ping Then
            dataFileRevision = ReadDataFileRevision(DataFile, UseDataDirectory)
            If dataFileRevision <> 0 And dataFileRevision <> 3 Then
                Return False
            End If
            Return True
        ElseIf fileType = PingerProLib.ReportType.Cable Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the chosen PDF path, or an empty string when the dialog is cancelled.
    ''' </summary>
    Public Function GetSaveFileName() As String
        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "pdf files (*.pdf)|*.pdf"
        saveFileDialog1.RestoreDirectory = True
        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            Return saveFileDialog1.FileName
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Returns the full paths of all selected files in the dialog's order, or an empty list on
    ''' cancel.
    ''' </summary>
    Public Function GetOpenFileNames(ByVal Filter As String, ByVal Title As String) As List(Of String)
        Dim theDialog As OpenFileDialog = New OpenFileDialog
        Dim result As List(Of String) = New List(Of String)
        Dim dataFile As String

        theDialog.Filter = Filter
        theDialog.Title = Title
        theDialog.Multiselect = True
        theDialog.RestoreDirectory = True

        If theDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each dataFile In theDialog.FileNames
                result.Add(dataFile)
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' On OK, name receives the file name without its folder and the full path is returned; on
    ''' cancel name is left as it was and the result is empty.
    ''' </summary>
    Public Function GetFirmwareFileName(ByRef name As String) As String
        Dim theDialog As OpenFileDialog = New OpenFileDialog

        theDialog.Filter = "firmware files (*.sbx)|*.sbx"
        theDialog.RestoreDirectory = True

        If theDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            name = theDialog.SafeFileName
            Return theDialog.FileName
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Single-file form of GetOpenFileNames: the full path, or an empty string on cancel.
    ''' </summary>
    Public Function GetOpenFileName(ByVal Filter As String, ByVal Title As String) As String
        Dim theDialog As OpenFileDialog = New OpenFileDialog

        theDialog.Filter = Filter
        theDialog.Title = Title
        theDialog.RestoreDirectory = True

        If theDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return theDialog.FileName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Sets every module font. With altLang, font16 and the local* fonts come from a TrueType file
    ''' beside the executable, embedded with Identity-H encoding so glyphs outside the single-byte
    ''' sets can be written; otherwise they use the same named font as the rest. A missing font file
    ''' makes CreateFont throw, and the exception reaches the caller.
    ''' </summary>
    Sub loadReportFonts(ByVal altLang As Boolean)
        Dim bfHan As BaseFont
        Dim hanFontFile As String = Application.StartupPath & "\BabelStoneHan.ttf"

        If altLang Then
            bfHan = BaseFont.CreateFont(hanFontFile, BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
            font16 = New Font(bfHan, 12)
            localFont8 = New Font(bfHan, 8)

            localfontPortCfg = New Font(bfHan, 10)
            localfontPortCfgBold = New Font(bfHan, 10, Font.BOLD, BaseColor.BLACK)
            localFont8 = New Font(bfHan, 8)
            localFont12 = New Font(bfHan, 12)
            localFont16 = New Font(bfHan, 16)
        Else
            font16 = FontFactory.GetFont("ARIAL", 16, Font.NORMAL, BaseColor.BLACK)
            localFont8 = FontFactory.GetFont("ARIAL", 8, Font.NORMAL, BaseColor.BLACK)

            localfontPortCfg = FontFactory.GetFont("ARIAL", 10, Font.NORMAL, BaseColor.BLACK)
            localfontPortCfgBold = FontFactory.GetFont("ARIAL", 10, Font.BOLD, BaseColor.BLACK)
            localFont8 = FontFactory.GetFont("ARIAL", 8, Font.NORMAL, BaseColor.BLACK)
            localFont12 = FontFactory.GetFont("ARIAL", 12, Font.NORMAL, BaseColor.BLACK)
            localFont16 = FontFactory.GetFont("ARIAL", 16, Font.NORMAL, BaseColor.BLACK)
        End If

        ' These five fonts ignore altLang, so text drawn with them, such as the cable report's
        ' blank spacer line, always uses the named font.
        font8 = FontFactory.GetFont("ARIAL", 8, Font.NORMAL, BaseColor.BLACK)
        font12 = FontFactory.GetFont("ARIAL", 12, Font.NORMAL, BaseColor.BLACK)
        font8U = FontFactory.GetFont("ARIAL", 8, Font.UNDERLINE, BaseColor.BLACK)
        fontPortCfg = FontFactory.GetFont("ARIAL", 10, Font.NORMAL, BaseColor.BLACK)
        fontPortCfgBold = FontFactory.GetFont("ARIAL", 10, Font.BOLD, BaseColor.BLACK)
    End Sub

    ''' <summary>
    ''' Builds the connection table of eight label and value rows. Only IPv4 settings appear, and
    ''' the MAC shown follows the same profile override as the CSV writer.
    ''' </summary>
    Public Function TablePingConnection(ByRef d As PingerProData.ManagedPingData) As PdfPTable
        Dim t As PdfPTable
        ' Relative column widths; {1, 1} over the locked 300 points gives 150 points per column.
        Dim x As Integer() = New Integer() {1, 1}

        t = New PdfPTable(2)
        t.DefaultCell.Border = 0
        t.HorizontalAlignment = 0
        t.TotalWidth = 300.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase(CustomStrings.StrConnected & ":", localfontPortCfg))
        t.AddCell(New Phrase(d.link.SpeedString, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrPartnerCapabilities & ":", localfontPortCfg))
        t.AddCell(New Phrase(d.link.Partner.ToString, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrMacAddress & ":", localfontPortCfg))
        If d.profile.macaddr.defined And d.profile.macaddr.enable Then
            t.AddCell(New Phrase(d.profile.macaddr.addr, localfontPortCfg))
        Else
            t.AddCell(New Phrase(d.macaddr.addr, localfontPortCfg))
        End If

        t.AddCell(New Phrase(CustomStrings.StrIpType & ":", localfontPortCfg))
        t.AddCell(New Phrase(d.ipv4addr.dhcpString, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrIpAddress & ":", localfontPortCfg))
        t.AddCell(New Phrase(d.ipv4addr.addr.addr, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrSubnet & ":", localfontPortCfg))
        t.AddCell(New Phrase(d.ipv4addr.subnet.addr, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrGateway & ":", localfontPortCfg))
        t.AddCell(New Phrase(d.ipv4addr.gateway.addr, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrDns & ":", localfontPortCfg))
        t.AddCell(New Phrase(d.ipv4addr.dns.addr, localfontPortCfg))

        Return t
    End Function

    Public Function TableSecurityResults(ByRef s As PingerProData.m_security_result_s) As PdfPTable
        Dim t As PdfPTable
        ' {6, 1} over 160 points gives the label column about 137.1 points and the image column
        ' about 22.9.
        Dim x As Integer() = New Integer() {6, 1}
        Dim newImage As Image

        t = New PdfPTable(2)
        t.DefaultCell.Border = 0
        t.HorizontalAlignment = 0
        t.TotalWidth = 160.0F
        t.LockedWidth = True

        t.SetWidths(x)

        ' Each row pairs a label with a check or cross image chosen by GetCheckImage and handed to
        ' iTextSharp as JPEG bytes.
        t.AddCell(New Phrase(CustomStrings.StrIdentityRequest & ":", localfontPortCfg))
        newImage = Image.GetInstance(ImageBytes(GetCheckImage(s.identity_request), System.Drawing.Imaging.ImageFormat.Jpeg))
        t.AddCell(newImage)

        t.AddCell(New Phrase(CustomStrings.StrIdentityResponse & ":", localfontPortCfg))
        newImage = Image.GetInstance(ImageBytes(GetCheckImage(s.identity_response), System.Drawing.Imaging.ImageFormat.Jpeg))
        t.AddCell(newImage)

        t.AddCell(New Phrase(CustomStrings.StrEapRequestChallange & ":", localfontPortCfg))
        newImage = Image.GetInstance(ImageBytes(GetCheckImage(s.eap_challenge), System.Drawing.Imaging.ImageFormat.Jpeg))
        t.AddCell(newImage)

        t.AddCell(New Phrase(CustomStrings.StrEapIdentityResponse & ":", localfontPortCfg))
        newImage = Image.GetInstance(ImageBytes(GetCheckImage(s.eap_response), System.Drawing.Imaging.ImageFormat.Jpeg))
        t.AddCell(newImage)

        t.AddCell(New Phrase(CustomStrings.StrEapSuccess & ":", localfontPortCfg))
        newImage = Image.GetInstance(ImageBytes(GetCheckImage(s.eap_success), System.Drawing.Imaging.ImageFormat.Jpeg))
        t.AddCell(newImage)

        Return t
    End Function

    ''' <summary>
    ''' Two columns in the ratio 1 to 2 over 450 points, 150 and 300; rows print the switch info
    ''' strings as stored, plus the VLAN ID through ToString.
    ''' </summary>
    Public Function TableSwitchinfoResults(ByRef s As PingerProData.m_switchinfo_results_s) As PdfPTable
        Dim t As PdfPTable
        Dim x As Integer() = New Integer() {1, 2}

        t = New PdfPTable(2)
        t.DefaultCell.Border = 0
        t.HorizontalAlignment = 0
        t.TotalWidth = 450.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase("Switch ID:", localfontPortCfg))
        t.AddCell(New Phrase(s.chassis_id, localfontPortCfg))

        t.AddCell(New Phrase("Port ID:", localfontPortCfg))
        t.AddCell(New Phrase(s.port_id, localfontPortCfg))

        t.AddCell(New Phrase("VLAN ID:", localfontPortCfg))
        t.AddCell(New Phrase(s.vlan_id.ToString, localfontPortCfg))

        t.AddCell(New Phrase("Port Desc:", localfontPortCfg))
        t.AddCell(New Phrase(s.port_desc, localfontPortCfg))

        t.AddCell(New Phrase("System Name:", localfontPortCfg))
        t.AddCell(New Phrase(s.system_name, localfontPortCfg))

        t.AddCell(New Phrase("System Desc:", localfontPortCfg))
        t.AddCell(New Phrase(s.system_desc, localfontPortCfg))

        t.AddCell(New Phrase("System Capabilities:", localfontPortCfg))
        t.AddCell(New Phrase(s.system_cap_string, localfontPortCfg))

        t.AddCell(New Phrase("Management Address:", localfontPortCfg))
        t.AddCell(New Phrase(s.management_address, localfontPortCfg))

        t.AddCell(New Phrase("VOIP VLAN:", localfontPortCfg))
        t.AddCell(New Phrase(s.voip_vlan, localfontPortCfg))

        Return t
    End Function

    ''' <summary>
    ''' Encodes an image in the given format, since Image.GetInstance takes the encoded bytes.
    ''' </summary>
    Private Function ImageBytes(ByVal img As System.Drawing.Image, ByVal format As System.Drawing.Imaging.ImageFormat) As Byte()
        Using ms As New MemoryStream()
            img.Save(ms, format)
            ' ToArray copies the encoded bytes out before End Using disposes the stream.
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Picks the check resource for True and the cross resource for False.
    ''' </summary>
    Public Function GetCheckImage(ByVal input As Boolean) As System.Drawing.Image
        If input Then
            Return My.Resources.check
        Else
            Return My.Resources.checkx
        End If
    End Function

    ''' <summary>
    ''' Four equal columns of 150 points over a locked 600-point width, holding both label and count
    ''' pairs on a single row.
    ''' </summary>
    Public Function TablePingTargetCounts(ByVal Targets As Integer, ByVal Attempted As Integer) As PdfPTable
        Dim t As PdfPTable
        Dim x As Integer() = New Integer() {1, 1, 1, 1}

        t = New PdfPTable(4)
        t.DefaultCell.Border = 0
        t.HorizontalAlignment = 0
        t.TotalWidth = 600.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase(CustomStrings.StrPingTargetsFound & ":", localfontPortCfg))
        t.AddCell(New Phrase(Targets, localfontPortCfg))
        t.AddCell(New Phrase(CustomStrings.StrPingTargetsAttempted & ":", localfontPortCfg))
        t.AddCell(New Phrase(Attempted, localfontPortCfg))

        Return t
    End Function
    ''' <summary>
    ''' Header rows: company from settings, file name, the saved time as given, and the generation
    ''' time taken from Now, all formatted in the current culture.
    ''' </summary>
    Public Function TablePingHeader(ByVal DataFile As String, ByVal Time As Date) As PdfPTable
        Dim t As PdfPTable
        Dim x As Integer() = New Integer() {1, 2}

        t = New PdfPTable(2)
        t.DefaultCell.Border = 0
        t.HorizontalAlignment = 0
        t.TotalWidth = 450.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase(CustomStrings.StrCompanyName & ":", localfontPortCfg))
        t.AddCell(New Phrase(My.Settings.CompanyName, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrFileName & ":", localfontPortCfg))
        t.AddCell(New Phrase(DataFile, localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrDateSaved & ":", localfontPortCfg))
        t.AddCell(New Phrase((Time.ToString), localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrDatePrinted & ":", localfontPortCfg))
        t.AddCell(New Phrase(Now.ToShortDateString & " " & Now.ToLongTimeString, localfontPortCfg))

        Return t
    End Function

    ''' <summary>
    ''' PoE type, polarity and voltage print only when poe_detected is exactly Yes, case included;
    ''' any other value shows N/A in those three rows.
    ''' </summary>
    Public Function TablePOEResults(ByRef s As PingerProData.m_poe_result_s) As PdfPTable
        Dim t As PdfPTable
        Dim x As Integer() = New Integer() {1, 2}

        t = New PdfPTable(2)
        t.DefaultCell.Border = 0
        t.HorizontalAlignment = 0
        t.TotalWidth = 450.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase("PoE Detected:", localfontPortCfg))
        t.AddCell(New Phrase(s.poe_detected.ToString, localfontPortCfg))

        t.AddCell(New Phrase("PoE Type:", localfontPortCfg))
        If s.poe_detected = "Yes" Then
            t.AddCell(New Phrase(s.poe_type, localfontPortCfg))
        Else
            t.AddCell(New Phrase("N/A", localfontPortCfg))
        End If

        t.AddCell(New Phrase("Polarity:", localfontPortCfg))
        If s.poe_detected = "Yes" Then
            t.AddCell(New Phrase(s.polarity, localfontPortCfg))
        Else
            t.AddCell(New Phrase("N/A", localfontPortCfg))
        End If

        t.AddCell(New Phrase("Voltage:", localfontPortCfg))
        If s.poe_detected = "Yes" Then
            t.AddCell(New Phrase((s.voltage) & " V", localfontPortCfg))
        Else
            t.AddCell(New Phrase("N/A", localfontPortCfg))
        End If

        Return t

    End Function
    ''' <summary>
    ''' Pair length table: a header, a blank spacer row, then one row per pair with the length to
    ''' one decimal and the word meters; 12.34 reads 12.3 meters.
    ''' </summary>
    Public Function TableWireLengths(ByVal lengths() As Double) As PdfPTable
        Dim t As PdfPTable
        Dim x As Integer() = New Integer() {1, 1}

        t = New PdfPTable(2)
        t.DefaultCell.Border = 0
        t.DefaultCell.HorizontalAlignment = 1
        t.HorizontalAlignment = 0
        t.TotalWidth = 200.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase(CustomStrings.StrWirePair, localfontPortCfg))
        t.AddCell(New Phrase(CustomStrings.StrLength, localfontPortCfg))

        t.AddCell(New Phrase(" ", localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))

        t.AddCell(New Phrase("1 2", localfontPortCfg))
        t.AddCell(New Phrase((lengths(0)).ToString("0.0") & " meters", localfontPortCfg))

        t.AddCell(New Phrase("3 6", localfontPortCfg))
        t.AddCell(New Phrase((lengths(1)).ToString("0.0") & " meters", localfontPortCfg))

        t.AddCell(New Phrase("4 5", localfontPortCfg))
        t.AddCell(New Phrase((lengths(2)).ToString("0.0") & " meters", localfontPortCfg))

        t.AddCell(New Phrase("7 8", localfontPortCfg))
        t.AddCell(New Phrase((lengths(3)).ToString("0.0") & " meters", localfontPortCfg))

        Return t
    End Function

#Region "fiber power reports"
    ''' <summary>
    ''' Fiber table: the sample count, then receive and transmit power each as current, minimum,
    ''' maximum and average, separated by blank rows; every power value goes through ConvSfpPower.
    ''' </summary>
    Public Function TableFiberPower(ByRef results As PingerProData.ManagedCableData) As PdfPTable

        Dim t As PdfPTable
        Dim x As Integer() = {1, 1}

        t = New PdfPTable(2)
        t.DefaultCell.Border = 0
        t.DefaultCell.HorizontalAlignment = 1
        t.HorizontalAlignment = 0
        t.TotalWidth = 200.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase("Sample Count", localfontPortCfg))
        t.AddCell(New Phrase(results.sfp_data.count, localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))

        t.AddCell(New Phrase("Rx Power", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.rxpower), localfontPortCfg))
        t.AddCell(New Phrase("Min", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.rxmin), localfontPortCfg))
        t.AddCell(New Phrase("Max", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.rxmax), localfontPortCfg))
        t.AddCell(New Phrase("Avg", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.rxavg), localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))

        t.AddCell(New Phrase("Tx Power", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.txpower), localfontPortCfg))
        t.AddCell(New Phrase("Min", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.txmin), localfontPortCfg))
        t.AddCell(New Phrase("Max", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.txmax), localfontPortCfg))
        t.AddCell(New Phrase("Avg", localfontPortCfg))
        t.AddCell(New Phrase(ConvSfpPower(results.sfp_data.txavg), localfontPortCfg))

        Return t

    End Function

    ''' <summary>
    ''' Converts a raw reading to dBm text as 10 times log10 of the raw value divided by 10 and then
    ''' by 1000. Zero returns N/A, which avoids log10(0). VB's / yields a Double, so no integer
    ''' truncation happens.
    ''' </summary>
    Public Function ConvSfpPower(ByVal rawdata As UInt32) As String
        Dim result As Double
        If rawdata = 0 Then
            Return "N/A"
        Else
            ' Worked values: 10000 becomes 1, log 0, so 0.0 dBm; 500 becomes 0.05, giving -13.0
            ' dBm; 5 becomes 0.0005, giving -33.0 dBm.
            result = 10 * System.Math.Log10(((rawdata / 10) / 1000))
            Return ((result).ToString("0.0")) & " dBm"

        End If
    End Function

#End Region
    ''' <summary>
    ''' Per-target table in four equal columns: IP and MAC rows padded with two blank cells, a
    ''' vendor row only when the MAC is not empty, then three rows pairing attempts, lost and bad
    ''' counts with minimum, average and maximum times to three decimals.
    ''' </summary>
    Public Function TablePingTarget(ByRef Target As PingerProData.m_ping_result_s) As PdfPTable
        Dim t As PdfPTable
        Dim x As Integer() = New Integer() {1, 1, 1, 1}

        Dim sMacVendor As String

        t = New PdfPTable(4)
        t.DefaultCell.Border = 0
        t.HorizontalAlignment = 0
        t.TotalWidth = 600.0F
        t.LockedWidth = True

        t.SetWidths(x)

        t.AddCell(New Phrase(CustomStrings.StrIpAddress & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.ipaddr.addr, localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrMacAddress & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.macaddr, localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))
        t.AddCell(New Phrase(" ", localfontPortCfg))

        ' ouiLookup rescans its text file on each call, so every target with a MAC costs one full
        ' file read.
        If Target.macaddr <> "" Then
            sMacVendor = ouiLookup(Target.macaddr)
            t.AddCell(New Phrase(CustomStrings.StrMacVendor & ":", localfontPortCfg))
            t.AddCell(New Phrase(sMacVendor, localfontPortCfg))
            t.AddCell(New Phrase(" ", localfontPortCfg))
            t.AddCell(New Phrase(" ", localfontPortCfg))
        Else
            sMacVendor = ""
        End If

        t.AddCell(New Phrase(CustomStrings.StrAttempts & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.attempts, localfontPortCfg))
        t.AddCell(New Phrase(CustomStrings.StrMinimum & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.min_ms.ToString("0.000") & " ms", localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrLost & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.lost, localfontPortCfg))
        t.AddCell(New Phrase(CustomStrings.StrAverage & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.avg_ms.ToString("0.000") & " ms", localfontPortCfg))

        t.AddCell(New Phrase(CustomStrings.StrBad & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.bad, localfontPortCfg))
        t.AddCell(New Phrase(CustomStrings.StrMaximum & ":", localfontPortCfg))
        t.AddCell(New Phrase(Target.max_ms.ToString("0.000") & " ms", localfontPortCfg))

        Return t
    End Function

    ''' <summary>
    ''' Reads one fixed-size record per host, IPv4 and IPv6 counts added, starting at 5184 for
    ''' revision 0 or 5540 for revisions 2 and 3. For 3 IPv4 and 1 IPv6 hosts in revision 3, four
    ''' 308-byte records are read from byte 5540 through 6771. A record that fails to parse ends the
    ''' loop and keeps those already added.
    ''' </summary>
    Private Sub ReadPingResults(ByRef data As PingerProData.ManagedPingData, ByRef br As BinaryReader)
        Dim index As Integer
        Dim attempts As Integer = 0
        Dim wholeStruct As Byte()
        Dim dataStruct As PingerProUnsafeData.DataStructsUnsafe.ping_result_s
        Dim newStruct As PingerProData.m_ping_result_s

        data.PingResults = New List(Of PingerPro.PingerProData.m_ping_result_s)
        ReDim wholeStruct(Runtime.InteropServices.Marshal.SizeOf(dataStruct))
        Select Case data.hdr.version
            Case 0
                br.BaseStream.Seek(m_PingResultsBase, SeekOrigin.Begin)
            Case 2
                br.BaseStream.Seek(5540, SeekOrigin.Begin)
            Case 3
                br.BaseStream.Seek(5540, SeekOrigin.Begin)
            ' For any other version no seek happens, so records are read from wherever the
            ' previous helper left the stream.
            Case Else
                'hmmm, if we get here we are in deep doo-doo, this should have been checked for version before this point
        End Select
        ' With zero hosts the loop body never runs and PingResults stays an empty list.
        For index = 1 To data.num_ping_hosts + data.num_ipv6_ping_hosts
            Try
                wholeStruct = br.ReadBytes(m_PingResultsSize)
                Console.WriteLine("PingResults: " & System.Runtime.InteropServices.Marshal.SizeOf(dataStruct))
                dataStruct = _
                    New PingerProUnsafeData.DataStructsUnsafe.ping_result_s(wholeStruct)
                newStruct = New PingerProData.m_ping_result_s(dataStruct)
                data.PingResults.Add(newStruct)
            Catch ex As Exception
                Exit For
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Revision 3 and later only: reads one poe_result_s-sized block from byte 5152 and converts
    ''' it. There is no Try here, so a parse failure propagates out of ReadDataFile.
    ''' </summary>
    Private Sub ReadPoeResults(ByRef data As PingerProData.ManagedPingData, ByRef br As BinaryReader)
        'use version to determine if poe_results possible
        If data.hdr.version < 3 Then
            Return
        End If

        Dim wholeStruct As Byte()
        Dim dataStruct As PingerProUnsafeData.DataStructsUnsafe.poe_result_s
        ReDim wholeStruct(System.Runtime.InteropServices.Marshal.SizeOf(dataStruct))

        br.BaseStream.Seek(5152, SeekOrigin.Begin)
        wholeStruct = br.ReadBytes(System.Runtime.InteropServices.Marshal.SizeOf(dataStruct))
        dataStruct = New PingerProUnsafeData.DataStructsUnsafe.poe_result_s(wholeStruct)
        data.poe_results = New PingerProData.m_poe_result_s(dataStruct)
    End Sub

    ''' <summary>
    ''' Revision 0 stores neighbour data as text after the ping records; revisions 2 and 3 store a
    ''' structure at byte 5224.
    ''' </summary>
    Private Sub ReadLldpResults(ByRef data As PingerProData.ManagedPingData, ByRef br As BinaryReader)
        Dim wholeStruct As Byte()
        Dim switchInfoResults As String = ""
        Dim starting As Integer
        Dim dataStruct As PingerProUnsafeData.DataStructsUnsafe.switchinfo_result_s

        Select Case data.hdr.version
            Case 0
                ' The text starts right after the records: with 2 hosts it begins at 5184 + 2 ×
                ' 308 = 5800 and runs to the end of the file. If the file is no longer than that,
                ' the string is left unchanged; the empty structure below is always set so later
                ' reads of its fields work.
                starting = m_PingResultsBase + ((data.num_ping_hosts + data.num_ipv6_ping_hosts) * m_PingResultsSize)
                If (br.BaseStream.Length > starting) Then
                    br.BaseStream.Seek(starting, SeekOrigin.Begin)
                    wholeStruct = br.ReadBytes(CInt(br.BaseStream.Length - starting))
                    switchInfoResults = System.Text.Encoding.ASCII.GetString(wholeStruct)
                    data.switchinfo_results_string = switchInfoResults
                End If
                data.switchinfo_results = New PingerProData.m_switchinfo_results_s
            Case 2, 3
                br.BaseStream.Seek(5224, SeekOrigin.Begin)
                ReDim wholeStruct(System.Runtime.InteropServices.Marshal.SizeOf(dataStruct))
                Try
                    wholeStruct = br.ReadBytes(System.Runtime.InteropServices.Marshal.SizeOf(dataStruct))
                    Console.WriteLine("SwitchInfoResults: " & System.Runtime.InteropServices.Marshal.SizeOf(dataStruct))
                    dataStruct = _
                        New PingerProUnsafeData.DataStructsUnsafe.switchinfo_result_s(wholeStruct)
                    ' A failed parse is ignored, leaving switchinfo_results as it was before this
                    ' call.
                    data.switchinfo_results = New PingerProData.m_switchinfo_results_s(dataStruct)
                Catch ex As Exception
                End Try
            Case Else
                'intentionally left blank
        End Select
    End Sub

    ''' <summary>
    ''' Reads a little-endian UInt32 at an absolute offset, leaving the stream just past it. Any
    ''' failure, such as an offset past the end, gives 0, so callers cannot tell a stored zero from
    ''' a missing value.
    ''' </summary>
    Private Function GetUint32(ByVal ByteIndex As UInt32, ByRef br As BinaryReader) As UInt32
        Dim retVal As UInt32
        Try
            br.BaseStream.Seek(ByteIndex, SeekOrigin.Begin)
            retVal = br.ReadUInt32
        Catch ex As Exception
            retVal = 0
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Reverses the array in place and returns the same array. For four bytes, i runs 0 to 1:
    ''' elements 0 and 3 swap, then 1 and 2; for five, the middle element swaps with itself.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        Dim temp As Byte
        Dim highIndex As Integer = inArray.Length - 1
        Dim i As Integer
        For i = 0 To highIndex \ 2
            temp = inArray(i)
            inArray(i) = inArray(highIndex)
            inArray(highIndex) = temp
            highIndex -= 1
        Next i
        Return inArray
    End Function

    ''' <summary>
    ''' Adds EpochValue seconds to midnight on 1 January 1970 with no time-zone adjustment; 86400
    ''' gives 2 January 1970 00:00. Day and month are both 1, so the culture's order of them in the
    ''' literal does not change the result.
    ''' </summary>
    Public Function EpochToDateTime(ByVal EpochValue As Integer) As Date
        If EpochValue >= 0 Then
            Return CDate("1.1.1970 00:00:00").AddSeconds(EpochValue)
        Else
            Return CDate("1.1.1970 00:00:00")
        End If
    End Function

    ''' <summary>
    ''' Draws three strip images side by side at x 0, 81 and 162 on a 243 by 12 bitmap, three
    ''' 81-pixel slots, and saves the result as result.jpg in the application folder. The three
    ''' image files must exist there or FromFile throws.
    ''' </summary>
    Sub mergedImage()
        Dim bm As New Bitmap(243, 12)
        Dim picLeft, picMiddle, picRight As System.Drawing.Image
        Dim myGraphics As Graphics = Graphics.FromImage(bm)

        'Left image
        picLeft = System.Drawing.Image.FromFile(Application.StartupPath & "\wiremap_parts_blue_left.jpg", True)

        'Mid image
        picMiddle = System.Drawing.Image.FromFile(Application.StartupPath & "\wiremap_parts_blue_mid.jpg", True)

        'Right Image
        picRight = System.Drawing.Image.FromFile(Application.StartupPath & "\wiremap_parts_blue_right.jpg", True)

        'draw the first image
        myGraphics.DrawImage(picLeft, New Point(0, 0))

        'draw the second image
        myGraphics.DrawImage(picMiddle, New Point(81, 0))

        'draw the third image
        myGraphics.DrawImage(picRight, New Point(162, 0))

        bm.Save(Application.StartupPath & "\result.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        myGraphics.Dispose()
        picLeft.Dispose()
        picMiddle.Dispose()
        picRight.Dispose()
        bm.Dispose()

    End Sub

    ''' <summary>
    ''' Renders the wire map as a 207 by 230 bitmap with one 24-pixel row per wire in t order and an
    ''' optional ninth shield row. Columns sit at x 0 for the near number, 20 for the left bar, 77
    ''' for the middle bar or status symbol, 130 for the right bar and 190 for the far number. The
    ''' caller owns the returned bitmap.
    ''' </summary>
    Public Function GenerateWiremap(ByVal DataString As String, ByVal w12String As String) As Bitmap
        Dim myGraphics As Graphics
        Dim i, cabNum As Integer
        Dim wmstr() As String
        Dim longCable As Boolean
        Dim splitCable() As Boolean
        Dim t(7) As Integer
        Dim canvas As Bitmap

        'Size: width is 2 x ~25pixels*2digits + ~7pixles*3 bars. Height is 8 digets and 7 gaps.
        canvas = New Bitmap(207, 24 * 8 + 38) 'bm's height is hard coded here
        myGraphics = Graphics.FromImage(canvas)

        'the test order has a historical origin. It is eventually changed in Oct 2009. 5,4,3,6,7 is difference from the check order.
        t(0) = 1
        t(1) = 2
        t(2) = 3
        t(3) = 6
        t(4) = 4
        t(5) = 5
        t(6) = 7
        t(7) = 8

        ' Same token layout as the CSV writer: tokens 1 to 8 each carry a first character that
        ' flags a short and a second character that gives the far-end wire.
        wmstr = DataString.Split(New [Char]() {" "c})
        ' Only a text of exactly 29 characters draws the shield row.
        If DataString.Length = 29 Then
            longCable = True
        Else
            longCable = False
        End If
        splitCable = ParseSplitPairString(w12String)
        'Draw white background
        myGraphics.FillRectangle(Brushes.White, New System.Drawing.Rectangle(0, 0, 207, 24 * 8 + 16))
        'Draw the first set of numbers (on left side)
        For i = 0 To 7
            myGraphics.DrawImage(getImageNumber(t(i), WmTextColor.Black), New Point(0, i * 24))
        Next

        'Draw the 8 left side green arrows
        For i = 0 To 7
            myGraphics.DrawImage(getImageBar(t(i), WmBarPosition.Left), New Point(20, (i * 24) + 3))
        Next

        'Draw the 8 right side green arrows
        For i = 0 To 7
            ' The right bar takes the colour of the far-end wire, so a crossed pair shows
            ' mismatched colours; a far-end 0 draws no right bar.
            cabNum = Convert.ToInt32(wmstr(t(i)).Substring(1, 1))
            If cabNum <> 0 Then
                myGraphics.DrawImage(getImageBar(cabNum, WmBarPosition.Right), New Point(130, (i * 24) + 3))
            End If
        Next

        'Color differently if wire is pulled
        For i = 0 To 7
            cabNum = Convert.ToInt32(wmstr(t(i)).Substring(1, 1))
            ' Status precedence per row: short, then open (far end 0), then reversed, then split,
            ' then straight. A short draws its symbol and the row's own wire in red; an open draws
            ' a question mark and no far number; a reversal or split draws the far-end number in
            ' red; a straight row gets the middle bar and a black number. For the row of wire 4
            ' with token 05, the reversal symbol and a red 5 are drawn.
            If wmstr(t(i)).Substring(0, 1) <> "0" Then  'in case of damaged connection, use a different symbol
                'wire is shorted
                myGraphics.DrawImage(My.Resources.ShortBlack, New Point(77, i * 24))
                myGraphics.DrawImage(getImageNumber(t(i), WmTextColor.Red), New Point(190, i * 24))
                Continue For
            ElseIf cabNum = 0 Then
                'There is no wire attached to the plug on the other side. Happens in case of open wire or bad connection at the far side
                myGraphics.DrawImage(My.Resources.QuestionBlack, New Point(77, i * 24))
            ElseIf cabNum <> t(i) Then
                myGraphics.DrawImage(My.Resources.ReverseBlack, New Point(77, i * 24))
                myGraphics.DrawImage(getImageNumber(cabNum, WmTextColor.Red), New Point(190, i * 24))
            ElseIf splitCable(t(i)) Then
                myGraphics.DrawImage(My.Resources.SplitBlack, New Point(77, i * 24))
                myGraphics.DrawImage(getImageNumber(cabNum, WmTextColor.Red), New Point(190, i * 24))
            Else
                myGraphics.DrawImage(getImageBar(t(i), WmBarPosition.Middle), New Point(77, (i * 24) + 3))
                myGraphics.DrawImage(getImageNumber(t(i), WmTextColor.Black), New Point(190, i * 24))
            End If
        Next

        'Draw Gigastack sharding
        If longCable Then
            ' The shield row sits at y 192, directly below the eighth wire row, with the S glyph
            ' at both ends and the shield bar in all three bar columns.
            myGraphics.DrawImage(My.Resources.SBlack, New Point(0, 8 * 24))
            myGraphics.DrawImage(My.Resources.wm_gsh1, New Point(20, (8 * 24) + 3))
            myGraphics.DrawImage(My.Resources.wm_gsh1, New Point(77, (8 * 24) + 3))
            myGraphics.DrawImage(My.Resources.wm_gsh1, New Point(130, (8 * 24) + 3))
            myGraphics.DrawImage(My.Resources.SBlack, New Point(190, 8 * 24))
        End If

        ' Only the Graphics is disposed; the bitmap goes back to the caller.
        myGraphics.Dispose()
        Return canvas
    End Function

    'returns black picuters of numbers realative to pair index (for numbers on the left)
    Private Function getImageNumber(ByVal index As Integer, ByVal textColor As WmTextColor) As System.Drawing.Image
        ' Digits 1 to 8 map to their black or red resource; any other index, such as a far-end 9,
        ' returns Nothing, which Graphics.DrawImage rejects with an exception.
        Select Case index
            Case 1
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._1Black
                    Case WmTextColor.Red
                        Return My.Resources._1Red
                End Select

            Case 2
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._2Black
                    Case WmTextColor.Red
                        Return My.Resources._2Red
                End Select


            Case 3
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._3Black
                    Case WmTextColor.Red
                        Return My.Resources._3Red
                End Select

            Case 4
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._4Black
                    Case WmTextColor.Red
                        Return My.Resources._4Red
                End Select

            Case 5
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._5Black
                    Case WmTextColor.Red
                        Return My.Resources._5Red
                End Select


            Case 6
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._6Black
                    Case WmTextColor.Red
                        Return My.Resources._6Red
                End Select


            Case 7
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._7Black
                    Case WmTextColor.Red
                        Return My.Resources._7Red
                End Select


            Case 8
                Select Case textColor
                    Case WmTextColor.Black
                        Return My.Resources._8Black
                    Case WmTextColor.Red
                        Return My.Resources._8Red
                End Select
        End Select

        Return Nothing
    End Function

    'returns green bar pieces of left, middle and right segments for each cable
    Private Function getImageBar(ByVal index As Integer, ByVal position As WmBarPosition) As System.Drawing.Image
        ' Odd wires have separate left, middle and right pieces; even wires use one image for
        ' every position. An index outside 1 to 8 returns Nothing.
        Select Case index
            Case 1
                Select Case position
                    Case WmBarPosition.Left
                        Return My.Resources.wm_lg1

                    Case WmBarPosition.Middle
                        Return My.Resources.wm_mg1

                    Case WmBarPosition.Right
                        Return My.Resources.wm_rg1
                End Select

            Case 2
                Return My.Resources.wm_g2

            Case 3
                Select Case position
                    Case WmBarPosition.Left
                        Return My.Resources.wm_lg3

                    Case WmBarPosition.Middle
                        Return My.Resources.wm_mg3

                    Case WmBarPosition.Right
                        Return My.Resources.wm_rg3
                End Select

            Case 4
                Return My.Resources.wm_g4

            Case 5
                Select Case position
                    Case WmBarPosition.Left
                        Return My.Resources.wm_lg5

                    Case WmBarPosition.Middle
                        Return My.Resources.wm_mg5

                    Case WmBarPosition.Right
                        Return My.Resources.wm_rg5
                End Select

            Case 6
                Return My.Resources.wm_g6

            Case 7
                Select Case position
                    Case WmBarPosition.Left
                        Return My.Resources.wm_lg7

                    Case WmBarPosition.Middle
                        Return My.Resources.wm_mg7

                    Case WmBarPosition.Right
                        Return My.Resources.wm_rg7
                End Select

            Case 8
                Return My.Resources.wm_g8
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns ten flags indexed by wire number 0 to 9, all False unless the text starts with W12
    ''' and has a dash at index 6; then the single digits at indexes 4, 5, 7 and 8 are set, so W12
    ''' 36-45 sets 3, 6, 4 and 5. Text shorter than three characters throws from Substring, as does
    ''' a W12 text too short for index 6 or 8, and a non-digit at those indexes throws from
    ''' Convert.ToInt32.
    ''' </summary>
    Public Function ParseSplitPairString(ByVal dataStr As String) As Boolean()
        Dim resultPair(9) As Boolean

        'Set array elements to false initally
        resultPair(0) = False
        resultPair(1) = False
        resultPair(2) = False
        resultPair(3) = False
        resultPair(4) = False
        resultPair(5) = False
        resultPair(6) = False
        resultPair(7) = False
        resultPair(8) = False
        resultPair(9) = False

        If dataStr.Substring(0, 3) = "W12" Then
            If dataStr.Substring(6, 1) = "-" Then
                resultPair(Convert.ToInt32(dataStr.Substring(4, 1))) = True
                resultPair(Convert.ToInt32(dataStr.Substring(5, 1))) = True
                resultPair(Convert.ToInt32(dataStr.Substring(7, 1))) = True
                resultPair(Convert.ToInt32(dataStr.Substring(8, 1))) = True
            End If
        End If
        Return resultPair
    End Function

    ''' <summary>
    ''' Reads five consecutive flag bytes, identity request, identity response, EAP challenge, EAP
    ''' response and EAP success, from 1017 for versions 0 and 1 or 1021 for versions 2 and 3; any
    ''' non-zero byte means True. Other versions leave baseAddr at 0 and read from the file start. A
    ''' read failure is swallowed, leaving the remaining flags False from the fresh structure.
    ''' </summary>
    Sub ReadSecurityResult(ByRef data As PingerProData.ManagedPingData, ByRef br As BinaryReader)
        Dim baseAddr As Integer
        Dim result As UInt32

        'make a new result struct
        data.security = New PingerProData.m_security_result_s

        'set base address
        Select Case data.hdr.version
            Case 0
                baseAddr = 1017
            Case 1
                baseAddr = 1017
            Case 2
                baseAddr = 1021
            Case 3
                baseAddr = 1021
        End Select

        Try
            br.BaseStream.Seek(baseAddr, SeekOrigin.Begin)
            result = br.ReadByte
            If result > 0 Then
                data.security.identity_request = True
            Else
                data.security.identity_request = False
            End If

            result = br.ReadByte
            If result > 0 Then
                data.security.identity_response = True
            Else
                data.security.identity_response = False
            End If

            result = br.ReadByte
            If result > 0 Then
                data.security.eap_challenge = True
            Else
                data.security.eap_challenge = False
            End If

            result = br.ReadByte
            If result > 0 Then
                data.security.eap_response = True
            Else
                data.security.eap_response = False
            End If

            result = br.ReadByte
            If result > 0 Then
                data.security.eap_success = True
            Else
                data.security.eap_success = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    '************* this section is all about reading data file For profile settings *************

    Sub ReadProfileFixups(ByRef data As PingerProData.ManagedPingData, ByRef br As BinaryReader)
        'use version to determine if POE possible
        If data.hdr.version < 3 Then
            Return
        End If

        ' Revision 3 and later: the Int32 at 5034 is the PoE flag, positive meaning enabled, and
        ' the next Int32, at 5038, is the DHCP timeout. There is no Try here, so a short file
        ' throws out of ReadDataFile.
        br.BaseStream.Seek(5034, SeekOrigin.Begin)
        If br.ReadInt32 > 0 Then
            data.profile.poe_enable = True
        Else
            data.profile.poe_enable = False
        End If

        data.profile.dhcp_timeout = br.ReadInt32
    End Sub

    Sub ReadProfileSecurity(ByRef data As PingerProData.ManagedPingData, ByRef br As BinaryReader)
        Dim baseAddr As Integer
        'make a new Security Profile to store data
        data.profile.security = New PingerProData.m_security_s

        'set base address
        Select Case data.hdr.version
            Case 0
                baseAddr = 4950
            Case 1
                baseAddr = 4950
            Case 2
                baseAddr = 4958
            Case 3
                baseAddr = 4958
        End Select

        Try
            ' Reads from 4950 for versions 0 and 1 or 4958 for 2 and 3: the enable and md5 Int32s,
            ' then 32 characters each of username and password. ReadChars decodes with the
            ' reader's default UTF-8, so non-ASCII text can consume more than 32 bytes, and any
            ' padding characters stay in the strings. Failures are swallowed, keeping whatever was
            ' read so far.
            br.BaseStream.Seek(baseAddr, SeekOrigin.Begin)
            data.profile.security.enable = br.ReadInt32
            data.profile.security.md5 = br.ReadInt32
            data.profile.security.username = New String(br.ReadChars(32))
            data.profile.security.password = New String(br.ReadChars(32))

        Catch ex As Exception

        End Try
    End Sub


    '************* this section is all about reading data file revision *************
    Function ReadDataFileRevision(ByRef br As BinaryReader) As UInt32
        Try
            ' The revision is the UInt32 at byte 8; GetUint32 already maps read failures to 0, and
            ' reading leaves the stream at byte 12.
            ReadDataFileRevision = (GetUint32(8, br))
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Opens the file by path, inside the data folder when asked, and returns its revision, or 0
    ''' when the file cannot be opened or read; callers accept 0 as a valid revision.
    ''' </summary>
    Function ReadDataFileRevision(ByVal DataFile As String, ByVal UseDataDirectory As Boolean) As UInt32
        Dim br As BinaryReader
        Try
            If UseDataDirectory Then
                br = New BinaryReader(File.Open(m_DataFilePath & "\" & DataFile, FileMode.Open))
            Else
                br = New BinaryReader(File.Open(DataFile, FileMode.Open))
            End If

            Dim ver As UInt32 = ReadDataFileRevision(br)
            br.Close()
            Return ver
        Catch ex As Exception
            br.Close()
            Return 0
        End Try
    End Function

    'Input in format "21:44:30:bd:c8:86', searches file for unique identifer before :.
    'Output is string. Vendor name or '' if not found.
    Private Function ouiLookup(ByVal macAddress As String) As String
        Dim ouiStr As String
        Dim ouiSearchKey As String
        Dim line As String
        Dim found As Boolean = False
        Dim result As String = ""

        ' Only a 17-character address is looked up: its first eight characters, uppercased with
        ' colons turned into dashes, form the prefix key, so a0:b1:c2:d3:e4:f5 gives A0-B1-C2.
        If macAddress.Length = 17 Then
            ouiSearchKey = macAddress.Substring(0, 8)
            ouiSearchKey = ouiSearchKey.Replace(":", "-")
            ouiSearchKey = ouiSearchKey.ToUpper()
        Else
            Return "" 'invalid macAddress
        End If

        ouiStr = Application.StartupPath & "\datafiles\oui.txt"
        Try
            'Pass the file path and the file name to the StreamReader constructor
            'Read the first line of text
            Dim fs As New FileStream(ouiStr, FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            line = sr.ReadLine()

            'Continue to read until you reach end of file
            Do While (line IsNot Nothing)
                ' The first line starting with the key wins; its first 18 characters are dropped
                ' and the rest is the vendor, while a matching line of 18 characters or fewer
                ' yields an empty string.
                If line.StartsWith(ouiSearchKey) Then
                    found = True
                    If line.Length > 18 Then
                        'retains origonal strings to file, but strips out redundant string
                        result = line.Remove(0, 18)
                    End If
                    Exit Do
                End If

                'Read the next line
                line = sr.ReadLine()
            Loop
            ' Closing the reader also closes the underlying FileStream.
            sr.Close()

            If found Then
                Return result
            Else
                Return ""
            End If
        Catch e As Exception
            ' Any failure to open or read the file returns this text in place of a vendor, so it
            ' appears in the PDF tables and CSV rows.
            Return "OUI Data File Not Found."
        End Try
    End Function

    ''' <summary>
    ''' Auto is a reserved word in VB, hence the brackets around the member name.
    ''' </summary>
    Public Enum ReportType As Integer
        [Auto] = 0
        Ping = 1
        Cable = 2
        Unknown = 3
    End Enum

    'FOR WIREMAP
    Public Enum WmTextColor As Integer
        Black = 0
        Red = 1
    End Enum

    ''' <summary>
    ''' Middle and Right take the values 1 and 2 implicitly.
    ''' </summary>
    Public Enum WmBarPosition As Integer
        Left = 0
        Middle
        Right
    End Enum
End Module
