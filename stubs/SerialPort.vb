' Stand-in for System.IO.Ports.SerialPort, whose Mono build raises no DataReceived on Linux and
' cannot open a pseudo-terminal. It is the serial line of this machine: COM1 with the stand-in
' balance (Balance.vb) on it, COM2 with nothing attached. Each reply line, ended by CR LF, arrives
' as its own chunk on a worker thread, after the time its characters take at the baud rate
' (10 bits a character). A framing other than the balance's loses what it sends: another baud
' rate or data length drops it, another parity raises ErrorReceived with RXParity instead.
Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits Global.System.ComponentModel.Component

        ' The ports of the stand-in line, each with the device on it (Nothing: nothing attached).
        Private Shared ReadOnly Lines As New Dictionary(Of String, Global.WindowsApplication1.Balance) From {
            {"COM1", New Global.WindowsApplication1.Balance()},
            {"COM2", Nothing}}

        Public Event DataReceived As SerialDataReceivedEventHandler
        Public Event ErrorReceived As SerialErrorReceivedEventHandler

        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property DataBits As Integer = 8
        Public Property Parity As Parity = Parity.None
        Public Property StopBits As StopBits = StopBits.One
        Public Property ReadTimeout As Integer
        Public Property WriteTimeout As Integer

        Private device As Global.WindowsApplication1.Balance
        ' The replies of the current open; a new open gets a new queue, so a worker left from an
        ' earlier open delivers nothing.
        Private replies As Global.System.Collections.Concurrent.BlockingCollection(Of String)
        Private ReadOnly received As New Global.System.Text.StringBuilder()
        Private sent As String = ""

        Public Sub New(ByVal container As Global.System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public Shared Function GetPortNames() As String()
            Return Lines.Keys.ToArray()
        End Function

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return replies IsNot Nothing
            End Get
        End Property

        Public Sub Open()
            If Not Lines.ContainsKey(PortName) Then
                Throw New Global.System.IO.IOException("The port '" & PortName & "' does not exist.")
            End If
            device = Lines(PortName)
            Dim queue As New Global.System.Collections.Concurrent.BlockingCollection(Of String)
            replies = queue
            Dim worker As New Global.System.Threading.Thread(Sub() Transmit(queue))
            worker.IsBackground = True
            worker.Start()
        End Sub

        Public Sub Close()
            replies = Nothing
            sent = ""
            DiscardInBuffer()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub DiscardInBuffer()
            SyncLock received
                received.Clear()
            End SyncLock
        End Sub

        ' Commands end with CR LF. Each whole command goes to the device, which queues its replies.
        Public Sub Write(ByVal text As String)
            sent &= text
            Dim ended As Integer = sent.IndexOf(vbCrLf)
            Do While ended >= 0
                Dim command As String = sent.Substring(0, ended)
                sent = sent.Substring(ended + 2)
                If device IsNot Nothing Then
                    For Each line As String In device.Answer(command)
                        replies.Add(line)
                    Next
                End If
                ended = sent.IndexOf(vbCrLf)
            Loop
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock received
                    Return received.Length
                End SyncLock
            End Get
        End Property

        Public Function ReadExisting() As String
            SyncLock received
                Dim text As String = received.ToString()
                received.Clear()
                Return text
            End SyncLock
        End Function

        ' The worker of one open: sends each queued reply, and the device's weight lines while it
        ' streams, until the port is closed or opened again.
        Private Sub Transmit(ByVal queue As Global.System.Collections.Concurrent.BlockingCollection(Of String))
            Dim nextWeight As Date = Date.Now
            Do While replies Is queue
                Dim line As String = Nothing
                If Not queue.TryTake(line, 20) Then
                    If device Is Nothing OrElse Not device.Streaming OrElse Date.Now < nextWeight Then Continue Do
                    line = device.WeightLine()
                    nextWeight = Date.Now.AddMilliseconds(100 + Rnd() * 100)
                End If
                line &= vbCrLf
                Global.System.Threading.Thread.Sleep(line.Length * 10 * 1000 \ BaudRate)
                If replies Is queue Then Arrive(line)
            Loop
        End Sub

        Private Sub Arrive(ByVal chunk As String)
            If BaudRate <> device.BaudRate OrElse DataBits <> device.DataBits Then Return
            If Parity <> device.Parity Then
                RaiseEvent ErrorReceived(Me, EventArgs(Of SerialErrorReceivedEventArgs)(SerialError.RXParity))
                Return
            End If
            SyncLock received
                received.Append(chunk)
            End SyncLock
            RaiseEvent DataReceived(Me, EventArgs(Of SerialDataReceivedEventArgs)(SerialData.Chars))
        End Sub

        ' System.dll's event argument classes have internal constructors only.
        Private Shared Function EventArgs(Of T)(ByVal eventType As Object) As T
            Return CType(Global.System.Activator.CreateInstance(GetType(T), Global.System.Reflection.BindingFlags.Instance Or Global.System.Reflection.BindingFlags.NonPublic, Nothing, New Object() {eventType}, Nothing), T)
        End Function

    End Class

End Namespace
