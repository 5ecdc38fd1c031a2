' Converts the raw interop structures from PingerProUnsafeData.DataStructsUnsafe into managed
' classes whose fixed character arrays become ordinary Strings. Each class copies everything it
' needs inside its constructor. Scalar fields are assigned directly, and character arrays go
' through Conversion.ConvertUnsafeArrtoString. m_profile_s is the root of the profile tree: it
' builds the link, address, MAC, switch, ping, traceroute, VLAN and security objects from the
' matching nested structures. Where two structure layouts exist (such as link_s and link_s_3, or
' profile_s and profile_s_3), each gets its own constructor overload. Display strings such as
' dhcpString, poe_type and protocol_type are computed once during construction, so nothing here
' recalculates them if a field changes later.
Imports PingerProUnsafeData.DataStructsUnsafe
Imports PingerProUnsafeData

Namespace PingerProData

#Region "Profile"

    'PP2 specific fields for config (Saturn 3.0)
    Public Class m_link_s
        Public link As Boolean
        Public speed As ManagedPingData.setup_t
        Public polarity As ManagedPingData.setup_t
        Public Partner As String
        Public Timeout As Integer

        ''' <summary>
        ''' Both overloads copy link, speed, polarity and Partner the same way. They differ only in
        ''' the structure type they accept and in whether a timeout value is read from it.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.link_s)
            Me.link = s.link
            Me.speed = s.speed
            Me.polarity = s.polarity
            ' The partner array is read as ASCII up to its first zero byte. Conversion allocates
            ' its buffer one byte larger than the structure, and that spare byte is zero, so a
            ' completely full array still ends at that spare byte.
            Me.Partner = Conversion.ConvertUnsafeArrtoString(s.partner)
            Me.Timeout = 0 'not available in old definition
        End Sub

        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.link_s_3)
            Me.link = s.link
            Me.speed = s.speed
            Me.polarity = s.polarity
            Me.Partner = Conversion.ConvertUnsafeArrtoString(s.partner)
            Me.Timeout = s.timeout
        End Sub

        ''' <summary>
        ''' Maps the setup_t value to a short label used for display. For example, e100H gives
        ''' "100H". Any setup_t value not listed in the Select returns an empty string rather than
        ''' raising an error.
        ''' </summary>
        Public ReadOnly Property SpeedString As String
            Get
                Select Case Me.speed
                    Case ManagedPingData.setup_t.e1000F
                        Return "1000F"
                    Case ManagedPingData.setup_t.e100F
                        Return "100F"
                    Case ManagedPingData.setup_t.e100H
                        Return "100H"
                    Case ManagedPingData.setup_t.e10F
                        Return "10F"
                    Case ManagedPingData.setup_t.e10H
                        Return "10H"
                    Case Else
                        Return ""
                End Select
            End Get
        End Property

    End Class

    'PP2 specific fields for config (Saturn 3.0)
    Public Class m_ll_ip_addr_s
        Public enable As Boolean
        Public dhcp As Boolean
        Public addr As m_ip_addr_s
        Public subnet As m_ip_addr_s
        Public gateway As m_ip_addr_s
        Public dns As m_ip_addr_s
        Public dhcpserver As m_ip_addr_s
        Public dhcpString As String

        ''' <summary>
        ''' Each of the five address structures is wrapped in its own m_ip_addr_s, so all nested
        ''' addr and name strings are converted at this point.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.ll_ip_addr_s)
            Me.enable = (s.enable)
            Me.dhcp = (s.dhcp)
            Me.addr = New m_ip_addr_s(s.addr)
            Me.subnet = New m_ip_addr_s(s.subnet)
            Me.gateway = New m_ip_addr_s(s.gateway)
            Me.dns = New m_ip_addr_s(s.dns)
            Me.dhcpserver = New m_ip_addr_s(s.dhcpserver)
            ' dhcpString is a fixed label set only here. If dhcp is changed afterwards, dhcpString
            ' will not update to match.
            If Me.dhcp = True Then Me.dhcpString = "DHCP" Else Me.dhcpString = "Fixed"
        End Sub
    End Class

    'PP2 specific fields for config (Saturn 3.0)
    Public Class m_ip_addr_s
        'ip_addr_t  = Ip field with Addition of Name field
        Public enable As Boolean
        Public ipv6 As Boolean
        Public url As Boolean
        Public addr As String 'c_char * 64
        Public name As String 'c_char * 16  'needed for name lookup

        ''' <summary>
        ''' The three flags are copied as they are. addr and name are converted to ASCII up to the
        ''' first zero byte, so a buffer whose first byte is zero becomes "".
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.ip_addr_s)
            Me.enable = s.enable
            Me.ipv6 = s.ipv6
            Me.url = s.url
            Me.addr = Conversion.ConvertUnsafeArrtoString(s.addr)
            Me.name = Conversion.ConvertUnsafeArrtoString(s.name)

        End Sub

    End Class

    Public Class m_mac_addr_s
        Public enable As Boolean
        Public defined As Boolean
        Public addr As String 'mac_addr_s

        Sub New(ByVal s As PingerProUnsafeData.DataStructsUnsafe.mac_addr_s)
            Me.enable = s.enable
            Me.defined = s.defined
            ' The MAC address is converted the same way as the other character arrays, without any
            ' reformatting.
            Me.addr = Conversion.ConvertUnsafeArrtoString(s.addr)
        End Sub

    End Class

    Public Class m_security_result_s
        Public identity_request As Boolean
        Public identity_response As Boolean
        Public eap_challenge As Boolean
        Public eap_response As Boolean
        Public eap_success As Boolean

        ''' <summary>
        ''' The contents of s are not read. Only eap_success is set to True, and the other four
        ''' flags keep the Boolean default of False.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.security_result_s)
            'nothing currently in messages
            Me.eap_success = True
        End Sub

        ''' <summary>
        ''' Sets all five flags to False explicitly, giving a result object in which no security
        ''' step has been recorded.
        ''' </summary>
        Sub New()
            Me.identity_request = False
            Me.identity_response = False
            Me.eap_challenge = False
            Me.eap_response = False
            Me.eap_success = False
        End Sub

    End Class

    Public Class m_profile_s
        Public name As String 'UInt16, 40 
        Public index As Integer 'short int

        Public link                     As m_link_s
        Public ipv4addr                 As m_ll_ip_addr_s
        Public ipv6addr                 As m_ll_ip_addr_s
        Public macaddr                  As m_mac_addr_s
        Public switchinfo               As m_switchinfo_s
        Public ping_settings            As m_ping_test_s
        ''' <summary>
        ''' In VB an array bound is the highest index, so pinglist(10) has 11 slots (0 to 10) and
        ''' pingrange(2) has three slots (0 to 2).
        ''' </summary>
        Public pinglist(10)             As m_ip_addr_s '11 direct ping addresses
        Public pingrange(2)             As m_ip_addr_s '2 ping range addresses, from, optionally to
        Public traceroute               As m_traceroute_s
        Public vlan                     As m_vlan_s
        Public security                 As m_security_s
        Public fiber As Integer 'safe to assume this is mode, but size of short
        Public poe_enable As Boolean
        Public dhcp_timeout As Integer


        ''' <summary>
        ''' Builds the profile top-down: first name and index, then one managed object for each
        ''' nested structure. Every child converts its own strings, so after this constructor runs
        ''' the profile holds no references to s.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.profile_s)
            Me.name = Conversion.ConvertUnsafeArrtoString(s.name)
            Me.index = s.index
            '<PP2>

            Me.link = New m_link_s(s.link)
            Me.ipv4addr = New m_ll_ip_addr_s(s.ipv4addr)
            Me.ipv6addr = New m_ll_ip_addr_s(s.ipv6addr)
            Me.macaddr = New m_mac_addr_s(s.macaddr)
            Me.switchinfo = New m_switchinfo_s(s.switchinfo)
            Me.ping_settings = New m_ping_test_s(s.ping_settings)
            ' On every pass, the whole pinglist buffer is copied into a byte array. That array is
            ' handed with the current index to the ip_addr_s constructor, and the resulting
            ' structure is then wrapped as managed element 0 to 10.
            For index As Integer = 0 To 10
                Dim t As New PingerProUnsafeData.DataStructsUnsafe.ip_addr_s(Conversion.ConvertUnsafeArrtoByteArr(s.pinglist), index)
                Me.pinglist(index) = New m_ip_addr_s(t)
            Next

            ' Fills only pingrange(0) and pingrange(1). The third slot of the declared array stays
            ' Nothing, so code that reads pingrange must check for that.
            For index As Integer = 0 To 1
                Dim t As New PingerProUnsafeData.DataStructsUnsafe.ip_addr_s(Conversion.ConvertUnsafeArrtoByteArr(s.pingrange), index)

                Me.pingrange(index) = New m_ip_addr_s(t)
            Next
            Me.traceroute = New m_traceroute_s(s.traceroute)
            Me.vlan = New m_vlan_s(s.vlan)
            Me.security = New m_security_s(s.security)
            Me.fiber = s.fiber
            ' This overload does not read PoE or DHCP-timeout values from s. poe_enable therefore
            ' defaults to False, and dhcp_timeout is set to -1 so that callers can tell it was not
            ' supplied.
            Me.poe_enable = False
            Me.dhcp_timeout = -1
        End Sub

        ''' <summary>
        ''' Matches the profile_s constructor step for step. The only difference is that poe_enable
        ''' and dhcp_timeout are taken from profile_s_3 rather than filled with defaults.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.profile_s_3)
            Me.name = Conversion.ConvertUnsafeArrtoString(s.name)
            Me.index = s.index
            '<PP2>

            Me.link = New m_link_s(s.link)
            Me.ipv4addr = New m_ll_ip_addr_s(s.ipv4addr)
            Me.ipv6addr = New m_ll_ip_addr_s(s.ipv6addr)
            Me.macaddr = New m_mac_addr_s(s.macaddr)
            Me.switchinfo = New m_switchinfo_s(s.switchinfo)
            Me.ping_settings = New m_ping_test_s(s.ping_settings)
            For index As Integer = 0 To 10
                Dim t As New PingerProUnsafeData.DataStructsUnsafe.ip_addr_s(Conversion.ConvertUnsafeArrtoByteArr(s.pinglist), index)
                Me.pinglist(index) = New m_ip_addr_s(t)
            Next

            For index As Integer = 0 To 1
                Dim t As New PingerProUnsafeData.DataStructsUnsafe.ip_addr_s(Conversion.ConvertUnsafeArrtoByteArr(s.pingrange), index)

                Me.pingrange(index) = New m_ip_addr_s(t)
            Next
            Me.traceroute = New m_traceroute_s(s.traceroute)
            Me.vlan = New m_vlan_s(s.vlan)
            Me.security = New m_security_s(s.security)
            Me.fiber = s.fiber
            Me.poe_enable = s.poe_enable
            Me.dhcp_timeout = s.dhcp_timeout

        End Sub

    End Class

#End Region

#Region "Configruation"

    Public Class m_poe_result_s

        Public poe_detected As String
        Public poe_type As String
        Public voltage As String
        Public polarity As String
        Public pairs As String

        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.poe_result_s)
            ' The Boolean detection flag becomes the display text "Yes" or "No".
            If s.poe_detected = True Then Me.poe_detected = "Yes" Else Me.poe_detected = "No"

            ' Only the values 0 to 3 are mapped. Any other poe_type value leaves Me.poe_type as
            ' Nothing, not an empty string.
            Select Case s.poe_type
                Case 0
                    Me.poe_type = "Endspan"
                Case 1
                    Me.poe_type = "Midspan"
                Case 2
                    Me.poe_type = "Allspan"
                Case 3
                    Me.poe_type = "Non-Standard"
            End Select

            Me.voltage = Conversion.ConvertUnsafeArrtoString(s.voltage)

            ' A Select on a Boolean covers both cases, so polarity is always "Negative" or
            ' "Positive".
            Select Case s.polarity
                Case False
                    Me.polarity = "Negative"
                Case True
                    Me.polarity = "Positive"
            End Select


            ' voltage and pairs are kept as the text the structure supplies. Nothing here parses
            ' them into numbers.
            Me.pairs = Conversion.ConvertUnsafeArrtoString(s.pairs)

        End Sub
    End Class

    Public Class m_portinfo_s

        'Put on Shelf/Modified for PP2
        'New definition
        Public enable As Integer
        ''' <summary>
        ''' enable is kept as an Integer copied straight from the structure, not converted to a
        ''' Boolean.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.portinfo_s)
            Me.enable = s.enable
        End Sub

    End Class

    Public Class m_ping_test_s
        Public b_single As Boolean
        Public continuous As Boolean
        Public jumbo As Boolean
        'Ping Setup_t
        Public count As Integer
        Public payload As Integer
        Public timeout_sec As Integer
        Public interval_ms As Integer
        Public listcount As Integer
        Public detailview As Boolean
        Public replyview As Boolean
        Public noreplyview As Boolean

        ''' <summary>
        ''' Copies count, payload, timing, listcount and the three view flags. b_single, continuous
        ''' and jumbo are not assigned here, so they keep their default value of False.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.ping_test_s)
            Me.count = s.count

            Me.payload = s.payload
            Me.timeout_sec = s.timeout_sec
            Me.interval_ms = s.interval_ms
            Me.listcount = s.listcount
            Me.detailview = s.detailview
            Me.replyview = s.replyview
            Me.noreplyview = s.noreplyview
        End Sub

    End Class


    Public Class m_traceroute_s
        Public enable As Integer
        Public maxhops As Integer
        Public queries As Integer
        Public timeout As Integer

        ''' <summary>
        ''' All four traceroute values are copied unchanged, with no range checks.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.traceroute_s)
            Me.enable = s.enable
            Me.maxhops = s.maxhops
            Me.queries = s.queries
            Me.timeout = s.timeout

        End Sub

    End Class

    Public Class m_vlan_s
        Public enable As Integer
        Public assign As Integer
        Public timeout As Integer

        ''' <summary>
        ''' enable, assign and timeout are copied unchanged. The integer codes are not mapped to
        ''' text here.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.vlan_s)
            Me.enable = s.enable
            Me.assign = s.assign
            Me.timeout = s.timeout

        End Sub

    End Class

    Public Class m_security_s
        Public enable As Integer
        Public md5 As Integer
        Public username As String 'UInt16 's.username
        Public password As String 'UInt16 's.password

        ''' <summary>
        ''' username and password use the same ASCII conversion up to the first zero byte as the
        ''' other character arrays, and are stored as plain Strings.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.security_s)
            Me.enable = s.enable
            Me.md5 = s.md5
            Me.username = Conversion.ConvertUnsafeArrtoString(s.username)
            Me.password = Conversion.ConvertUnsafeArrtoString(s.password)
        End Sub

        ''' <summary>
        ''' Leaves enable and md5 at zero and both strings as Nothing.
        ''' </summary>
        Sub New()
            'declare empty security object during pp1 code
        End Sub

    End Class

    'new PP2 specific items
    Public Class m_switchinfo_s
        Public enable As Integer 'boolean
        Public timeout As Integer

        ''' <summary>
        ''' enable stays an Integer, as its field comment notes; callers compare it numerically.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.switchinfo_s)
            Me.enable = s.enable
            Me.timeout = s.timeout
        End Sub

    End Class

#End Region

    Public Class m_ping_result_s
        Public setting_index As Integer
        Public ipaddr                   As m_ip_addr_s
        Public attempts As Integer
        Public resolve As String
        Public macaddr As String
        Public oui As String
        Public rcvd As Integer
        Public lost As Integer
        Public bad As Integer
        Public time_us As Integer
        Public min_us As Integer
        Public max_us As Integer
        Public avg_us As Integer

        ''' <summary>
        ''' ipaddr is built through m_ip_addr_s so that its strings are converted. resolve, macaddr
        ''' and oui are converted directly. The counters and microsecond timings are copied without
        ''' scaling.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.ping_result_s)
            Me.setting_index = s.setting_index
            Me.ipaddr = New m_ip_addr_s(s.ipaddr)
            Me.attempts = s.attempts
            Me.resolve = Conversion.ConvertUnsafeArrtoString(s.resolve)
            Me.macaddr = Conversion.ConvertUnsafeArrtoString(s.macaddr)
            Me.oui = Conversion.ConvertUnsafeArrtoString(s.oui)
            Me.rcvd = s.rcvd
            Me.lost = s.lost
            Me.bad = s.bad
            Me.time_us = s.time_us
            Me.min_us = s.min_us
            Me.max_us = s.max_us
            Me.avg_us = s.avg_us
        End Sub

#Region "Derived Values"
        ''' <summary>
        ''' Dividing the Integer microseconds by the Double 1000.0 gives a Double, so fractions are
        ''' kept. For example, 1500 us becomes 1.5 ms. The same applies to max_ms and avg_ms.
        ''' </summary>
        Public ReadOnly Property min_ms As Double
            Get
                Return Me.min_us / 1000.0
            End Get
        End Property

        Public ReadOnly Property max_ms As Double
            Get
                Return Me.max_us / 1000.0
            End Get
        End Property

        Public ReadOnly Property avg_ms As Double
            Get
                Return Me.avg_us / 1000.0
            End Get
        End Property
#End Region
    End Class

    'PP2 SFP Result (Saturn 3.0, Neptune)

    Public Class m_sfp_result_s

        Public count As Integer
        Public rxpower As Integer
        Public rxmin As Integer
        Public rxmax As Integer
        Public rxavg As Integer
        Public txpower As Integer
        Public txmin As Integer
        Public txmax As Integer
        Public txavg As Integer

        ''' <summary>
        ''' All nine SFP values are copied exactly as the structure holds them. No unit conversion
        ''' or averaging is done in this class.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.sfp_result_s)
            Me.count = s.count
            Me.rxpower = s.rxpower
            Me.rxmin = s.rxmin
            Me.rxmax = s.rxmax
            Me.rxavg = s.rxavg
            Me.txpower = s.txpower
            Me.txmin = s.txmin
            Me.txmax = s.txmax
            Me.txavg = s.txavg


        End Sub


    End Class

    Public Class m_switchinfo_results_s

        Public protocol_type As String
        Public chassis_id As String
        Public port_id As String
        Public vlan_id As String
        Public ttl As Integer
        Public port_desc As String
        Public system_name As String
        Public system_desc As String
        Public system_capabilities As UInt32
        Public system_cap_string As String
        Public management_address As String
        Public manuf_id As String
        Public voip_vlan As String

        ''' <summary>
        ''' protocol_type codes 0, 1 and 2 map to "None", "LLDP" and "CDP". Any other code leaves
        ''' the field as Nothing.
        ''' </summary>
        Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.switchinfo_result_s)
            Select Case s.protocol_type
                Case 0
                    Me.protocol_type = "None"
                Case 1
                    Me.protocol_type = "LLDP"
                Case 2
                    Me.protocol_type = "CDP"
            End Select
            ' Each string is trimmed of leading and trailing spaces after the ASCII conversion, so
            ' padded fields compare and display cleanly.
            Me.chassis_id = Trim(Conversion.ConvertUnsafeArrtoString(s.chassis_id))
            Me.port_id = Trim(Conversion.ConvertUnsafeArrtoString(s.port_id))
            ' -1 is treated as "no VLAN" and shown as an empty string. Any other value is shown as
            ' its decimal text, so for example 100 becomes "100".
            Select Case s.vlan_id
                Case -1
                    Me.vlan_id = ""
                Case Else
                    Me.vlan_id = s.vlan_id.ToString
            End Select
            Me.ttl = s.ttl
            Me.port_desc = Trim(Conversion.ConvertUnsafeArrtoString(s.port_desc))
            Me.system_name = Trim(Conversion.ConvertUnsafeArrtoString(s.system_name))
            Me.system_desc = Trim(Conversion.ConvertUnsafeArrtoString(s.system_desc))
            ' system_capabilities is kept as the raw UInt32. system_cap_string below is taken
            ' separately from the structure, not derived from these bits.
            Me.system_capabilities = s.system_capabilities
            Me.system_cap_string = Trim(Conversion.ConvertUnsafeArrtoString(s.system_cap_string))
            Me.management_address = Trim(Conversion.ConvertUnsafeArrtoString(s.management_address))
            Me.manuf_id = Trim(Conversion.ConvertUnsafeArrtoString(s.manuf_id))
            Me.voip_vlan = Trim(Conversion.ConvertUnsafeArrtoString(s.voip_vlan))

        End Sub

        ''' <summary>
        ''' Gives a result with protocol_type "None", ttl 0, system_capabilities 0 and every other
        ''' string left as Nothing.
        ''' </summary>
        Sub New()
            Me.protocol_type = "None"
        End Sub

    End Class

End Namespace
