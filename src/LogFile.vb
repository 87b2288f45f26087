' Appends one fixed line of text to ET1_Log.txt in the directory holding the running assembly. The
' file is created if it does not exist.
Imports System.IO
Imports System.IO.FileStream
Imports System.IO.IsolatedStorage
Imports System.IO.StreamWriter
Imports System.Object

Imports System.Reflection

Public Class LogFile
    Public Sub WriteLogFile()

        Dim mPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim mLogFileName As String = "ET1_Log.txt"

        ' Both branches open the writer with append set to True, which creates a missing file.
        ' Only the text written differs between them.
        If File.Exists(mPath & "\" & "ET1_Log.txt") = True Then
            Dim objLogFile_exists As New StreamWriter(mPath & "\" & mLogFileName, True)
            objLogFile_exists.WriteLine("This is a line writen to the log file if file exists")
            objLogFile_exists.Close()

        Else
            Dim objLogFile_notExists As New StreamWriter(mPath & "\" & mLogFileName, True)
            objLogFile_notExists.WriteLine("This is a line writen to the log file if there is no file")
            objLogFile_notExists.Close()
        End If
    End Sub

End Class
