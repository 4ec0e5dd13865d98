''' <summary>Load reads the ini file in the working directory, shows it and writes every key back.</summary>
<Collection("Form")>
Public Class SettingsTests
    Inherits FormTest

    <Fact>
    Public Sub LoadShowsDefaultsAndWritesEveryKey()
        ' The working directory is new and empty, so there is no ini file and Load shows its
        ' defaults.
        Using form As frmU3800_Ext_SG_VCorrection = ShowForm()
            Assert.Equal("192.168.0.1", form.Txt_U38_IP_Address.Text)
            Assert.Equal("192.168.0.2", form.Txt_SG_IP_Address.Text)
            Assert.Equal("-20", form.Txt_SG_Out_Level.Text)
            Assert.True(form.Rad_VCorr_Type1.Checked)
        End Using
        Dim ini As String = File.ReadAllText(IniFile)
        For Each line As String In {"[TCPIP]", "U38_ADRS=192.168.0.1", "SG_ADRS=192.168.0.2", "U38_PORT=5025", "SG_PORT=5025",
                                    "[SG_OUTPUT]", "LEVEL=-20", "OUTPUT_CMD=OUTP", "OUTPUT__ON=ON", "OUTPUT_OFF=OFF",
                                    "LEVEL_CMD=SOUR:POW", "LEVEL_UNIT=DBM", "FREQ_CMD=SOUR:FREQ", "FREQ_UNIT=HZ",
                                    "[VCorr]", "Type=Specific Span"}
            ' Each key must be written on its own line ending in CR LF.
            Assert.Contains(line & vbCrLf, ini)
        Next
    End Sub

    <Fact>
    Public Sub LoadShowsTheIniValues()
        ' Only some keys are given here; LEVEL has a trailing zero.
        File.WriteAllText(IniFile, "[TCPIP]" & vbCrLf & "U38_ADRS=127.0.0.1" & vbCrLf & "SG_ADRS=127.0.0.2" & vbCrLf &
                          "[SG_OUTPUT]" & vbCrLf & "LEVEL=-10.50" & vbCrLf & "[VCorr]" & vbCrLf & "Type=InBand" & vbCrLf)
        Using form As frmU3800_Ext_SG_VCorrection = ShowForm()
            Assert.Equal("127.0.0.1", form.Txt_U38_IP_Address.Text)
            Assert.Equal("127.0.0.2", form.Txt_SG_IP_Address.Text)
            ' The level appears as -10.5 rather than the raw text -10.50.
            Assert.Equal("-10.5", form.Txt_SG_Out_Level.Text)
            Assert.True(form.Rad_VCorr_Type2.Checked)
            ' Type=InBand selects the second button and clears the first.
            Assert.False(form.Rad_VCorr_Type1.Checked)
        End Using
    End Sub
End Class
