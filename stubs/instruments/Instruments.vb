' Stand-ins for the two devices that the program drives over TCP/IP: the analyzer and the external
' signal generator (SG). They are not the instruments: each prints every command it receives, and
' the analyzer answers the program's queries from a state that its options set:
'   mono Instruments.exe [--analyzer 127.0.0.1:5025] [--sg 127.0.0.2:5025] [--cf Hz]
'       [--span-start Hz] [--span-step Hz] [--span-points N]
'       [--inband-points N] [--inband-offset Hz] [--inband-step Hz] [--xmath PRPD,DIFF,MATH]

Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading

''' <summary>
''' One device on one address and port. It takes commands that end in CR LF (an empty line is
''' nothing) and writes a one-line answer, ending in CR LF, for each query it knows.
''' </summary>
Public Class Instrument
    Public ReadOnly Name As String
    Public ReadOnly Commands As New List(Of String)
    ''' <summary>A command on which the device resets the connection, so that the program's read fails.</summary>
    Public DropOn As String
    ''' <summary>How many connections are open.</summary>
    Public Sessions As Integer
    Private ReadOnly Greeting As String
    Private ReadOnly Listener As TcpListener

    Public Sub New(ByVal name As String, ByVal address As String, ByVal port As Integer, ByVal greeting As String)
        Me.Name = name
        Me.Greeting = greeting
        Listener = New TcpListener(IPAddress.Parse(address), port)
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim acceptor As New Thread(AddressOf Accept) With {.IsBackground = True}
        acceptor.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Sub Accept()
        Try
            Do
                Dim client As TcpClient = Listener.AcceptTcpClient()
                Dim talker As New Thread(Sub() Talk(client)) With {.IsBackground = True}
                talker.Start()
            Loop
        Catch ex As SocketException
            ' Stop ends the listener.
        End Try
    End Sub

    Private Sub Talk(ByVal client As TcpClient)
        Interlocked.Increment(Sessions)
        Using client
            Dim reader As New StreamReader(client.GetStream(), Encoding.ASCII)
            Dim writer As New StreamWriter(client.GetStream(), Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
            Try
                If Greeting IsNot Nothing Then writer.WriteLine(Greeting)
                Dim command As String = reader.ReadLine()
                Do While command IsNot Nothing
                    If command <> "" Then
                        Console.WriteLine(Name & ": " & command)
                        SyncLock Commands
                            Commands.Add(command)
                        End SyncLock
                        If command = DropOn Then
                            client.LingerState = New LingerOption(True, 0)
                            client.Client.Close()
                            Exit Do
                        End If
                        Dim reply As String = Answer(command)
                        If reply IsNot Nothing Then writer.WriteLine(reply)
                    End If
                    command = reader.ReadLine()
                Loop
            Catch ex As IOException
                ' The program closed the connection.
            End Try
        End Using
        Interlocked.Decrement(Sessions)
    End Sub

    ''' <summary>The answer to a query, or Nothing for a command.</summary>
    Protected Overridable Function Answer(ByVal command As String) As String
        Return Nothing
    End Function
End Class

''' <summary>
''' The analyzer: center frequency, the Specific Span points (start, step, count), the InBand
''' offsets (count, first, step) and which X-math functions are on.
''' </summary>
Public Class Analyzer
    Inherits Instrument

    Public CenterFrequency As Double = 1000000000.0
    Public SpanStart As Double = 999000000.0
    Public SpanStep As Double = 500000.0
    Public SpanPoints As Integer = 5
    Public InBandPoints As Integer = 4
    Public InBandOffset As Double = -1500000.0
    Public InBandStep As Double = 1000000.0
    Public Xmath() As Integer = {1, 0, 0}
    Private InBandIndex As Integer = 1

    Public Sub New(ByVal address As String, ByVal port As Integer)
        MyBase.New("Analyzer", address, port, "Analyzer stand-in")
    End Sub

    Protected Overrides Function Answer(ByVal command As String) As String
        Dim words() As String = command.Split(" "c)
        Select Case words(0).ToUpperInvariant()
            Case "CF?" : Return Number(CenterFrequency)
            Case "XPRPDON?" : Return Number(Xmath(0))
            Case "XDIFFON?" : Return Number(Xmath(1))
            Case "XMATHON?" : Return Number(Xmath(2))
            Case "VCFSEXTSTPSZ?" : Return Number(SpanPoints)
            Case "VCFA?" : Return Number(SpanStart)
            Case "VCFB?" : Return Number(SpanStart + (SpanPoints - 1) * SpanStep)
            Case "VCFSTEP?" : Return Number(SpanStep)
            Case "VCINBEXTSTPSZ?" : Return Number(InBandPoints)
            Case "VCINBEXTFO?" : Return Number(InBandOffset + (InBandIndex - 1) * InBandStep)
            Case "VCFSEXTIDX" : CenterFrequency = SpanStart + (CInt(words(1)) - 1) * SpanStep
            Case "VCINBEXTIDX" : InBandIndex = CInt(words(1))
        End Select
        Return Nothing
    End Function

    Private Shared Function Number(ByVal value As Double) As String
        Return value.ToString("R", CultureInfo.InvariantCulture)
    End Function
End Class

Module Program
    ''' <summary>Starts both stand-ins from the options and serves until the process is stopped.</summary>
    Sub Main(ByVal args() As String)
        Dim options As New Dictionary(Of String, String) From {{"--analyzer", "127.0.0.1:5025"}, {"--sg", "127.0.0.2:5025"}}
        For i As Integer = 0 To args.Length - 2 Step 2
            options(args(i)) = args(i + 1)
        Next
        Dim at() As String = options("--analyzer").Split(":"c)
        Dim analyzer As New Analyzer(at(0), CInt(at(1)))
        For Each pair In options
            Dim value As String = pair.Value
            Select Case pair.Key
                Case "--cf" : analyzer.CenterFrequency = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--span-start" : analyzer.SpanStart = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--span-step" : analyzer.SpanStep = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--span-points" : analyzer.SpanPoints = CInt(value)
                Case "--inband-points" : analyzer.InBandPoints = CInt(value)
                Case "--inband-offset" : analyzer.InBandOffset = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--inband-step" : analyzer.InBandStep = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--xmath" : analyzer.Xmath = Array.ConvertAll(value.Split(","c), AddressOf Integer.Parse)
            End Select
        Next
        Dim sg() As String = options("--sg").Split(":"c)
        Dim generator As New Instrument("SG", sg(0), CInt(sg(1)), Nothing)
        analyzer.Start()
        generator.Start()
        Console.WriteLine("Analyzer on " & options("--analyzer") & ", SG on " & options("--sg") & ".")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
