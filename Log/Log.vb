Imports System.IO
Imports System.Reflection

Public Class Log
    Private Shared _Path As String = String.Empty
    Private Shared _FileName As String = String.Empty
    Public Shared Property Path() As String
        Get
            Return _Path
        End Get
        Set(ByVal value As String)
            _Path = value
        End Set
    End Property

    Public Shared Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property

    ''' <summary>
    ''' Path and FileName are Shared, so any constructor changes them for every caller.
    ''' </summary>
    Public Sub New()
        Path = Assembly.GetExecutingAssembly().Location
        If Path.Contains("\") Then Path = Path.Substring(0, Path.LastIndexOf("\"))
        FileName = System.DateTime.Now.ToString("dd-MMM-yyyy") & ".log"
    End Sub

    Public Sub New(ByVal logFilePath As String, ByVal logFileName As String)
        Path = logFilePath
        FileName = logFileName
    End Sub

    ''' <summary>
    ''' Writes a message to the current log file, prefixed with the date, time and event type
    ''' </summary>
    ''' <param name="completeMsg">The message to write</param>
    ''' <param name="eventType">Specifies the event type of the log entry to write</param>
    Public Shared Sub WriteLog(ByVal completeMsg As String, Optional ByVal eventType As EventLogEntryType = EventLogEntryType.Information)
        ' Every failure, including I/O errors, is swallowed here, so a failed write loses the
        ' entry without notice.
        Try
            Dim monitorSync As String = ""
            ' String literals are interned, so every call to either WriteLog overload locks the
            ' same object.
            SyncLock monitorSync
                Dim appDetails As String = String.Empty
                appDetails = System.DateTime.Now.ToString("dd-MMM-yyyy HH:mm:ss")
                appDetails += " | " & GetEventType(eventType)
                CreateLogFile()
                completeMsg = appDetails & " ==> " & completeMsg & vbCrLf
                File.AppendAllText(Path & "\" & FileName, completeMsg)
            End SyncLock
        Catch ex As Exception
            'do nothing in this case
        End Try
    End Sub

    Public Shared Sub WriteLog(ByVal msg As String, ByVal functionName As String, ByVal formName As String, ByVal appName As String, Optional ByVal eventType As EventLogEntryType = EventLogEntryType.Information)
        Try
            Dim monitorSync As String = ""
            SyncLock monitorSync
                Dim appDetails As String = String.Empty
                appDetails = System.DateTime.Now.ToString("dd-MMM-yyyy HH:mm:ss")
                appDetails += " | " & GetEventType(eventType)
                ' An entry reads "timestamp | type | app | form | function ==> msg".
                appDetails += " | " & appName
                appDetails += " | " & formName
                appDetails += " | " & functionName

                CreateLogFile()
                msg = appDetails & " ==> " & msg & vbCrLf
                File.AppendAllText(Path & "\" & FileName, msg)
            End SyncLock
        Catch ex As Exception
            'do nothing in this case
        End Try
    End Sub

    ''' <summary>
    ''' This function will return CHAR strings for the EventTypes Indicating the type of event this log represents
    ''' </summary>
    ''' <param name="eventType">Specifies the event type of the log entry to write</param>
    Public Shared Function GetEventType(ByVal eventType As EventLogEntryType) As Char
        Try
            Select Case eventType
                Case EventLogEntryType.Error
                    Return "E"c
                Case EventLogEntryType.FailureAudit
                    Return "F"c
                Case EventLogEntryType.Information
                    Return "I"c
                Case EventLogEntryType.SuccessAudit
                    Return "S"c
                Case EventLogEntryType.Warning
                    Return "W"c
                ' Unknown values are logged as Information.
                Case Else
                    Return "I"c
            End Select
        Catch ex As Exception
            Return "E"c 'error
        End Try
    End Function

    ''' <summary>
    ''' Checks if the Log file exists and if not, creates it
    ''' </summary>
    Private Shared Sub CreateLogFile()
        Try
            ' When no folder is set, the entry assembly's folder is used. The file name is
            ' stripped only if the path contains ".exe" or ".dll".
            If String.IsNullOrEmpty(Path) Then
                Path = Assembly.GetEntryAssembly().Location
                If (Path.ToLower().Contains(".exe") Or Path.ToLower().Contains(".dll")) Then Path = Path.Substring(0, Path.LastIndexOf("\"))
            End If
            ' The check is case-insensitive and matches "\log" anywhere in the path. Otherwise
            ' "\Log" is appended and kept in the shared Path, so later writes do not append it
            ' again.
            If Not Path.ToLower.Contains("\log") Then
                Path &= "\Log"
            End If
            If Not Directory.Exists(Path) Then
                Directory.CreateDirectory(Path)
            End If
            Dim currentDate As DateTime = System.DateTime.Now
            ' An empty or date-based FileName, such as the default constructor sets, is renamed
            ' to today's date on every write, so those entries roll to a new file each day. Any
            ' other name set through the constructor or property is kept.
            If String.IsNullOrEmpty(FileName) OrElse FileName Like "##-*-####.log" Then FileName = currentDate.ToString("dd-MMM-yyyy") & ".log"
            If Not File.Exists(Path & "\" & FileName) Then
                ' This creates an empty file, and Using releases the handle before AppendAllText
                ' reopens it.
                Using sw As New FileStream(Path & "\" & FileName, FileMode.Create)
                End Using
            End If
        Catch ex As Exception
            'do nothing in this case
        End Try
    End Sub

End Class
