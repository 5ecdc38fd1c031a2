' Managed copy of an unsafe ping-test record. It has one constructor for each unsafe layout,
' PingDataUnsafe_0 and PingDataUnsafe_3. Each wraps the header, link, IPv4 address, MAC address,
' security and profile structures in their managed types and copies the two masks directly. Only
' the _3 layout also supplies a PoE result. The host and reply counts, the switch-info fields and
' PingResults are not assigned by either constructor.
Namespace PingerProData
Public Class ManagedPingData

    ''' <summary>
    ''' Members take implicit values in declaration order starting at 0, so eOff = 0, eAuto = 3,
    ''' eIPv4 = 11, eEnglish = 15 and eMax = 32.
    ''' </summary>
    Enum setup_t
        eOff
        eOn
        eFixed
        eAuto
        e10H
        e10F
        e100H
        e100F
        e1000F
        eNIC
        eLAN
        eIPv4
        eIPv6
        eBoth
        eDHCP
        eEnglish
        eFrench
        eItalian
        eChinese
        eGerman
        eSpanish
        eUser
        eFactory
        eHi
        eMid
        eLow
        eEdit
        eShow
        eSlow
        eMedium
        eFast
        eVeryFast
        eMax
    End Enum

    Public hdr As m_test_header_s
    Public at_mask As Integer
    Public result_mask As Integer
    Public link As m_link_s
    Public ipv4addr As m_ll_ip_addr_s
    Public macaddr As m_mac_addr_s
    Public security As m_security_result_s
    Public profile As m_profile_s
    ''' <summary>
    ''' Neither constructor sets these counts, so a new instance holds 0 in each.
    ''' </summary>
    Public num_ping_hosts As Integer
    Public num_ping_replies As Integer
    Public num_ipv6_ping_hosts As Integer
    Public num_ipv6_ping_replies As Integer
    Public switchinfo_results As m_switchinfo_results_s
    Public switchinfo_results_string As String
    ''' <summary>
    ''' This is Nothing after construction; a list must be assigned before items are added.
    ''' </summary>
    Public PingResults As List(Of m_ping_result_s)
    Public poe_results As m_poe_result_s

    ''' <summary>
    ''' The _0 layout carries no PoE data, so poe_results is left unassigned.
    ''' </summary>
    Public Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.PingDataUnsafe_0)

        hdr = New m_test_header_s(s.hdr)
        at_mask = s.at_mask
        result_mask = s.result_mask
        link = New m_link_s(s.link)
        ipv4addr = New m_ll_ip_addr_s(s.ipv4addr)
        macaddr = New m_mac_addr_s(s.macaddr)
        security = New m_security_result_s(s.security)
        profile = New m_profile_s(s.profile)
    End Sub

    ''' <summary>
    ''' Same copy as the _0 constructor, plus the PoE result that only this layout carries.
    ''' </summary>
    Public Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.PingDataUnsafe_3)

        hdr = New m_test_header_s(s.hdr)
        at_mask = s.at_mask
        result_mask = s.result_mask
        link = New m_link_s(s.link)
        ipv4addr = New m_ll_ip_addr_s(s.ipv4addr)
        macaddr = New m_mac_addr_s(s.macaddr)
        security = New m_security_result_s(s.security)
        profile = New m_profile_s(s.profile)
        poe_results = New m_poe_result_s(s.poe_result)

    End Sub
End Class
End Namespace
