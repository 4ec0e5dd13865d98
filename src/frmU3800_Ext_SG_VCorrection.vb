' Drives a stepped correction run between two networked instruments: the one on U38_client runs
' the sequence and reports frequencies, and the one on SG_client is tuned to each reported
' frequency. Load reads addresses, ports, output level, correction type and SG command strings
' from the INI helpers into shared variables and builds complete SG commands from them. Start
' saves the form fields, opens both TCP clients, runs one of two step loops chosen by the radio
' buttons, and closes both clients. The Abort button sets the shared VCorrAbort flag, which each
' loop checks once per step. Load must run before Start, because it creates the clients and builds
' the command strings.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Net.Sockets
Imports System

Public Class frmU3800_Ext_SG_VCorrection

    ''' <summary>
    ''' Blocks the UI thread for the given time; nothing on the form, including Abort, responds
    ''' during the pause.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Copies the form fields into the shared variables and saves each through the INI helpers, so
    ''' the next Load shows the same values. A non-numeric output level makes CSng throw before the
    ''' correction type is saved.
    ''' </summary>
    Private Sub GetSetting()
        str_U38_TcpipAddress = Txt_U38_IP_Address.Text
        WriteIniFile_U38_TCPIP_Adrs(Txt_U38_IP_Address.Text)

        str_SG_TcpipAddress = Txt_SG_IP_Address.Text
        WriteIniFile_SG_TCPIP_Adrs(Txt_SG_IP_Address.Text)

        SG_OutputLevel = CSng(Txt_SG_Out_Level.Text)
        WriteIniFile_SG_OUT_LVL(Txt_SG_Out_Level.Text)

        ' The radio button's caption is what gets saved, and Load restores type 1 only when the
        ' stored text equals "Specific Span".
        If Rad_VCorr_Type1.Checked = True Then
            WriteIniFile_U38_VCorr_Type(Rad_VCorr_Type1.Text)
        Else
            WriteIniFile_U38_VCorr_Type(Rad_VCorr_Type2.Text)
        End If
    End Sub

    Private Sub Btn_VCorrStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_VCorrStart.Click
        Dim ret As Long
        Dim Query As String
        Dim Resp As String = Space(32)
        Dim Freq As Double
        Dim CountStr As String
        Dim U38_XmathOnCount As Long
        Dim U38_StepCount As Long
        Dim U38_Index As Long
        Dim U38_DiffFreq As Double

        Lbl_SG_Start_Freq.Text = ""
        Lbl_SG_Step_Freq.Text = ""
        Lbl_SG_End_Freq.Text = ""
        Lbl_SG_Current_Freq.Text = ""
        Lbl_Count.Text = "/"

        GetSetting()

        ' Both connections are attempted even if the first fails, so a message is shown for each
        ' address that cannot be opened.
        TcpipConnect = True

        If (OpenTcpIpClient(U38_client, str_U38_TcpipAddress, U38_PortNo) < 0) Then
            ret = MsgBox("Can't open the TCP/IP address(" & str_U38_TcpipAddress & ").")
            TcpipConnect = False
        Else
            ' Reads one reply from the U38 side right after connecting, then sends REN before any
            ' other command.
            ret = GetTcpIpClient(U38_client, Resp)
            ret = PutTcpIpClient(U38_client, "REN")
        End If

        If (OpenTcpIpClient(SG_client, str_SG_TcpipAddress, SG_PortNo) < 0) Then
            ret = MsgBox("Can't open the TCP/IP address(" & str_SG_TcpipAddress & ").")
            TcpipConnect = False
        End If

        ' Both clients are closed even when only one of them opened.
        If TcpipConnect = False Then
            CloseTcpIpClient(U38_client)
            CloseTcpIpClient(SG_client)
            Exit Sub
        End If

        ret = PutTcpIpClient(U38_client, "RFE")
        ret = PutTcpIpClient(U38_client, "VCSIGSRC EXT")

        ret = QeryTcpIpClient(U38_client, "CF?", Resp)
        If ret < 0 Then
            ret = MsgBox("CF? query command error.")
        Else
            ' The reply goes through Double and back to String, so the number is reformatted by VB
            ' before it is sent. For example, with SG_SET_FRQ_CMD "X " and SG_SET_FRQ_UNT "Y", a
            ' reply of " 1000000 " is sent as "X 1000000Y".
            Freq = Trim(Resp)

            Query = Freq
            ret = PutTcpIpClient(SG_client, (SG_SET_FRQ_CMD & Query & SG_SET_FRQ_UNT))
            Lbl_SG_Start_Freq.Text = Trim(Resp)
            Lbl_SG_Start_Freq.Refresh()

            ret = PutTcpIpClient(SG_client, SG_OUT_ON__CMD)
            ret = PutTcpIpClient(SG_client, SG_OUT_LVL_CMD & SG_OutputLevel & SG_OUT_LVL_UNT)
            Sleep(500)

            ' Clears any abort left over from an earlier run; set before either branch so both
            ' loops start un-aborted.
            VCorrAbort = False

            ' The three replies are added as counts. A total of zero means none of the three
            ' functions is on, so no sequence runs, but both clients are still closed at the end.
            If Rad_VCorr_Type1.Checked Then  ' Specific Span

                ret = QeryTcpIpClient(U38_client, "XPRPDON?", Resp)
                ' Implicit conversion of the reply to Long; a non-numeric reply throws here.
                U38_XmathOnCount = Resp
                ret = QeryTcpIpClient(U38_client, "XDIFFON?", Resp)
                U38_XmathOnCount = U38_XmathOnCount + CLng(Resp)
                ret = QeryTcpIpClient(U38_client, "XMATHON?", Resp)
                U38_XmathOnCount = U38_XmathOnCount + CLng(Resp)

                If U38_XmathOnCount = 0 Then
                    ret = MsgBox("Xmath Function OFF.")
                Else
                    ret = PutTcpIpClient(U38_client, "VCFSEXTINIT")

                    ret = QeryTcpIpClient(U38_client, "VCFSEXTSTPSZ?", Resp)
                    If ret < 0 Then
                        ret = MsgBox("VCFSEXTSTPSZ? query command error.")
                        CloseTcpIpClient(U38_client)
                        CloseTcpIpClient(SG_client)
                        Exit Sub
                    Else
                        ' The step-size reply becomes the loop bound; if it is 0 the loop never
                        ' runs and FINISH is sent at once.
                        U38_StepCount = Resp
                        CountStr = U38_StepCount
                    End If

                    ' The SG side is first tuned to the VCFA? frequency, and VCFA?, VCFB? and
                    ' VCFSTEP? are shown as the start, end and step labels.
                    ret = QeryTcpIpClient(U38_client, "VCFA?", Resp)

                    Freq = Trim(Resp)

                    Query = Freq
                    ret = PutTcpIpClient(SG_client, (SG_SET_FRQ_CMD & Query & SG_SET_FRQ_UNT))
                    Sleep(1000)

                    Lbl_SG_Start_Freq.Text = Trim(Resp)
                    Lbl_SG_Start_Freq.Refresh()

                    ret = QeryTcpIpClient(U38_client, "VCFB?", Resp)
                    Lbl_SG_End_Freq.Text = Trim(Resp)
                    Lbl_SG_End_Freq.Refresh()

                    ret = QeryTcpIpClient(U38_client, "VCFSTEP?", Resp)
                    Lbl_SG_Step_Freq.Text = Trim(Resp)
                    Lbl_SG_Step_Freq.Refresh()

                    Lbl_Count.Text = "0/" & CountStr
                    Lbl_Count.Refresh()

                    For U38_Index = 1 To U38_StepCount

                        ' Checked at the top of each step, so a click during DoEvents stops the
                        ' run before the next index; the step that was running still completes.
                        If VCorrAbort = True Then
                            Exit For
                        End If

                        ' Order per step: select the index, read the frequency the instrument now
                        ' reports, tune the SG side, wait one second, then execute the step.
                        ret = PutTcpIpClient(U38_client, "VCFSEXTIDX " & U38_Index)

                        ret = QeryTcpIpClient(U38_client, "CF?", Resp)
                        Freq = Trim(Resp)

                        Query = Freq
                        Lbl_SG_Current_Freq.Text = Query
                        Lbl_SG_Current_Freq.Refresh()

                        ret = PutTcpIpClient(SG_client, (SG_SET_FRQ_CMD & Query & SG_SET_FRQ_UNT))
                        Sleep(1000)

                        ret = PutTcpIpClient(U38_client, "VCFSEXTEXE")
                        Lbl_Count.Text = U38_Index & " / " & CountStr
                        Lbl_Count.Refresh()

                        ' The only point in a step where clicks and repaints are handled, so an
                        ' abort can wait up to a whole step, including the one-second sleep.
                        Application.DoEvents()
                    Next

                    ' On abort the signal source is set back to INT. A finished run leaves it at
                    ' EXT, as set before the query.
                    If VCorrAbort = False Then
                        ret = PutTcpIpClient(U38_client, "VCFSEXTFINISH")
                    Else
                        ret = PutTcpIpClient(U38_client, "VCFSEXTABORT")
                        ret = PutTcpIpClient(U38_client, "VCSIGSRC INT")
                    End If
                End If
            Else

                ' Unlike type 1, this branch does not check the three math functions first.
                ret = PutTcpIpClient(U38_client, "VCINBEXTINIT")

                ret = QeryTcpIpClient(U38_client, "VCINBEXTSTPSZ?", Resp)
                If ret < 0 Then
                    ret = MsgBox("VCINBEXTSTPSZ? query command error.")
                    CloseTcpIpClient(U38_client)
                    CloseTcpIpClient(SG_client)
                    Exit Sub
                Else
                    U38_StepCount = Resp
                    CountStr = U38_StepCount
                End If

                Lbl_Count.Text = "0/" & CountStr
                Lbl_Count.Refresh()

                For U38_Index = 1 To U38_StepCount

                    If VCorrAbort = True Then
                        Exit For
                    End If

                    ret = PutTcpIpClient(U38_client, "VCINBEXTIDX " & U38_Index)

                    ret = QeryTcpIpClient(U38_client, "VCINBEXTFO?", Resp)
                    U38_DiffFreq = Trim(Resp)

                    ret = QeryTcpIpClient(U38_client, "CF?", Resp)
                    Freq = Resp
                    ' The SG frequency is the center frequency plus the step's offset. For
                    ' example, CF? 1000000 and VCINBEXTFO? 250 give Query "1000250".
                    Query = Freq + U38_DiffFreq
                    Lbl_SG_Current_Freq.Text = Query
                    Lbl_SG_Current_Freq.Refresh()

                    ret = PutTcpIpClient(SG_client, (SG_SET_FRQ_CMD & Query & SG_SET_FRQ_UNT))
                    Sleep(1000)

                    ret = PutTcpIpClient(U38_client, "VCINBEXTEXE")

                    Lbl_Count.Text = U38_Index & " / " & CountStr
                    Lbl_Count.Refresh()

                    Application.DoEvents()
                Next

                If VCorrAbort = False Then
                    ret = PutTcpIpClient(U38_client, "VCINBEXTFINISH")
                Else
                    ret = PutTcpIpClient(U38_client, "VCINBEXTABORT")
                    ret = PutTcpIpClient(U38_client, "VCSIGSRC INT")
                End If
            End If
        End If

        ' Reached after both branches, after the math-off message and after a CF? error; only the
        ' step-size errors close and exit early.
        CloseTcpIpClient(U38_client)
        CloseTcpIpClient(SG_client)

    End Sub

    Private Sub Btn_VCorrAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_VCorrAbort.Click
        ' Only sets the flag; the running loop sees it when DoEvents handles this click.
        VCorrAbort = True
    End Sub

    Private Sub frmU3800_Ext_SG_VCorrection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Creates the clients that Start later opens and closes.
        U38_client = New Sockets.TcpClient
        SG_client = New Sockets.TcpClient

        VCorrAbort = False

        ' Each value is trimmed and shown on the form, and its INI helper is called right after
        ' reading it.
        str_U38_TcpipAddress = Trim(ReadIniFile_U38_TCPIP_Adrs)
        Txt_U38_IP_Address.Text = str_U38_TcpipAddress
        WriteIniFile_U38_TCPIP_Adrs(Txt_U38_IP_Address.Text)

        str_SG_TcpipAddress = Trim(ReadIniFile_SG_TCPIP_Adrs)
        Txt_SG_IP_Address.Text = str_SG_TcpipAddress
        WriteIniFile_SG_TCPIP_Adrs(Txt_SG_IP_Address.Text)

        U38_PortNo = ReadIniFile_U38_PortNo()
        WriteIniFile_U38_PortNo(U38_PortNo)

        SG_PortNo = ReadIniFile_SG_PortNo()
        WriteIniFile_SG_PortNo(SG_PortNo)

        ' A stored level that is not numeric makes CSng throw during Load.
        SG_OutputLevel = CSng(Trim(ReadIniFile_SG_OUT_LVL))
        Txt_SG_Out_Level.Text = SG_OutputLevel
        WriteIniFile_SG_OUT_LVL(Txt_SG_Out_Level.Text)

        ' Any stored text other than exactly "Specific Span", including an empty one, selects type
        ' 2.
        If "Specific Span" = Trim(ReadIniFile_U38_VCorr_Type) Then
            Rad_VCorr_Type1.Checked = True
            Rad_VCorr_Type2.Checked = False
            WriteIniFile_U38_VCorr_Type(Rad_VCorr_Type1.Text)
        Else
            Rad_VCorr_Type1.Checked = False
            Rad_VCorr_Type2.Checked = True
            WriteIniFile_U38_VCorr_Type(Rad_VCorr_Type2.Text)
        End If


        ' The full ON and OFF commands are the base command, a space and the parameter. For
        ' example, base "A" and parameter "B" give "A B".
        SG_OUTPUT__CMD = Trim(ReadIniFile_SG_OUT_STS_Cmd)
        WriteIniFile_SG_OUT_STS_Cmd(SG_OUTPUT__CMD)

        SG_OUT_ON__CMD = Trim(ReadIniFile_SG_OUT_ON_Para)
        WriteIniFile_SG_OUT_ON_Para(SG_OUT_ON__CMD)
        SG_OUT_ON__CMD = SG_OUTPUT__CMD & " " & SG_OUT_ON__CMD

        SG_OUT_OFF_CMD = Trim(ReadIniFile_SG_OUT_OFF_Para)
        WriteIniFile_SG_OUT_OFF_Para(SG_OUT_OFF_CMD)
        SG_OUT_OFF_CMD = SG_OUTPUT__CMD & " " & SG_OUT_OFF_CMD

        SG_OUT_LVL_CMD = Trim(ReadIniFile_SG_OUT_LVL_Cmd)
        WriteIniFile_SG_OUT_LVL_Cmd(SG_OUT_LVL_CMD)
        ' A trailing space is added so Start can append the level directly after the command.
        SG_OUT_LVL_CMD = SG_OUT_LVL_CMD & " "

        SG_OUT_LVL_UNT = Trim(ReadIniFile_SG_OUT_LVL_Unit)
        WriteIniFile_SG_OUT_LVL_Unit(SG_OUT_LVL_UNT)

        SG_SET_FRQ_CMD = Trim(ReadIniFile_SG_Freq_Cmd)
        WriteIniFile_SG_Freq_Cmd(SG_SET_FRQ_CMD)
        ' A trailing space separates the command from the frequency. The unit read next is
        ' appended with no space.
        SG_SET_FRQ_CMD = SG_SET_FRQ_CMD & " "

        SG_SET_FRQ_UNT = Trim(ReadIniFile_SG_Freq_Unit)
        WriteIniFile_SG_Freq_Unit(SG_SET_FRQ_UNT)

    End Sub
End Class
