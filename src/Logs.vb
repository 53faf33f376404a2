Imports System.IO

''' <summary>
''' Log lines go to the current log file in the plug-in's folder under the user's local application
''' data, and to the progress window while it is open.
''' </summary>
Module Logs

    Public LOG_FOLDER As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "aitextra")
    Public strLogFileName As String
    ''' <summary>
    ''' Lines with a higher level than this are left out. The DebugLevel setting replaces it.
    ''' </summary>
    Public DEBUG_LEVEL As Integer = 1

    Sub WriteLogDebug(ByVal Level As Integer, ByVal Message As String)

        If Level > DEBUG_LEVEL Then Exit Sub

        Dim LogLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message
        Directory.CreateDirectory(LOG_FOLDER)
        File.AppendAllText(Path.Combine(LOG_FOLDER, strLogFileName), LogLine & vbCrLf)

        If Not General.ProgressForm Is Nothing AndAlso Not General.ProgressForm.IsDisposed Then
            General.ProgressForm.lstLog.Items.Add(LogLine)
        End If

    End Sub

    Sub WriteLogDebugWithException(ByVal Level As Integer, ByVal Message As String, ByVal ex As Exception)
        WriteLogDebug(Level, Message & vbCrLf & ex.ToString)
    End Sub

    Sub WriteLog(ByVal Message As String)
        WriteLogDebug(0, Message)
    End Sub

End Module
