' Appends one timestamped line to a program log file whose name is rebuilt on every call from the
' rotation setting in Configuration.NewSystemLogTime. WriteLogEntry picks the base name, joins it
' to the log path and extension, opens the file for append or creates it, writes one line and
' closes the file again. DoesFileExist is its existence check. The chosen name and full path are
' written back into Configuration, so other code reading those fields sees the name last set here.
Option Compare Text
Option Explicit On 
Public Class EventLogHandler
    Sub WriteLogEntry(ByRef Etext As String)
        Dim Writeable As Boolean = True
        Dim FileFormat As Short
        ' The file number is taken up front, so the closing step at the end has a number even on
        ' paths where no file was opened.
        Dim FileNum As Integer = FreeFile()

        Try
            ' When logging is off the method leaves here, before any file is touched.
            If Not Configuration.ProgramLogging Then Exit Sub

            'FileFormat is the file type of the output:
            '       0: GaldaVik PC file format

            Select Case Configuration.NewSystemLogTime
                'Standardize file name
                Case 0 '  0: One large system log file
                    Configuration.log_file_name = "RT-SYSLOG"
                Case 1 '  1: New file every day
                    Configuration.log_file_name = "RT-" + DateString
                Case 2 '  2: New file every week
                    ' The week number is the day count from Sub1.Date2Julian divided by 7 and
                    ' truncated, so a count of 700 gives "100". Trim drops the leading space Str
                    ' puts before positive numbers. A NewSystemLogTime outside 0 to 4 leaves
                    ' log_file_name as it was.
                    Configuration.log_file_name = "RT-" + Trim(Str(Int(Sub1.Date2Julian(Today) / 7))) + _
                        "-" + Trim(CType(Year(Today), String))
                Case 3 '  3: New file every month
                    Configuration.log_file_name = "RT-" + Trim(CType(Month(Today), String)) + _
                        "-" + Trim(CType(Year(Today), String))
                Case 4 '  4: New file every year
                    Configuration.log_file_name = "RT-" + CType(Year(Today), String)
            End Select
        Catch ex As Exception
            ' A failure here does not stop the method: the file is still opened and closed below,
            ' but no line is written.
            Writeable = False
        End Try

        Try
            'Fix up filename
            If Right(Configuration.log_file_path, 1) = "\" Then
                Configuration.FullLogFileName = Configuration.log_file_path + Configuration.log_file_name + log_file_extention
            Else
                Configuration.FullLogFileName = Configuration.log_file_path + "\" + Configuration.log_file_name + log_file_extention
            End If

            ' An existing file is appended to. Otherwise the directory is created first and a new
            ' file is started with OpenMode.Output. LocalWriteError records whether the open
            ' succeeded.
            If DoesFileExist(Configuration.FullLogFileName) Then
                Try
                    FileOpen(FileNum, Configuration.FullLogFileName, OpenMode.Append)
                    Configuration.LocalWriteError = False
                Catch ex As Exception
                    Configuration.LocalWriteError = True
                    Writeable = False
                End Try
            Else
                Try
                    If Not DoesFileExist(Configuration.log_file_path) Then IO.Directory.CreateDirectory(Configuration.log_file_path)
                    FileOpen(FileNum, Configuration.FullLogFileName, OpenMode.Output)
                    Configuration.LocalWriteError = False
                Catch ex As Exception
                    Configuration.LocalWriteError = True
                    Writeable = False
                End Try
            End If
        Catch ex As Exception
            Writeable = False
        End Try
        Try
            ' The line is DateString, TimeString and Etext joined by commas.
            If Writeable Then PrintLine(FileNum, DateString + "," + TimeString + "," + Etext)
        Catch ex As Exception
        End Try
        Try
            FileClose(FileNum)
        Catch ex As Exception
            'these is no error handler here because we have already been dealing with an error...
        End Try
    End Sub

    Private Function DoesFileExist(ByRef fn As String) As Boolean
        Dim Dname As String
        ' Returns True when Dir finds a match for fn. A Nothing argument falls through and returns
        ' the Boolean default, False.
        If Not (fn Is Nothing) Then
            Dname = Dir(fn)
            If Dname = "" Then
                Return (False)
            Else
                Return (True)
            End If
        End If
    End Function
End Class
