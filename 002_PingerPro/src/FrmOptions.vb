''' <summary>
''' Options dialog that edits the stored company name and manages a custom logo kept as custicon.jpg
''' in the application data folder. Load fills the text box from My.Settings. OK copies the text
''' back and closes with DialogResult.OK, Cancel closes without copying, and settings are written to
''' disk when the form raises Leave. The logo buttons copy a chosen JPEG over custicon.jpg or delete
''' it. Both send file errors to the ErrorLogger in the public Logger field, so the creating code
''' must assign Logger before either button is used.
''' </summary>
Public Class FrmOptions

    Public Logger As ErrorLogger

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' This only changes the in-memory setting; the Save call in the Leave handler is what
        ' persists it.
        My.Settings.CompanyName = TextCompanyName.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmOptions_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        My.Settings.Save()
    End Sub

    Private Sub FrmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "PingerPro Tools Options"
        Me.BackgroundImage = My.Resources.PingerProbackground_transparent
        Me.BackgroundImageLayout = ImageLayout.Stretch

        TextCompanyName.Text = My.Settings.CompanyName
    End Sub

    Private Sub ButtonLogoFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogoFile.Click
        Dim filename As String
        Dim appdatadir As String
        appdatadir = PingerProLib.GetAppDataPath()

        'Copy the logo file to the app data directory.
        filename = PingerProLib.GetOpenFileName("Image files (*.jpg)|*.jpg", My.Resources.CustomStrings.StrSelectLogoFile)

        Try
            ' An empty return from the picker skips the copy.
            If filename <> "" Then
                ' The True argument overwrites any logo copied earlier, so only one custom logo
                ' exists at a time.
                System.IO.File.Copy(filename, appdatadir + "\custicon.jpg", True)
            End If
        Catch ex As Exception

            ' The handler name goes into the stack-trace field, and the exception itself is not
            ' recorded.
            Logger.WriteToErrorLog("Error Copying Logo File", "ButtonLogoFile_Click", ErrorLogger.ErrorType.FileIO)
        End Try

    End Sub

    Private Sub ButtonClearLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearLogo.Click
        Dim logoFile As String = PingerProLib.GetAppDataPath() + "\custicon.jpg"

        Try
            ' The existence check makes clearing a no-op when no logo has been set.
            If System.IO.File.Exists(logoFile) Then
                System.IO.File.Delete(logoFile)
            End If
        Catch ex As Exception
            Logger.WriteToErrorLog("Error Deleting Logo File", "ButtonClearLogo_Click", ErrorLogger.ErrorType.FileIO)
        End Try
    End Sub

End Class
