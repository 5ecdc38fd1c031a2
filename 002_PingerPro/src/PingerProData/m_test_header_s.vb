Namespace PingerProData
Public Class m_test_header_s

    Public type As String
    Public version As Integer
    Public time As UInt32
    ''' <summary>
    ''' Holds the same moment as time as a DateTime, computed in the constructor by passing time to
    ''' PingerProLib.EpochToDateTime.
    ''' </summary>
    Public time_m As DateTime
    Public profile_name As String
    Public label As String

    ''' <summary>
    ''' Copies the unsafe header into managed fields, turning its array fields into strings, so
    ''' later code can read the header without touching the unsafe struct.
    ''' </summary>
    Public Sub New(ByRef s As PingerProUnsafeData.DataStructsUnsafe.test_header_s)
        type = Conversion.ConvertUnsafeArrtoString(s.type)
        version = s.version
        time = s.time
        ' CInt throws OverflowException when time exceeds Int32.MaxValue.
        time_m = PingerProLib.EpochToDateTime(CInt(time))
        profile_name = Conversion.ConvertUnsafeArrtoString(s.profile_name)
        label = Conversion.ConvertUnsafeArrtoString(s.label)

    End Sub

End Class
End Namespace
