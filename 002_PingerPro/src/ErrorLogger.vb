' Appends a five-line record (type, message, stack trace, local time, separator) to errlog.txt in
' an Errors folder under the user's roaming application data directory, creating the folder first
' when it is absent. The nested ErrorType class holds the category strings that callers pass as
' the type argument.
Imports System.IO

<CLSCompliant(True)> _
Public Class ErrorLogger

    Public Class ErrorType
        Public Shared FileIO As String = "FileIO"
        Public Shared Informational As String = "Informational"
    End Class

    Public Sub WriteToErrorLog(ByVal msg As String, ByVal stkTrace As String, ByVal type As String)
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Errors\"

        Dim fs As FileStream
        Dim s As StreamWriter
        Dim fd As FileStream
        Dim d As StreamWriter

        If Not System.IO.Directory.Exists(path) Then
            System.IO.Directory.CreateDirectory(path)
        End If

        ' Opening with OpenOrCreate and closing at once creates an empty log when none exists and
        ' leaves an existing one unchanged.
        fs = New FileStream(path + "\errlog.txt", FileMode.OpenOrCreate, FileAccess.ReadWrite)
        s = New StreamWriter(fs)
        s.Close()
        fs.Close()

        'open it for append
        fd = New FileStream(path + "\errlog.txt", FileMode.Append, FileAccess.Write)
        d = New StreamWriter(fd)
        'write
        d.Write("Title: " + type + vbCrLf)
        d.Write("Message: " + msg + vbCrLf)
        d.Write("StackTrace: " + stkTrace + vbCrLf)
        d.Write("Date/Time: " + DateTime.Now.ToString + vbCrLf)
        d.Write("================================================" + vbCrLf)
        ' Closing the writer flushes its buffered text to the file.
        d.Close()
        fd.Close()
    End Sub

End Class
