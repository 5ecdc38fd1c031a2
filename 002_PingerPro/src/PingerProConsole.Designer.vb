<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PingerProConsole
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.ListViewFiles = New System.Windows.Forms.ListView()
        Me.ButtonSaveFiles = New System.Windows.Forms.Button()
        Me.CheckCombined = New System.Windows.Forms.CheckBox()
        Me.CheckOpenReports = New System.Windows.Forms.CheckBox()
        Me.CheckCsv = New System.Windows.Forms.CheckBox()
        Me.ButtonGenerateReports = New System.Windows.Forms.Button()
        Me.ButtonUpdateFirmware = New System.Windows.Forms.Button()
        Me.ButtonOptions = New System.Windows.Forms.Button()
        Me.TimerStatus = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LabelStatus
        '
        Me.LabelStatus.AutoSize = True
        Me.LabelStatus.BackColor = System.Drawing.Color.Transparent
        Me.LabelStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelStatus.ForeColor = System.Drawing.Color.White
        Me.LabelStatus.Location = New System.Drawing.Point(12, 12)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(0, 17)
        Me.LabelStatus.TabIndex = 0
        '
        'ListViewFiles
        '
        Me.ListViewFiles.CheckBoxes = True
        Me.ListViewFiles.Location = New System.Drawing.Point(12, 40)
        Me.ListViewFiles.Name = "ListViewFiles"
        Me.ListViewFiles.Size = New System.Drawing.Size(300, 290)
        Me.ListViewFiles.TabIndex = 1
        Me.ListViewFiles.UseCompatibleStateImageBehavior = False
        Me.ListViewFiles.View = System.Windows.Forms.View.List
        '
        'ButtonSaveFiles
        '
        Me.ButtonSaveFiles.BackgroundImage = Global.PingerPro.My.Resources.Resources.middle_button_blue
        Me.ButtonSaveFiles.ForeColor = System.Drawing.Color.SteelBlue
        Me.ButtonSaveFiles.Location = New System.Drawing.Point(330, 40)
        Me.ButtonSaveFiles.Name = "ButtonSaveFiles"
        Me.ButtonSaveFiles.Size = New System.Drawing.Size(180, 28)
        Me.ButtonSaveFiles.TabIndex = 2
        Me.ButtonSaveFiles.UseVisualStyleBackColor = True
        '
        'CheckCombined
        '
        Me.CheckCombined.AutoSize = True
        Me.CheckCombined.BackColor = System.Drawing.Color.Transparent
        Me.CheckCombined.ForeColor = System.Drawing.Color.White
        Me.CheckCombined.Location = New System.Drawing.Point(330, 95)
        Me.CheckCombined.Name = "CheckCombined"
        Me.CheckCombined.TabIndex = 3
        '
        'CheckOpenReports
        '
        Me.CheckOpenReports.AutoSize = True
        Me.CheckOpenReports.BackColor = System.Drawing.Color.Transparent
        Me.CheckOpenReports.ForeColor = System.Drawing.Color.White
        Me.CheckOpenReports.Location = New System.Drawing.Point(330, 120)
        Me.CheckOpenReports.Name = "CheckOpenReports"
        Me.CheckOpenReports.TabIndex = 4
        '
        'CheckCsv
        '
        Me.CheckCsv.AutoSize = True
        Me.CheckCsv.BackColor = System.Drawing.Color.Transparent
        Me.CheckCsv.ForeColor = System.Drawing.Color.White
        Me.CheckCsv.Location = New System.Drawing.Point(330, 145)
        Me.CheckCsv.Name = "CheckCsv"
        Me.CheckCsv.TabIndex = 5
        '
        'ButtonGenerateReports
        '
        Me.ButtonGenerateReports.BackgroundImage = Global.PingerPro.My.Resources.Resources.middle_button_blue
        Me.ButtonGenerateReports.ForeColor = System.Drawing.Color.SteelBlue
        Me.ButtonGenerateReports.Location = New System.Drawing.Point(330, 175)
        Me.ButtonGenerateReports.Name = "ButtonGenerateReports"
        Me.ButtonGenerateReports.Size = New System.Drawing.Size(180, 28)
        Me.ButtonGenerateReports.TabIndex = 6
        Me.ButtonGenerateReports.UseVisualStyleBackColor = True
        '
        'ButtonUpdateFirmware
        '
        Me.ButtonUpdateFirmware.BackgroundImage = Global.PingerPro.My.Resources.Resources.middle_button_blue
        Me.ButtonUpdateFirmware.ForeColor = System.Drawing.Color.SteelBlue
        Me.ButtonUpdateFirmware.Location = New System.Drawing.Point(330, 240)
        Me.ButtonUpdateFirmware.Name = "ButtonUpdateFirmware"
        Me.ButtonUpdateFirmware.Size = New System.Drawing.Size(180, 28)
        Me.ButtonUpdateFirmware.TabIndex = 7
        Me.ButtonUpdateFirmware.UseVisualStyleBackColor = True
        '
        'ButtonOptions
        '
        Me.ButtonOptions.BackgroundImage = Global.PingerPro.My.Resources.Resources.middle_button_blue
        Me.ButtonOptions.ForeColor = System.Drawing.Color.SteelBlue
        Me.ButtonOptions.Location = New System.Drawing.Point(330, 302)
        Me.ButtonOptions.Name = "ButtonOptions"
        Me.ButtonOptions.Size = New System.Drawing.Size(180, 28)
        Me.ButtonOptions.TabIndex = 8
        Me.ButtonOptions.Text = "Options"
        Me.ButtonOptions.UseVisualStyleBackColor = True
        '
        'TimerStatus
        '
        Me.TimerStatus.Interval = 1000
        '
        'PingerProConsole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 345)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.ListViewFiles)
        Me.Controls.Add(Me.ButtonSaveFiles)
        Me.Controls.Add(Me.CheckCombined)
        Me.Controls.Add(Me.CheckOpenReports)
        Me.Controls.Add(Me.CheckCsv)
        Me.Controls.Add(Me.ButtonGenerateReports)
        Me.Controls.Add(Me.ButtonUpdateFirmware)
        Me.Controls.Add(Me.ButtonOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "PingerProConsole"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents ListViewFiles As System.Windows.Forms.ListView
    Friend WithEvents ButtonSaveFiles As System.Windows.Forms.Button
    Friend WithEvents CheckCombined As System.Windows.Forms.CheckBox
    Friend WithEvents CheckOpenReports As System.Windows.Forms.CheckBox
    Friend WithEvents CheckCsv As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonGenerateReports As System.Windows.Forms.Button
    Friend WithEvents ButtonUpdateFirmware As System.Windows.Forms.Button
    Friend WithEvents ButtonOptions As System.Windows.Forms.Button
    Friend WithEvents TimerStatus As System.Windows.Forms.Timer

End Class
