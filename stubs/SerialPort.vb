' Stand-in for System.IO.Ports.SerialPort, compiled only off Windows: Mono's own raises no
' DataReceived event, throws on DiscardNull and cannot open a pseudo-terminal, and these machines
' have no logger. It has only the members Form1 uses and talks to the GpsLogger stand-in in the
' same process.
Namespace Global.System.IO.Ports
    Public Class SerialPort
        Public Event DataReceived As SerialDataReceivedEventHandler
        ' Nothing in process has line errors, so nothing raises this; Form1 handles it.
        Public Event ErrorReceived As SerialErrorReceivedEventHandler
        Public Property Handshake As Handshake
        Public Property WriteTimeout As Integer
        Public Property DiscardNull As Boolean

        Private ReadOnly portName As String
        Private ReadOnly baudRate As Integer
        Private logger As DL_GEutil.GpsLogger
        Private ReadOnly received As New Text.StringBuilder
        Private ReadOnly outgoing As New Collections.Concurrent.BlockingCollection(Of String)
        ' The loggers that a port is open on: a second Open on one is refused, as a port in use is.
        Private Shared ReadOnly openOn As New HashSet(Of DL_GEutil.GpsLogger)

        Public Sub New(portName As String, baudRate As Integer, parity As Parity, dataBits As Integer, stopBits As StopBits)
            Me.portName = portName
            Me.baudRate = baudRate
        End Sub

        ''' <summary>COM1 while the environment variable GPS_LOGGER names the logger's memory file.</summary>
        Public Shared Function GetPortNames() As String()
            If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("GPS_LOGGER")) Then Return New String() {}
            Return New String() {"COM1"}
        End Function

        Public Sub Open()
            If Not GetPortNames().Contains(portName) Then Throw New IOException("The port '" & portName & "' does not exist.")
            Dim device As DL_GEutil.GpsLogger = DL_GEutil.GpsLogger.ForFile(Environment.GetEnvironmentVariable("GPS_LOGGER"))
            SyncLock openOn
                If Not openOn.Add(device) Then Throw New UnauthorizedAccessException("Access to the port '" & portName & "' is denied.")
            End SyncLock
            logger = device
            Dim line As New Threading.Thread(AddressOf Transmit) With {.IsBackground = True}
            line.Start()
        End Sub

        ''' <summary>Frees the logger for the next Open and ends the delivery thread.</summary>
        Public Sub Close()
            SyncLock openOn
                If logger IsNot Nothing Then openOn.Remove(logger)
            End SyncLock
            logger = Nothing
            outgoing.CompleteAdding()
        End Sub

        Public Sub WriteLine(text As String)
            For Each answer As String In logger.Answer(text)
                outgoing.Add(answer & vbCrLf)
            Next
        End Sub

        ''' <summary>
        ''' Delivers the answers line by line at the baud rate (10 bits a character). DataReceived is
        ''' raised on a thread-pool thread: Form1's handler blocks in ReadLine, so this thread must
        ''' not run it. Its event args go as Nothing: the framework's cannot be made outside it, and
        ''' Form1 does not read them.
        ''' </summary>
        Private Sub Transmit()
            For Each line As String In outgoing.GetConsumingEnumerable()
                Threading.Thread.Sleep(line.Length * 10 * 1000 \ baudRate)
                line = Text.Encoding.ASCII.GetString(Text.Encoding.ASCII.GetBytes(line))
                If DiscardNull Then line = line.Replace(ChrW(0), "")
                SyncLock received
                    received.Append(line)
                    Threading.Monitor.PulseAll(received)
                End SyncLock
                Threading.ThreadPool.QueueUserWorkItem(Sub(state) RaiseEvent DataReceived(Me, Nothing))
            Next
        End Sub

        ''' <summary>Waits for a whole line and returns it without the LF.</summary>
        Public Function ReadLine() As String
            SyncLock received
                While received.ToString().IndexOf(vbLf) < 0
                    Threading.Monitor.Wait(received)
                End While
                Dim lf As Integer = received.ToString().IndexOf(vbLf)
                Dim line As String = received.ToString(0, lf)
                received.Remove(0, lf + 1)
                Return line
            End SyncLock
        End Function

        Public Sub DiscardInBuffer()
            SyncLock received
                received.Clear()
            End SyncLock
        End Sub
    End Class
End Namespace
