Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class CustomStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PingerPro.CustomStrings", GetType(CustomStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property LblPrintReports() As String
            Get
                Return ResourceManager.GetString("LblPrintReports", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblScreenConnect() As String
            Get
                Return ResourceManager.GetString("LblScreenConnect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblUpdateFirmware() As String
            Get
                Return ResourceManager.GetString("LblUpdateFirmware", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblUserGuide() As String
            Get
                Return ResourceManager.GetString("LblUserGuide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptConnectHint() As String
            Get
                Return ResourceManager.GetString("PromptConnectHint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptFirmwareCopyComplete() As String
            Get
                Return ResourceManager.GetString("PromptFirmwareCopyComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptFirmwareUpdateConnect() As String
            Get
                Return ResourceManager.GetString("PromptFirmwareUpdateConnect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptFirmwareUpdateDetected() As String
            Get
                Return ResourceManager.GetString("PromptFirmwareUpdateDetected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptReportComplete() As String
            Get
                Return ResourceManager.GetString("PromptReportComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrAddCSVReportFile() As String
            Get
                Return ResourceManager.GetString("StrAddCSVReportFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrAttempts() As String
            Get
                Return ResourceManager.GetString("StrAttempts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrAverage() As String
            Get
                Return ResourceManager.GetString("StrAverage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrBad() As String
            Get
                Return ResourceManager.GetString("StrBad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrBrowse() As String
            Get
                Return ResourceManager.GetString("StrBrowse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrCancel() As String
            Get
                Return ResourceManager.GetString("StrCancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrCdpLldpDetails() As String
            Get
                Return ResourceManager.GetString("StrCdpLldpDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrClearLogo() As String
            Get
                Return ResourceManager.GetString("StrClearLogo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrCombinedPdfReport() As String
            Get
                Return ResourceManager.GetString("StrCombinedPdfReport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrCompanyName() As String
            Get
                Return ResourceManager.GetString("StrCompanyName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrConnected() As String
            Get
                Return ResourceManager.GetString("StrConnected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrContinue() As String
            Get
                Return ResourceManager.GetString("StrContinue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrDataFileFormatError() As String
            Get
                Return ResourceManager.GetString("StrDataFileFormatError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrDatePrinted() As String
            Get
                Return ResourceManager.GetString("StrDatePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrDateSaved() As String
            Get
                Return ResourceManager.GetString("StrDateSaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrDns() As String
            Get
                Return ResourceManager.GetString("StrDns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrEapIdentityResponse() As String
            Get
                Return ResourceManager.GetString("StrEapIdentityResponse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrEapRequestChallange() As String
            Get
                Return ResourceManager.GetString("StrEapRequestChallange", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrEapSuccess() As String
            Get
                Return ResourceManager.GetString("StrEapSuccess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrFileName() As String
            Get
                Return ResourceManager.GetString("StrFileName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrFirmwareUpdateFile() As String
            Get
                Return ResourceManager.GetString("StrFirmwareUpdateFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrGateway() As String
            Get
                Return ResourceManager.GetString("StrGateway", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrGenerateReports() As String
            Get
                Return ResourceManager.GetString("StrGenerateReports", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrIdentityRequest() As String
            Get
                Return ResourceManager.GetString("StrIdentityRequest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrIdentityResponse() As String
            Get
                Return ResourceManager.GetString("StrIdentityResponse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrIpAddress() As String
            Get
                Return ResourceManager.GetString("StrIpAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrIpType() As String
            Get
                Return ResourceManager.GetString("StrIpType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrLength() As String
            Get
                Return ResourceManager.GetString("StrLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrLogoFileLoaded() As String
            Get
                Return ResourceManager.GetString("StrLogoFileLoaded", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrLost() As String
            Get
                Return ResourceManager.GetString("StrLost", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrMacAddress() As String
            Get
                Return ResourceManager.GetString("StrMacAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrMacVendor() As String
            Get
                Return ResourceManager.GetString("StrMacVendor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrMaximum() As String
            Get
                Return ResourceManager.GetString("StrMaximum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrMinimum() As String
            Get
                Return ResourceManager.GetString("StrMinimum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrNo() As String
            Get
                Return ResourceManager.GetString("StrNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrNoDataFilesFound() As String
            Get
                Return ResourceManager.GetString("StrNoDataFilesFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrNotConnected() As String
            Get
                Return ResourceManager.GetString("StrNotConnected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrOk() As String
            Get
                Return ResourceManager.GetString("StrOk", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrOpen() As String
            Get
                Return ResourceManager.GetString("StrOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrOpenReportsNow() As String
            Get
                Return ResourceManager.GetString("StrOpenReportsNow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrPartnerCapabilities() As String
            Get
                Return ResourceManager.GetString("StrPartnerCapabilities", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrPingConnectionDetails() As String
            Get
                Return ResourceManager.GetString("StrPingConnectionDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrPingerProDataFiles() As String
            Get
                Return ResourceManager.GetString("StrPingerProDataFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrPingTargetDetails() As String
            Get
                Return ResourceManager.GetString("StrPingTargetDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrPingTargetsAttempted() As String
            Get
                Return ResourceManager.GetString("StrPingTargetsAttempted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrPingTargetsFound() As String
            Get
                Return ResourceManager.GetString("StrPingTargetsFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrReportFiles() As String
            Get
                Return ResourceManager.GetString("StrReportFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrReportHeader() As String
            Get
                Return ResourceManager.GetString("StrReportHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSaveFilesToPc() As String
            Get
                Return ResourceManager.GetString("StrSaveFilesToPc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSecurityDetails() As String
            Get
                Return ResourceManager.GetString("StrSecurityDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSelectAll() As String
            Get
                Return ResourceManager.GetString("StrSelectAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSelectDataFile() As String
            Get
                Return ResourceManager.GetString("StrSelectDataFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSelectDirectoryToSaveFile() As String
            Get
                Return ResourceManager.GetString("StrSelectDirectoryToSaveFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSelectLogo() As String
            Get
                Return ResourceManager.GetString("StrSelectLogo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSelectLogoFile() As String
            Get
                Return ResourceManager.GetString("StrSelectLogoFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrStatus() As String
            Get
                Return ResourceManager.GetString("StrStatus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrSubnet() As String
            Get
                Return ResourceManager.GetString("StrSubnet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrUpdateFirmware() As String
            Get
                Return ResourceManager.GetString("StrUpdateFirmware", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrWaitingForConnection() As String
            Get
                Return ResourceManager.GetString("StrWaitingForConnection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrWaitingForPP() As String
            Get
                Return ResourceManager.GetString("StrWaitingForPP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrWiremap() As String
            Get
                Return ResourceManager.GetString("StrWiremap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrWirePair() As String
            Get
                Return ResourceManager.GetString("StrWirePair", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrYes() As String
            Get
                Return ResourceManager.GetString("StrYes", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
