/*
 * Describes nested binary record layouts as unmanaged structs, where field order, fixed-size
 * buffers and StructLayout packing decide the memory offset of each value. Larger records are
 * built by nesting. PingDataUnsafe_0 and CableDataUnsafe embed profile_s, which embeds
 * ll_ip_addr_s, which embeds ip_addr_s, so resizing an inner struct shifts every later offset in
 * each record that contains it. Records are read by constructors that take a byte array: each
 * first calls RequireLength to reject a short buffer, then pins the array and copies the struct
 * out through a typed pointer. All of them read from offset 0 except ip_addr_s, which reads the
 * index-th record at a 166-byte stride.
 */
using System;
using System.Runtime.InteropServices;

namespace PingerProUnsafeData
{
    public static class DataStructsUnsafe
    {
        #region Data Structures
        /// <summary>
        /// Values are stored as plain integers inside the records (link_s.speed and
        /// link_s.polarity), and the enum's underlying type is int, so each such field takes 4
        /// bytes.
        /// </summary>
        public enum setup_t
        {
            /// <summary>
            /// Only eOff is given a value; each later member is one more than the one before, so
            /// eOn is 1, eFixed 2, eAuto 3 and e10H 4. Inserting or reordering a member renumbers
            /// everything after it and changes how stored integers map back to names.
            /// </summary>
            eOff = 0,
            eOn,
            eFixed,
            eAuto,
            e10H,
            e10F,
            e100H,
            e100F,
            e1000F,
            eNIC,
            eLAN,
            eIPv4,
            eIPv6,
            eBoth,
            eDHCP,
            eEnglish,
            eFrench,
            eItalian,
            eChinese,
            eGerman,
            eSpanish,
            eUser,
            eFactory,
            eHi,
            eMid,
            eLow,
            eEdit,
            eShow,
            eSlow,
            eMedium,
            eFast,
            eVeryFast,
            eHexAll,
            eHexIP,
            eHexMAC,
            eHexInt,
            eHexFloat,
            eLicense,
            eFull,
            ePassword,
            eOpen,
            eShort,
            eNormal,
            eMax
        }

        #region Internal Structs
        /// <summary>
        /// The two ints come first at offsets 0 and 4, followed by two 32-byte raw buffers. The
        /// layout has no padding because every member after the ints is byte-aligned.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct security_s
        {
            public int enable;
            public int md5;
            public fixed byte username[32];
            public fixed byte password[32];
        }

        /// <summary>
        /// A fixed char element is 2 bytes regardless of CharSet, so vendor takes 32 bytes and rate
        /// takes 34. The single bool and the two trailing shorts sit between and after these
        /// buffers in declaration order.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct sfp_s
        {
            private fixed char vendor[16];
            private fixed char partnum[16];
            private bool hasdiag;
            private fixed char oui[9];
            private fixed char type[16];
            private fixed char rate[17];
            private fixed char range[6];
            private fixed char connector[11];
            private fixed char tx_wavelength[7];
            private fixed char rx_wavelength[7];
            private short tx_power;
            private short rx_power;
        }

        /// <summary>
        /// Under default packing, version is aligned to a 4-byte boundary after the 5-byte type
        /// buffer, so it starts at offset 8 rather than 5.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct test_header_s
        {
            public fixed byte type[5];
            public int version;
            public uint time;
            public fixed byte profile_name[32];
            public fixed byte label[80];
        }

        /// <summary>
        /// The link flag is one byte, and the two setup_t fields after it are 4-byte ints, so their
        /// placement depends on the default alignment of this struct.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct link_s
        {
            public bool link;
            public setup_t speed;
            public setup_t polarity;
            public fixed byte partner[30];
        }

        /// <summary>
        /// Has the same fields as link_s in the same order, plus a trailing int timeout. It is used
        /// by profile_s_3 and PingDataUnsafe_3 in place of link_s, which moves every later field of
        /// those records.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct link_s_3
        {
            public bool link;
            public setup_t speed;
            public setup_t polarity;
            public fixed byte partner[30];
            public int timeout;
        }

        /// <summary>
        /// Pack = 2 caps member alignment at 2 bytes. Since ip_addr_s contains only one-byte
        /// members, the five address records follow the two flag bytes back to back.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct ll_ip_addr_s
        {
            public byte enable;                    // 1 byte
            public byte dhcp;                      // 1 byte
            public ip_addr_s addr;                   // 1 + 1 + 1 + 80 + 80 + Padding = 172 bytes
            public ip_addr_s subnet;                 // 172 bytes
            public ip_addr_s gateway;               // 172 bytes
            public ip_addr_s dns;                    // 172 bytes
            public ip_addr_s dhcpserver;             // 172 bytes
        } // Strurct Size = 984

        /// <summary>
        /// All members are bytes, so Pack = 2 only matters when the struct is embedded. Two flags
        /// plus the 20-byte buffer give 22 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct mac_addr_s
        {
            public byte enable;                       // 1 bytes
            public byte defined;                      // 1 bytes
            public fixed byte addr[20];               // 20 bytes (pad to 20 for safety)
        } // Struct Size = 22

        /// <summary>
        /// Every member is one byte wide (three bools and two byte buffers), so there is no
        /// alignment padding between them. The 166-byte stride used by the constructor is separate
        /// from sizeof(ip_addr_s).
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct ip_addr_s
        {
            public bool enable;                        // 1 byte
            public bool ipv6;                          // 1 byte
            public bool url;                           // 1 byte
            public fixed byte addr[80];                   // 80 bytes
            public fixed byte name[80];                   // 80 bytes
            /// <summary>
            /// Reads the index-th record from a buffer of back-to-back ip_addr_s records using a
            /// fixed stride of 166 bytes, as pinglist (11 x 166) and pingrange (2 x 166) hold
            /// them. For example, index 2 starts at byte 332.
            /// </summary>
            public unsafe ip_addr_s(byte[] data, int index)
            {
                // The offset is computed as a long so a large index cannot wrap around before the
                // check. For a 1826-byte pinglist, index 10 gives offset 1660 with 166 bytes left
                // and passes. Index 11 gives offset 1826 with nothing left, and a negative index
                // gives a negative offset; both throw.
                RequireLength(data, (long)index * 166, sizeof(ip_addr_s));
                // Pinning keeps the garbage collector from moving the array while the raw pointer
                // is in use. Because the check above has passed, index * 166 is within the array
                // length and cannot overflow int.
                fixed (byte* p = &data[index * 166])
                {
                    ip_addr_s* obj = (ip_addr_s*)p;
                    // Dereferencing copies the whole struct by value, so the new value does not
                    // alias the array once the fixed block ends.
                    this = *obj;
                }
            }
        }

        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct switchinfo_s
        {
            public int enable;
            public int timeout;
        }

        public enum test_t
        {
            eNoTest = 0,
            eAutoTest,
            ePingTest,
            eCableTest
        }

        /// <summary>
        /// Three one-byte flags come first. With Pack = 2, the following ints start at an even
        /// offset rather than a 4-byte boundary.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct ping_test_s
        {
            public byte single;                     // 1 byte
            public byte continuous;                 // 1 byte
            public byte jumbo;                      // 1 byte
            /// <summary>
            /// The three flag bytes end at offset 3, and Pack = 2 rounds this up to 4, so count
            /// occupies bytes 4 to 7. The five ints end at 24, the three trailing bytes end at 27,
            /// and the size rounds up to 28.
            /// </summary>
            public int count;                       // 4 bytes
            public int payload;                     // 4 bytes
            public int timeout_sec;                 // 4 bytes
            public int interval_ms;                 // 4 bytes
            public int listcount;                   // 4 bytes
            public byte detailview;                 // 1 byte
            public byte replyview;                  // 1 byte
            public byte noreplyview;                // 1 byte
            // Padding - 1 byte
            public unsafe ping_test_s(byte[] data) // Size = 28 + Padding = 28
            {
                // The length check runs before &data[0]. An empty array is therefore rejected with
                // ArgumentException instead of an index exception.
                RequireLength(data, 0, sizeof(ping_test_s));
                fixed (byte* p = &data[0])
                {
                    ping_test_s* obj = (ping_test_s*)p;
                    this = *obj;
                }
            }
        }

        /// <summary>
        /// This record nests most of the other setting structs. Its byte offsets follow from each
        /// member's size under Pack = 2, so a change to link_s, ll_ip_addr_s, ping_test_s or the
        /// others moves pinglist, pingrange and everything after them.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct profile_s
        {
            public fixed byte name[32];                            // 32 bytes
            public int index;                              // 4 bytes
            public int at_mask;                            // 4 bytes
            public link_s link;                          // 34 bytes
            public ll_ip_addr_s ipv4addr;                    // 984 bytes
            public ll_ip_addr_s ipv6addr;                    // 984 bytes
            public mac_addr_s macaddr;                    // 22 bytes
            public switchinfo_s switchinfo;                 // 8 bytes
            public ping_test_s ping_settings;               // 28 bytes
            /// <summary>
            /// This holds raw bytes rather than typed records. Individual entries are read with the
            /// ip_addr_s(byte[], int) constructor, which uses a 166-byte stride; 1826 is 11 × 166.
            /// </summary>
            public fixed byte pinglist[1826];                      // 1826 bytes
            public fixed byte pingrange[332];                      // 332 bytes
            public traceroute_s traceroute;                 // 16 bytes
            public vlan_s vlan;                         // 12 bytes
            public security_s security;                     // 72 bytes
            public int fiber;                              // 4 bytes
        } // Struct Size = 4340

        /// <summary>
        /// Matches profile_s except for link_s_3 in place of link_s and two extra fields at the
        /// end. As a result, every offset from ipv4addr onward differs from profile_s, and the two
        /// structs cannot be read from the same bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct profile_s_3
        {
            public fixed byte name[32];                            // 32 bytes
            public int index;                              // 4 bytes
            public int at_mask;                           // 4 bytes
            public link_s_3 link;                         // 38 bytes
            public ll_ip_addr_s ipv4addr;                    // 984 bytes
            public ll_ip_addr_s ipv6addr;                    // 984 bytes
            public mac_addr_s macaddr;                    // 22 bytes
            public switchinfo_s switchinfo;                 // 8 bytes
            public ping_test_s ping_settings;               // 28 bytes
            public fixed byte pinglist[1826];                      // 1826 bytes
            public fixed byte pingrange[332];                      // 332 bytes
            public traceroute_s traceroute;                 // 16 bytes
            public vlan_s vlan;                         // 12 bytes
            public security_s security;                     // 72 bytes
            public int fiber;                              // 4 bytes
            public bool poe_enable;                         // 1 bytes
            /// <summary>
            /// poe_enable is one byte, so under Pack = 2 a padding byte comes before this int to
            /// keep it on an even offset.
            /// </summary>
            public int dhcp_timeout;                        // 4 bytes
        } // Struct Size = 4684

        /// <summary>
        /// Three ints with no padding between them, 12 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct vlan_s
        {
            public int enable;                  // 4 bytes
            public int assign;                  // 4 bytes
            public int timeout;                 // 4 bytes
        }

        /// <summary>
        /// This result record is read whole from the start of a buffer by its constructor. A buffer
        /// longer than the struct is accepted, and the extra bytes are ignored.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct ping_result_s
        {
            public int setting_index;           // 4 bytes
            /// <summary>
            /// Because ip_addr_s has only byte-wide members, the embedded address starts right
            /// after setting_index, at offset 4.
            /// </summary>
            public ip_addr_s ipaddr;              // 264 bytes (include padding which gets zeroed later)
            public int attempts;                // 4 bytes
            public fixed byte resolve[80];           // 80 bytes
            public fixed byte macaddr[18];           // 18 bytes
            public fixed byte oui[9];                // 9 bytes
            public int rcvd;                    // 4 bytes
            public int lost;                    // 4 bytes
            public int bad;                     // 4 bytes
            public int time_us;                 // 4 bytes
            public int min_us;                  // 4 bytes
            public int max_us;                  // 4 bytes
            public int avg_us;                  // 4 bytes
                                                    // Padding - 2 bytes
            public unsafe ping_result_s(byte[] data)   // Struct Size = 436 bytes
            {
                // An empty or short array fails here with ArgumentException before any pointer is
                // formed.
                RequireLength(data, 0, sizeof(ping_result_s));
                fixed (byte* p = &data[0])
                {
                    ping_result_s* obj = (ping_result_s*)p;
                    this = *obj;
                }
            }
        }

        /// <summary>
        /// Four ints under default layout, 16 bytes, with no padding.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct traceroute_s
        {
            public int enable;
            public int maxhops;
            public int queries;
            public int timeout;
        }

        /// <summary>
        /// The embedded address comes first, so resolve starts after the full size of ip_addr_s.
        /// hopnum and mS then follow on a 4-byte boundary.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct traceroute_result_s
        {
            private ip_addr_s ipaddr; // not used
            public fixed byte resolve[80];             // 80 bytes
            public int hopnum;
            public int mS;
        }

        /// <summary>
        /// One int followed by eight ushorts. Under Pack = 2 the ushorts follow each other with no
        /// gaps, giving 4 + 8 × 2 = 20 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct sfp_result_s
        {
            public int count;                 // 4 bytes
            public ushort rxpower;            // 2 bytes
            public ushort rxmin;              // 2 bytes
            public ushort rxmax;              // 2 bytes
            public ushort rxavg;              // 2 bytes
            public ushort txpower;            // 2 bytes
            public ushort txmin;              // 2 bytes
            public ushort txmax;              // 2 bytes
            public ushort txavg;              // 2 bytes
        } // Struct Size = 20 Padding = 22

        /// <summary>
        /// Pack = 1 removes all alignment padding, so this struct is just its three bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Unicode)]
        unsafe public struct security_result_s
        {
            public fixed byte dummy[3];
        }

        /// <summary>
        /// The byte buffers all have even lengths, so under Pack = 2 each int and uint after them
        /// already sits on an even offset and no padding is inserted between fields.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct switchinfo_result_s
        {
            public int protocol_type;                    // 4 bytes
            public fixed byte chassis_id[40];           // 40 bytes
            public fixed byte port_id[40];              // 40 bytes
            public int vlan_id;                         // 4 bytes
            public int ttl;                             // 4 bytes
            public fixed byte port_desc[40];            // 40 bytes
            public fixed byte system_name[40];          // 40 bytes
            public fixed byte system_desc[40];          // 40 bytes
            public uint system_capabilities;            // 4 bytes
            public fixed byte system_cap_string[30];    // 30 bytes
            public fixed byte management_address[30];   // 30 bytes
            public fixed byte manuf_id[20];             // 20 bytes
            public fixed byte voip_vlan[20];            // 20 bytes
            public unsafe switchinfo_result_s(byte[] data)   // Struct Size = 320 + Padding = 320
            {
                RequireLength(data, 0, sizeof(switchinfo_result_s));
                fixed (byte* p = &data[0])
                {
                    switchinfo_result_s* obj = (switchinfo_result_s*)p;
                    this = *obj;
                }
            }
        }

        /// <summary>
        /// Pack = 4 lets the int align to 4 bytes, while the bools and byte buffers around it stay
        /// byte-aligned.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 4, CharSet = CharSet.Unicode)]
        unsafe public struct poe_result_s
        {
            public bool poe_detected;
            /// <summary>
            /// The one-byte bool before this field leaves offset 1, which Pack = 4 rounds up to 4,
            /// so three padding bytes come first.
            /// </summary>
            public int poe_type;
            public fixed byte voltage[7];
            public bool polarity;
            public fixed byte pairs[7];
            public unsafe poe_result_s(byte[] data) // Size = 16 bytes
            {
                RequireLength(data, 0, sizeof(poe_result_s));
                fixed (byte* p = &data[0])
                {
                    poe_result_s* obj = (poe_result_s*)p;
                    this = *obj;
                }
            }
        }

        /// <summary>
        /// Uses default packing, so the ints after the byte buffers are aligned to 4 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct portinfo_result_s
        {
            public mac_addr_s macaddr;                          // 22 bytes
            public fixed byte device_name[40];         // 40 bytes
            public fixed byte device_id[40];           // 40 bytes
            public fixed byte port_id[40];             // 40 bytes
            public fixed byte capabilities[40];        // 40 bytes
            public fixed byte version[40];             // 40 bytes
            public int vlan;                          // 4 bytes
            /// <summary>
            /// A fixed int buffer holds 4-byte elements, so 40 entries take 160 bytes.
            /// </summary>
            public fixed int vlan_type[40];            // 160 bytes
            public fixed int platform[40];             // 160 bytes
        } // Struct Size = 626 with Paddiing

        /// <summary>
        /// A single int, 4 bytes. Pack = 2 has no effect on a struct with one field.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Unicode)]
        unsafe public struct portinfo_s
        {
            public int enable; // 4 bytes
        }
        #endregion
        #endregion

        #region Constants

        /// <summary>
        /// Equals the 11 records of 166 bytes that fill profile_s.pinglist.
        /// </summary>
        public const int NUM_NORMAL_PINGS = 11;

        #endregion

        #region Unsafe Constructor Helpers

        /// <summary>
        /// Shared by all the byte-array constructors so a short buffer is rejected before any
        /// unsafe read. A null array fails earlier, with NullReferenceException on data.Length.
        /// </summary>
        private static void RequireLength(byte[] data, long offset, int size)
        {
            // The subtraction is done in long, so it cannot overflow. For example, a 100-byte
            // array with offset 0 and size 128 gives 100 < 128 and throws.
            if (offset < 0 || data.Length - offset < size)
                throw new ArgumentException("Buffer is too small for the record.", "data");
        }

        /// <summary>
        /// The whole record is read at once from offset 0. Its member order (header, masks, link,
        /// address, MAC, security, profile and the rest) fixes where each nested record begins in
        /// the buffer.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct PingDataUnsafe_0
        {
            public test_header_s hdr;                    // 122 bytes
            public int at_mask;                          // 4 bytes
            public int result_mask;                      // 4 bytes
            public link_s link;                          // 34 bytes
            public ll_ip_addr_s ipv4addr;                    // 984 bytes
            public mac_addr_s macaddr;                    // 22 bytes
            public security_result_s security;         // 4 bytes
            public profile_s profile;                    // 4340 bytes
            public sfp_s sfp_data;                       // 306 bytes
            public int num_ping_hosts;                   // 4 bytes
            public int num_ping_replies;                 // 4 bytes
                                                                // Padding - 2 bytes
            public unsafe PingDataUnsafe_0(byte[] data)
            {
                // sizeof covers every nested struct including their padding, so the buffer must
                // hold the entire record, not only the fields the caller needs.
                RequireLength(data, 0, sizeof(PingDataUnsafe_0));
                fixed (byte* p = &data[0])
                {
                    PingDataUnsafe_0* obj = (PingDataUnsafe_0*)p;
                    // Copies the full record, including the embedded profile_s and its pinglist
                    // bytes, into this value in one assignment.
                    this = *obj;
                }
            }
        }

        /// <summary>
        /// Differs from PingDataUnsafe_0 by using link_s_3 and profile_s_3 and by adding poe_result
        /// before the two counts. Bytes laid out for one of these records therefore read as shifted
        /// values through the other.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct PingDataUnsafe_3
        {
            public test_header_s hdr;                    // 122 bytes
            public int at_mask;                          // 4 bytes
            public int result_mask;                      // 4 bytes
            public link_s_3 link;                        // 34 bytes
            public ll_ip_addr_s ipv4addr;                    // 984 bytes
            public mac_addr_s macaddr;                    // 22 bytes
            public security_result_s security;            // 4 bytes
            public profile_s_3 profile;                    // 4374 bytes
            public sfp_s sfp_data;                       // 306 bytes
            /// <summary>
            /// Because poe_result_s is declared with Pack = 4, it may start on a 4-byte boundary
            /// within this struct, which can put padding after sfp_data.
            /// </summary>
            public poe_result_s poe_result;                 // 16 bytes            
            public int num_ping_hosts;                   // 4 bytes
            public int num_ping_replies;                 // 4 bytes
                                                                // Padding - 4 bytes
            public unsafe PingDataUnsafe_3(byte[] data)
            {
                RequireLength(data, 0, sizeof(PingDataUnsafe_3));
                fixed (byte* p = &data[0])
                {
                    PingDataUnsafe_3* obj = (PingDataUnsafe_3*)p;
                    this = *obj;
                }
            }
        }

        /// <summary>
        /// Combines the common header with cable-specific fields and a full profile_s, and is read
        /// in one copy from offset 0 like the other records.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        unsafe public struct CableDataUnsafe
        {
            public test_header_s hdr;                    //122 bytes
            /// <summary>
            /// Each fixed char element is 2 bytes, so these 20-element buffers each take 40 bytes
            /// regardless of CharSet.
            /// </summary>
            public fixed char w11_result[20];      // 40 bytes   // Padding = 0                            
            public fixed char w12_result[20];      // 40 bytes   // Padding = 0
            public fixed byte cl_results[8];       // 8 bytes
            public int cl_nvp;                        // 4 bytes
            public bool cl_feet;                       // 1 byte
            public bool cl_wide;                       // 1 byte
            public sfp_result_s sfp_data;                // 20 bytes
            /// <summary>
            /// Uses profile_s rather than profile_s_3, so its bytes must follow the profile_s
            /// layout, whose link is the shorter link_s.
            /// </summary>
            public profile_s profile;                    // 4340 bytes
            public int notes_size;                     // 4 bytes
                                                             // 2 bytes Padding
            public unsafe CableDataUnsafe(byte[] data)
            {
                // As with the other constructors, an array shorter than the whole record throws
                // ArgumentException before the array is pinned.
                RequireLength(data, 0, sizeof(CableDataUnsafe));
                fixed (byte* p = &data[0])
                {
                    CableDataUnsafe* obj = (CableDataUnsafe*)p;
                    this = *obj;
                }
            }
        }

        #endregion
    }
}
