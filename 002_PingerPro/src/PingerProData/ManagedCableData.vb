' Builds a managed copy of an unsafe cable-test record. Nested structures are wrapped in their
' managed types, fixed arrays are converted through Conversion helpers, and the first eight result
' bytes are decoded into four numbers.
Namespace PingerProData
Public Class ManagedCableData

    Public hdr As m_test_header_s
    Public w11_result As String
    Public w12_result As String
    Public cl_results_byte() As Byte
    Public cl_results() As Double
    Public cl_nvp As Integer
    Public cl_feet As Boolean
    Public cl_wide As Boolean
    Public sfp_data As m_sfp_result_s
    Public profile As m_profile_s
    Public notes_size As Integer

    Public Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.CableDataUnsafe)
        ' This allocates five elements (indices 0 to 4); only 0 to 3 are filled below, so index 4
        ' stays 0.
        ReDim cl_results(4)

        hdr = New m_test_header_s(s.hdr)
        w11_result = Conversion.ConvertUnsafeArrtoString(s.w11_result)
        w12_result = Conversion.ConvertUnsafeArrtoString(s.w12_result)
        cl_results_byte = Conversion.ConvertUnsafeArrtoByteArr(s.cl_results)
        cl_nvp = s.cl_nvp
        cl_feet = s.cl_feet
        cl_wide = s.cl_wide
        sfp_data = New m_sfp_result_s(s.sfp_data)
        profile = New m_profile_s(s.profile)
        notes_size = s.notes_size

        ' Each pair is read high byte first and divided by 328.1; bytes 1 and 44 give 1*256+44 =
        ' 300, and 300/328.1 ≈ 0.914. cl_results_byte must hold at least eight bytes.
        cl_results(0) = (cl_results_byte(0) * 256 + cl_results_byte(1)) / 328.1
        cl_results(1) = (cl_results_byte(2) * 256 + cl_results_byte(3)) / 328.1
        cl_results(2) = (cl_results_byte(4) * 256 + cl_results_byte(5)) / 328.1
        cl_results(3) = (cl_results_byte(6) * 256 + cl_results_byte(7)) / 328.1

    End Sub
End Class
End Namespace
