Imports Instruments

''' <summary>
''' Start and Abort, clicked on the real form, against the stand-in analyzer on 127.0.0.1 and the
''' stand-in generator on 127.0.0.2, at the ports that the ini file gives.
''' </summary>
<Collection("Form")>
Public Class RunTests
    Inherits FormTest

    ''' <summary>
    ''' Each port was free when probed. The constructor writes both ports into the ini file, so the
    ''' form connects to these listeners and not to the default 5025.
    ''' </summary>
    Private ReadOnly AnalyzerPort As Integer = FreePort()
    Private ReadOnly GeneratorPort As Integer = FreePort()
    Private ReadOnly Analyzer As New Analyzer("127.0.0.1", AnalyzerPort)
    Private ReadOnly Generator As New Instrument("SG", "127.0.0.2", GeneratorPort, Nothing)

    Public Sub New()
        Analyzer.Start()
        Generator.Start()
        ' The base constructor has already moved into the empty work directory, so this file is
        ' the one Load reads. Only the two ports are given; Load fills in the other keys.
        File.WriteAllText(IniFile, "[TCPIP]" & vbCrLf & "U38_PORT=" & AnalyzerPort & vbCrLf & "SG_PORT=" & GeneratorPort & vbCrLf)
    End Sub

    ''' <summary>
    ''' The listeners are stopped before the base class deletes the work directory, which ends their
    ''' accept threads.
    ''' </summary>
    Public Overrides Sub Dispose()
        Analyzer.Stop()
        Generator.Stop()
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub SpecificSpanStepsTheGeneratorThroughEachPoint()
        ' With the default start 999000000 and step 500000, three points make VCFB? answer
        ' 999000000 + 2 × 500000 = 1000000000. After VCFSEXTIDX 3, CF? also answers 1000000000,
        ' which is what the current-frequency label shows.
        Analyzer.SpanPoints = 3
        ' The three X-math queries answer 0, 1 and 0 in this order.
        Analyzer.Xmath = {0, 1, 0}
        Using form As frmU3800_Ext_SG_VCorrection = ShowAtInstruments()
            form.Btn_VCorrStart.PerformClick()
            Assert.Equal("3 / 3", form.Lbl_Count.Text)
            Assert.Equal("999000000", form.Lbl_SG_Start_Freq.Text.Trim())
            Assert.Equal("500000", form.Lbl_SG_Step_Freq.Text.Trim())
            Assert.Equal("1000000000", form.Lbl_SG_End_Freq.Text.Trim())
            Assert.Equal("1000000000", form.Lbl_SG_Current_Freq.Text.Trim())
        End Using
        ' The wait is for the second 1000000000 Hz command. The first one comes from the CF?
        ' answer at setup, before the output and level commands; the second comes at point 3
        ' (999000000 + 2 × 500000).
        Assert.Equal({"SOUR:FREQ 1000000000HZ", "OUTP ON", "SOUR:POW -20DBM", "SOUR:FREQ 999000000HZ",
                      "SOUR:FREQ 999000000HZ", "SOUR:FREQ 999500000HZ", "SOUR:FREQ 1000000000HZ"},
                     Received(Generator, "SOUR:FREQ 1000000000HZ", 2))
        ' Each index command changes the analyzer's center frequency, so the CF? after it reads
        ' that point's frequency.
        Assert.Equal({"REN", "RFE", "VCSIGSRC EXT", "CF?", "XPRPDON?", "XDIFFON?", "XMATHON?", "VCFSEXTINIT",
                      "VCFSEXTSTPSZ?", "VCFA?", "VCFB?", "VCFSTEP?",
                      "VCFSEXTIDX 1", "CF?", "VCFSEXTEXE", "VCFSEXTIDX 2", "CF?", "VCFSEXTEXE",
                      "VCFSEXTIDX 3", "CF?", "VCFSEXTEXE", "VCFSEXTFINISH"},
                     Received(Analyzer, "VCFSEXTFINISH"))
    End Sub

    <Fact>
    Public Sub InBandSetsTheGeneratorToCenterPlusEachOffset()
        ' The default offsets are -1500000 + (index − 1) × 1000000. Index 1 gives -1500000 and
        ' index 2 gives -500000, so with CF 1000000000 the generator goes to 998500000 and then
        ' 999500000.
        Analyzer.InBandPoints = 2
        Using form As frmU3800_Ext_SG_VCorrection = ShowAtInstruments()
            form.Rad_VCorr_Type2.Checked = True
            form.Btn_VCorrStart.PerformClick()
            Assert.Equal("2 / 2", form.Lbl_Count.Text)
        End Using
        Assert.Equal({"SOUR:FREQ 1000000000HZ", "OUTP ON", "SOUR:POW -20DBM",
                      "SOUR:FREQ 998500000HZ", "SOUR:FREQ 999500000HZ"},
                     Received(Generator, "SOUR:FREQ 999500000HZ"))
        Assert.Equal({"REN", "RFE", "VCSIGSRC EXT", "CF?", "VCINBEXTINIT", "VCINBEXTSTPSZ?",
                      "VCINBEXTIDX 1", "VCINBEXTFO?", "CF?", "VCINBEXTEXE",
                      "VCINBEXTIDX 2", "VCINBEXTFO?", "CF?", "VCINBEXTEXE", "VCINBEXTFINISH"},
                     Received(Analyzer, "VCINBEXTFINISH"))
    End Sub

    <Fact>
    Public Sub AbortEndsTheRunAtTheNextStep()
        Analyzer.SpanPoints = 5
        ' The 1500 ms delay leaves the five-point run unfinished, so the abort lands partway
        ' through; between one and four VCFSEXTEXE are expected.
        Using form As frmU3800_Ext_SG_VCorrection = ShowAtInstruments(), clicker As New Timer With {.Interval = 1500}
            ' The timer ticks while the run is in Application.DoEvents, as a user's click would.
            AddHandler clicker.Tick, Sub()
                                         ' The timer is stopped first, so Abort is clicked only
                                         ' once.
                                         clicker.Stop()
                                         form.Btn_VCorrAbort.PerformClick()
                                     End Sub
            clicker.Start()
            form.Btn_VCorrStart.PerformClick()
        End Using
        Dim commands As List(Of String) = Received(Analyzer, "VCSIGSRC INT")
        ' The last two analyzer commands must be the abort and the return to the internal source,
        ' with no finish.
        Assert.Equal({"VCFSEXTABORT", "VCSIGSRC INT"}, commands.Skip(commands.Count - 2))
        Assert.InRange(commands.Where(Function(c) c = "VCFSEXTEXE").Count(), 1, 4)
        Assert.DoesNotContain("VCFSEXTFINISH", commands)
    End Sub

    <Fact>
    Public Sub StartSavesTheFormsSettingsForTheNextLoad()
        ' One point keeps the run short; the test only checks what Start wrote to the ini file.
        Analyzer.InBandPoints = 1
        Using form As frmU3800_Ext_SG_VCorrection = ShowAtInstruments()
            form.Txt_SG_Out_Level.Text = "-15"
            form.Rad_VCorr_Type2.Checked = True
            form.Btn_VCorrStart.PerformClick()
        End Using
        ' ShowForm types no addresses, so every value here comes from the ini file in the same
        ' work directory.
        Using form As frmU3800_Ext_SG_VCorrection = ShowForm()
            Assert.Equal("127.0.0.1", form.Txt_U38_IP_Address.Text)
            Assert.Equal("127.0.0.2", form.Txt_SG_IP_Address.Text)
            Assert.Equal("-15", form.Txt_SG_Out_Level.Text)
            Assert.True(form.Rad_VCorr_Type2.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ASecondStartConnectsAfresh()
        Analyzer.InBandPoints = 1
        Using form As frmU3800_Ext_SG_VCorrection = ShowAtInstruments()
            form.Rad_VCorr_Type2.Checked = True
            form.Btn_VCorrStart.PerformClick()
            form.Btn_VCorrStart.PerformClick()
            Assert.Equal("1 / 1", form.Lbl_Count.Text)
        End Using
        ' The wait is for the second finish, which only a complete second run sends.
        Assert.Equal(2, Received(Analyzer, "VCINBEXTFINISH", 2).Where(Function(c) c = "VCINBEXTFINISH").Count())
    End Sub

    ''' <summary>Start reports a bad address or a failed query when the call gives less than 0.</summary>
    <Fact>
    Public Sub FailuresGiveTheValueThatStartTests()
        Dim client As New Net.Sockets.TcpClient
        Dim reply As String = ""
        ' A port probed free has no listener, so the connection is refused.
        Assert.True(OpenTcpIpClient(client, "127.0.0.1", FreePort()) < 0)
        Assert.True(OpenTcpIpClient(client, "", AnalyzerPort) < 0)
        ' The client is still unconnected after the failed opens, so the query fails.
        Assert.True(QeryTcpIpClient(client, "CF?", reply) < 0)
        Assert.Equal(0, OpenTcpIpClient(client, "127.0.0.1", AnalyzerPort))
        client.Close()
    End Sub

    ''' <summary>A step-size query that fails ends the run with the generator's connection closed too.</summary>
    <Theory, InlineData(False, "VCFSEXTSTPSZ?"), InlineData(True, "VCINBEXTSTPSZ?")>
    Public Sub AFailedStepQueryAlsoClosesTheGeneratorConnection(ByVal inBand As Boolean, ByVal query As String)
        ' The analyzer resets the connection on this step-size query, so the program's read of the
        ' answer fails.
        Analyzer.DropOn = query
        Using form As frmU3800_Ext_SG_VCorrection = ShowAtInstruments(), closer As New Timer With {.Interval = 500}
            ' The timer closes the error's message box, as a user's click on OK would.
            AddHandler closer.Tick, Sub()
                                        ' Every open form other than the main form is closed on
                                        ' each tick; the timer is never stopped.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            form.Rad_VCorr_Type2.Checked = inBand
            form.Btn_VCorrStart.PerformClick()
        End Using
        ' Sessions drops on the listener's own thread after the socket ends, so the test polls for
        ' up to five seconds.
        Dim deadline As Date = Date.Now.AddSeconds(5)
        Do While Generator.Sessions > 0 AndAlso Date.Now < deadline
            Threading.Thread.Sleep(20)
        Loop
        Assert.Equal(0, Generator.Sessions)
    End Sub

    ''' <summary>Shows the form and types the stand-ins' addresses into it, as a user does.</summary>
    Private Function ShowAtInstruments() As frmU3800_Ext_SG_VCorrection
        Dim form As frmU3800_Ext_SG_VCorrection = ShowForm()
        form.Txt_U38_IP_Address.Text = "127.0.0.1"
        form.Txt_SG_IP_Address.Text = "127.0.0.2"
        Return form
    End Function

    ''' <summary>The commands that the instrument has received once the n-th of last is among them.</summary>
    Private Shared Function Received(ByVal instrument As Instrument, ByVal last As String, Optional ByVal n As Integer = 1) As List(Of String)
        ' Talk threads add to Commands while this runs, so each poll copies the list under the
        ' same lock.
        Dim copy As New List(Of String)
        Dim deadline As Date = Date.Now.AddSeconds(5)
        Do
            SyncLock instrument.Commands
                copy = instrument.Commands.ToList()
            End SyncLock
            ' On the deadline the copy is returned anyway, so the caller's assertion fails and
            ' shows what did arrive.
            If copy.Where(Function(c) c = last).Count() >= n OrElse Date.Now > deadline Then Return copy
            Threading.Thread.Sleep(20)
        Loop
    End Function
End Class
