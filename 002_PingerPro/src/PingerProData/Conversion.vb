Imports System.Runtime.InteropServices

Namespace PingerProData


    ''' <summary>
    ''' Copies fixed-size native buffers out of boxed value types. Each helper pins the object only
    ''' for the copy and frees the handle before the bytes are used.
    ''' </summary>
    Public Class Conversion

        Public Shared Function ConvertUnsafeArrtoString(ByVal UnsafeArray As Object) As String
            Dim hndl As GCHandle = New GCHandle
            Dim ptr As IntPtr 'Pointer to the UnsafeArray
            ' Upper bound SizeOf gives SizeOf + 1 bytes. The extra last byte stays zero, so
            ' IndexOf below always finds a terminator.
            Dim ByteArray(Marshal.SizeOf(UnsafeArray)) As Byte 'its one byte larger than UnsafeArray
            Dim Char0 As Byte = &H0 ';Chr(0)
            ' Pinning throws an ArgumentException if the object holds non-blittable data.
            hndl = GCHandle.Alloc(UnsafeArray, GCHandleType.Pinned)
            ptr = hndl.AddrOfPinnedObject 'Point ptr to struct

            Marshal.Copy(ptr, ByteArray, 0, Marshal.SizeOf(UnsafeArray))
            hndl.Free()
            ' Decodes up to the first zero byte. If the buffer has none, the extra byte ends the
            ' string at full length. Under ASCII, bytes above 127 decode as "?".
            ConvertUnsafeArrtoString = System.Text.Encoding.ASCII.GetString(ByteArray, 0, Array.IndexOf(ByteArray, Char0))

        End Function

        Public Shared Function ConvertUnsafeArrtoByteArr(ByVal UnsafeArray As Object) As Byte()
            Dim hndl As GCHandle = New GCHandle
            Dim ptr As IntPtr 'Pointer to the UnsafeArray
            ' The returned array is one byte longer than the native buffer, and its last byte is
            ' zero.
            Dim ByteArray(Marshal.SizeOf(UnsafeArray)) As Byte 'its one byte larger than UnsafeArray
            hndl = GCHandle.Alloc(UnsafeArray, GCHandleType.Pinned)
            ptr = hndl.AddrOfPinnedObject 'Point ptr to struct

            Marshal.Copy(ptr, ByteArray, 0, Marshal.SizeOf(UnsafeArray))
            hndl.Free()
            Return ByteArray
        End Function


        Public Shared Function ConvertUnsafeArrtoInt16Arr(ByVal UnsafeArray As Object) As Int16()
            Dim hndl As GCHandle = New GCHandle
            Dim ptr As IntPtr 'Pointer to the UnsafeArray
            Dim ByteArray(Marshal.SizeOf(UnsafeArray)) As Int16 'its one element larger than UnsafeArray
            hndl = GCHandle.Alloc(UnsafeArray, GCHandleType.Pinned)
            ptr = hndl.AddrOfPinnedObject 'Point ptr to struct

            Marshal.Copy(ptr, ByteArray, 0, Marshal.SizeOf(UnsafeArray) \ 2) 'the count is in 16-bit elements
            hndl.Free()
            Return ByteArray
        End Function

        ' this converts to iparray for pingrange and pinglist
        Public Shared Function ConvertUnsafeArrtoIPAddrS(ByVal UnsafeArray As Object, ByVal size As Integer) As PingerProData.m_ip_addr_s()
            Dim hndl As GCHandle = New GCHandle
            Dim ptr As IntPtr 'Pointer to the UnsafeArray
            Dim ByteArray(Marshal.SizeOf(UnsafeArray)) As Byte 'its one byte larger than UnsafeArray

            hndl = GCHandle.Alloc(UnsafeArray, GCHandleType.Pinned)
            ptr = hndl.AddrOfPinnedObject 'Point ptr to struct

            Marshal.Copy(ptr, ByteArray, 0, Marshal.SizeOf(UnsafeArray))
            hndl.Free()

        End Function


    End Class

End Namespace
