' Stand-in for the GPS data logger at the far end of the serial port, a device these machines
' lack; compiled only off Windows. Its memory starts with the sentences of the NMEA file that
' GPS_LOGGER names, and it answers the commands Form1 sends, one string a line (the SerialPort
' stand-in adds CR LF).
Public Class GpsLogger
    Private Shared ReadOnly loggers As New Dictionary(Of String, GpsLogger)
    Private fields As String() = "0000/0060/0000/0000/0000/0000/0000/0000/0000/---9/---A/---B/---C/---D/---E/---F".Split("/"c)
    Private name As String = "default"
    Private ReadOnly sentences As New List(Of String)

    ''' <summary>One logger for each memory file while the program runs.</summary>
    Public Shared Function ForFile(path As String) As GpsLogger
        SyncLock loggers
            If Not loggers.ContainsKey(path) Then
                Dim logger As New GpsLogger
                logger.sentences.AddRange(IO.File.ReadAllLines(path).Where(Function(s) s.Trim() <> ""))
                loggers(path) = logger
            End If
            Return loggers(path)
        End SyncLock
    End Function

    Public Function Answer(command As String) As String()
        If command.StartsWith("@PCgs") Then Return {"OK"}
        If command.StartsWith("@PCdv") Then Return {"VER:1.00 stand-in"}
        ' The settings block: '*', the first thirteen fields, ',', the name, ';'.
        If command.StartsWith("@PCsr") Then Return {"*" & String.Join("/", fields.Take(13)) & "," & name & ";"}
        If command.StartsWith("@PCsw/") Then
            Dim comma As Integer = command.IndexOf(",")
            fields = command.Substring(6, comma - 6).Split("/"c)
            name = command.Substring(comma + 1, command.LastIndexOf(";") - comma - 1)
            Return {"OK"}
        End If
        If command.StartsWith("@PCrr") Then Return {"OK"}.Concat(sentences).Concat({"OK"}).ToArray()
        If command.StartsWith("@PCe") Then
            sentences.Clear()
            Return {"OK"}
        End If
        Return {}
    End Function
End Class
