''' <summary>
''' Shows the device's connection state and data files, and offers buttons to save files, make
''' reports and copy firmware, each of which hands its work to PingerProLib. A timer polls for a
''' removable drive named PINGERPRO and writes the result into PPStatus. PPStatus raises
''' PingerProConnectionUpdate, and its handler refreshes the status label and rebuilds the file
''' list. Load must set the data path and report fonts first, because the list and the reports read
''' them. Load then runs one poll by hand before the timer starts.
''' </summary>
Public Class PingerProConsole

    Public Logger As New ErrorLogger

    Private WithEvents PPStatus As New PingerProStatus

    Private Sub PingerProConsole_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PingerProLib.SetDataFilePath()
        PingerProLib.loadReportFonts(False)

        Me.Text = "PingerPro Tools"
        Me.BackgroundImage = My.Resources.PingerProbackground_transparent
        Me.BackgroundImageLayout = ImageLayout.Stretch

        ButtonSaveFiles.Text = My.Resources.CustomStrings.StrSaveFilesToPc
        CheckCombined.Text = My.Resources.CustomStrings.StrCombinedPdfReport
        CheckOpenReports.Text = My.Resources.CustomStrings.StrOpenReportsNow
        CheckCsv.Text = My.Resources.CustomStrings.StrAddCSVReportFile
        ButtonGenerateReports.Text = My.Resources.CustomStrings.StrGenerateReports
        ButtonUpdateFirmware.Text = My.Resources.CustomStrings.StrUpdateFirmware

        ' Polling once here sets the status at once rather than after the first timer interval.
        TimerStatus_Tick(Me, EventArgs.Empty)
        ' The status event fires only on a change, so the starting status is shown here.
        If PPStatus.Status = PingerProStatus.CONNECTION_STATUS.NOT_CONNECTED Then
            PPStatus_PingerProConnectionUpdate(PPStatus.Status)
        End If
        TimerStatus.Start()
    End Sub

    Private Sub TimerStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStatus.Tick
        Dim drive As IO.DriveInfo = Nothing
        ' Only the true or false result matters here; the drive that is found is not used.
        If PingerProLib.DetectRemovableDrive("PINGERPRO", drive) Then
            PPStatus.Status = PingerProStatus.CONNECTION_STATUS.CONNECTED
        Else
            PPStatus.Status = PingerProStatus.CONNECTION_STATUS.NOT_CONNECTED
        End If
    End Sub

    Private Sub PPStatus_PingerProConnectionUpdate(ByVal newStatus As PingerProStatus.CONNECTION_STATUS) Handles PPStatus.PingerProConnectionUpdate
        LabelStatus.Text = PPStatus.StatusString

        ' With the drive the device's files are brought into the data folder; without it the copies
        ' already there are listed.
        ListViewFiles.Items.Clear()
        ' The list is rebuilt from scratch on every status change, in both states.
        For Each dataFile As String In PingerProLib.GetDataFileList()
            ListViewFiles.Items.Add(dataFile)
        Next
        ' When the list is empty, a single placeholder row is shown in place of the file names.
        If ListViewFiles.Items.Count = 0 Then
            ListViewFiles.Items.Add(My.Resources.CustomStrings.StrNoDataFilesFound)
        End If
    End Sub

    Private Sub ButtonSaveFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveFiles.Click
        ' CopyPPFiles always runs first. The hint appears only when the copy returns False and no
        ' device is connected, so a failed copy while connected shows nothing here.
        If Not PingerProLib.CopyPPFiles(ListViewFiles.Items) AndAlso PPStatus.Status = PingerProStatus.CONNECTION_STATUS.NOT_CONNECTED Then
            MsgBox(My.Resources.CustomStrings.PromptConnectHint)
        End If
    End Sub

    Private Sub ButtonGenerateReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGenerateReports.Click
        PingerProLib.GenerateReports(CheckCombined.Checked, CheckOpenReports.Checked, CheckCsv.Checked)
    End Sub

    Private Sub ButtonUpdateFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpdateFirmware.Click
        Dim drive As IO.DriveInfo = Nothing
        Dim firmwareFile As String

        ' The drive is detected again here rather than read from PPStatus, because its root folder
        ' is needed, and a device plugged in since the last tick is found.
        If Not PingerProLib.DetectRemovableDrive("PINGERPRO", drive) Then
            MsgBox(My.Resources.CustomStrings.PromptFirmwareUpdateConnect)
            Return
        End If

        firmwareFile = PingerProLib.GetFirmwareFileName(PingerProLib.SafeFileName)
        ' An empty name skips both the copy and the message.
        If firmwareFile <> "" Then
            ' An older firmware file of the same name on the drive is replaced.
            IO.File.Copy(firmwareFile, IO.Path.Combine(drive.RootDirectory.ToString(), PingerProLib.SafeFileName), True)
            MsgBox(My.Resources.CustomStrings.PromptFirmwareCopyComplete)
        End If
    End Sub

    Private Sub ButtonOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOptions.Click
        ' The dialog shares this window's logger, and Using disposes it once ShowDialog returns.
        Using options As New FrmOptions
            options.Logger = Logger
            options.ShowDialog(Me)
        End Using
    End Sub

End Class
