' Stores and retrieves connection and SG output settings as text values in one INI file, through
' the two ANSI Windows private-profile functions declared below. Each setting has a write routine
' and a read routine that use the same section and key names, so renaming a key in only one of the
' pair makes the read fall back to its default. Reads return the default hard-coded in the routine
' when the file, section or key is missing. Every value travels as a string, so callers do their
' own numeric conversion. No routine keeps state between calls, so they can be called in any
' order.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices


Module MdlIniFile

    'File Name 
    Const INI_FILE As String = ".\U3800_Ext_SG_VCorrection.ini"

    ''' <summary>
    ''' The A alias selects the ANSI entry point. The API writes the value into lpReturnedString,
    ''' copying at most nSize minus one characters followed by a terminating null, and returns the
    ''' number of characters copied, not counting the null.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" _
            (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' This adds the section or key if it is absent. Its zero or nonzero result is the only sign of
    ''' success, and the routines store it in ret without passing it on, so a failed write goes
    ''' unreported to the caller.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" _
            (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer


    '-------------------------------------------------------------------------------------------
    Public Sub WriteIniFile_SG_GPIB_Adrs(ByVal SG_GPIB As String)

        ' The section and key must match those in ReadIniFile_SG_GPIB_Adrs, or the read returns
        ' its default instead of the value written here.
        Dim Sec As String = "GPIB"
        Dim Entry As String = "SG"
        ' INI_FILE is a relative path, so the API resolves it against the process's current
        ' directory. If the working directory changes, settings go to and come from a different
        ' file.
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_GPIB, Ini_Filename)

    End Sub

    ''' <summary>
    ''' Reads the SG address from the GPIB section and falls back to the default "10" when the key
    ''' is absent.
    ''' </summary>
    Public Function ReadIniFile_SG_GPIB_Adrs() As String

        ' The buffer length sets the limit. Three characters allow two returned characters, so
        ' "10" fits, but a three-character stored value comes back as its first two characters.
        Dim str_buf As String = "   "
        Dim Sec As String = "GPIB"
        Dim Entry As String = "SG"
        Dim DefaultString As String = "10"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ' When the key or section is absent, or the file cannot be read, the API copies
        ' DefaultString into the buffer under the same length limit.
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        ' The API leaves a terminating null in the buffer, and Replace strips any null characters
        ' so the caller gets only text.
        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function

    '-------------------------------------------------------------------------------------------
    Public Sub WriteIniFile_U38_GPIB_Adrs(ByVal U38_GPIB As String)

        Dim Sec As String = "GPIB"
        Dim Entry As String = "U38"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, U38_GPIB, Ini_Filename)

    End Sub

    ''' <summary>
    ''' Uses the same pattern as the SG read, with key U38 and default "8". The three-character
    ''' buffer again limits the result to two characters.
    ''' </summary>
    Public Function ReadIniFile_U38_GPIB_Adrs() As String

        Dim str_buf As String = "   "
        Dim Sec As String = "GPIB"
        Dim Entry As String = "U38"
        Dim DefaultString As String = "8"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    
    ''' <summary>
    ''' Writes to key SG_ADRS in section TCPIP, which ReadIniFile_SG_TCPIP_Adrs reads back.
    ''' </summary>
    Public Sub WriteIniFile_SG_TCPIP_Adrs(ByVal SG_TCPIP As String)

        Dim Sec As String = "TCPIP"
        Dim Entry As String = "SG_ADRS"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_TCPIP, Ini_Filename)

    End Sub

    Public Function ReadIniFile_SG_TCPIP_Adrs() As String

        ' Sixteen characters allow at most fifteen returned, which is the longest dotted IPv4
        ' address.
        Dim str_buf As String = "                "
        Dim Sec As String = "TCPIP"
        Dim Entry As String = "SG_ADRS"
        Dim DefaultString As String = "192.168.0.2"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' SG and U38 share the TCPIP section and differ only by key name, here U38_ADRS.
    ''' </summary>
    Public Sub WriteIniFile_U38_TCPIP_Adrs(ByVal U38_TCPIP As String)

        Dim Sec As String = "TCPIP"
        Dim Entry As String = "U38_ADRS"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, U38_TCPIP, Ini_Filename)

    End Sub

    Public Function ReadIniFile_U38_TCPIP_Adrs() As String

        ' Has the same fifteen-character limit as the SG address read, and only the key and
        ' default differ.
        Dim str_buf As String = "                "
        Dim Sec As String = "TCPIP"
        Dim Entry As String = "U38_ADRS"
        Dim DefaultString As String = "192.168.0.1"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' The port is stored as text, so nothing here checks that it is numeric.
    ''' </summary>
    Public Sub WriteIniFile_SG_PortNo(ByVal SG_Port As String)

        Dim Sec As String = "TCPIP"
        Dim Entry As String = "SG_PORT"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_Port, Ini_Filename)

    End Sub

    ''' <summary>
    ''' Returns the text under key SG_PORT, or the default when the key is missing. The SG and U38
    ''' port reads use the same default.
    ''' </summary>
    Public Function ReadIniFile_SG_PortNo() As String

        Dim str_buf As String = "                "
        Dim Sec As String = "TCPIP"
        Dim Entry As String = "SG_PORT"
        Dim DefaultString As String = "5025"

        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    Public Sub WriteIniFile_U38_PortNo(ByVal U38_Port As String)

        Dim Sec As String = "TCPIP"
        Dim Entry As String = "U38_PORT"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, U38_Port, Ini_Filename)

    End Sub

    ''' <summary>
    ''' Reads key U38_PORT with the same sixteen-character buffer as the address reads, so at most
    ''' fifteen characters come back.
    ''' </summary>
    Public Function ReadIniFile_U38_PortNo() As String

        Dim str_buf As String = "                "
        Dim Sec As String = "TCPIP"
        Dim Entry As String = "U38_PORT"
        Dim DefaultString As String = "5025"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    'U38 VCorr Type
    '-------------------------------------------------------------------------------
    Public Sub WriteIniFile_U38_VCorr_Type(ByVal VCorrType As String)

        ' The type setting has its own VCorr section, separate from the connection and output
        ' settings.
        Dim Sec As String = "VCorr"
        Dim Entry As String = "Type"
        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, VCorrType, Ini_Filename)

    End Sub
    ''' <summary>
    ''' Reads the correction type name. The result is cut to one character less than str_buf's
    ''' length, so a longer name comes back truncated.
    ''' </summary>
    Public Function ReadIniFile_U38_VCorr_Type() As String

        Dim str_buf As String = "               "
        Dim Sec As String = "VCorr"
        Dim Entry As String = "Type"
        Dim DefaultString As String = "Specific Span"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' The level is written as whatever text the caller passes, and ReadIniFile_SG_OUT_LVL returns
    ''' it unchanged.
    ''' </summary>
    Public Sub WriteIniFile_SG_OUT_LVL(ByVal SG_OUT_L As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "LEVEL"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_OUT_L, Ini_Filename)

    End Sub

    Public Function ReadIniFile_SG_OUT_LVL() As String

        ' Sixteen characters return at most 15, enough for a level such as "-100.5".
        Dim str_buf As String = "                "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "LEVEL"
        ' Used when the LEVEL key is missing. Callers receive it as text and must convert it
        ' themselves.
        Dim DefaultString As String = "-20"

        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' Stores the text under OUTPUT_CMD. Its read uses the wide command buffer so longer command
    ''' strings are not cut.
    ''' </summary>
    Public Sub WriteIniFile_SG_OUT_STS_Cmd(ByVal SG_OUTPUT_CMD As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "OUTPUT_CMD"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_OUTPUT_CMD, Ini_Filename)

    End Sub

    Public Function ReadIniFile_SG_OUT_STS_Cmd() As String

        ' This wide buffer is for command text. As with every read here, the result is one
        ' character shorter than the buffer at most.
        Dim str_buf As String = "                                 "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "OUTPUT_CMD"
        Dim DefaultString As String = "OUTP"

        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' The key is OUTPUT__ON, with two underscores, and ReadIniFile_SG_OUT_ON_Para uses the same
    ''' spelling to find it.
    ''' </summary>
    Public Sub WriteIniFile_SG_OUT_ON_Para(ByVal SG_OUT_ON_CMD As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "OUTPUT__ON"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_OUT_ON_CMD, Ini_Filename)

    End Sub
    Public Function ReadIniFile_SG_OUT_ON_Para() As String

        ' Four characters allow at most three returned, so "ON" fits, but stored text of four or
        ' more characters is truncated.
        Dim str_buf As String = "    "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "OUTPUT__ON"
        Dim DefaultString As String = "ON"

        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' Pairs with ReadIniFile_SG_OUT_OFF_Para through key OUTPUT_OFF.
    ''' </summary>
    Public Sub WriteIniFile_SG_OUT_OFF_Para(ByVal SG_OUT_OFF_CMD As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "OUTPUT_OFF"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_OUT_OFF_CMD, Ini_Filename)

    End Sub
    Public Function ReadIniFile_SG_OUT_OFF_Para() As String

        ' Four characters allow at most three returned, exactly the length of the default "OFF",
        ' so it comes back whole.
        Dim str_buf As String = "    "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "OUTPUT_OFF"
        Dim DefaultString As String = "OFF"

        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' Stored under LEVEL_CMD in SG_OUTPUT, next to the LEVEL value and LEVEL_UNIT.
    ''' </summary>
    Public Sub WriteIniFile_SG_OUT_LVL_Cmd(ByVal SG_OUT_LVL_CMD As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "LEVEL_CMD"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_OUT_LVL_CMD, Ini_Filename)

    End Sub

    ''' <summary>
    ''' Returns the level command text, or "SOUR:POW" when the key is absent.
    ''' </summary>
    Public Function ReadIniFile_SG_OUT_LVL_Cmd() As String

        Dim str_buf As String = "                                 "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "LEVEL_CMD"
        Dim DefaultString As String = "SOUR:POW"

        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    Public Sub WriteIniFile_SG_OUT_LVL_Unit(ByVal SG_OUT_LVL_UNT As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "LEVEL_UNIT"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_OUT_LVL_UNT, Ini_Filename)

    End Sub

    Public Function ReadIniFile_SG_OUT_LVL_Unit() As String

        ' Five characters allow at most four returned, which holds the default "DBM".
        Dim str_buf As String = "     "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "LEVEL_UNIT"
        Dim DefaultString As String = "DBM"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    ''' <summary>
    ''' Frequency and level settings share the SG_OUTPUT section, and this one uses key FREQ_CMD.
    ''' </summary>
    Public Sub WriteIniFile_SG_Freq_Cmd(ByVal SG_Freq_Cmd As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "FREQ_CMD"
        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_Freq_Cmd, Ini_Filename)

    End Sub

    Public Function ReadIniFile_SG_Freq_Cmd() As String

        ' Uses the same wide buffer as the other command reads, for the same reason.
        Dim str_buf As String = "                                 "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "FREQ_CMD"
        Dim DefaultString As String = "SOUR:FREQ"

        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function
    Public Sub WriteIniFile_SG_Freq_Unit(ByVal SG_Freq_Unit As String)

        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "FREQ_UNIT"
        Dim Ini_Filename As String = INI_FILE


        Dim ret As Integer
        ret = WritePrivateProfileString(Sec, Entry, SG_Freq_Unit, Ini_Filename)

    End Sub

    Public Function ReadIniFile_SG_Freq_Unit() As String

        ' Five characters allow at most four returned, so "HZ" or any unit of up to four
        ' characters fits.
        Dim str_buf As String = "     "
        Dim Sec As String = "SG_OUTPUT"
        Dim Entry As String = "FREQ_UNIT"
        Dim DefaultString As String = "HZ"
        Dim StrLen As Integer = Len(str_buf)

        Dim Ini_Filename As String = INI_FILE

        Dim ret As Integer
        ret = GetPrivateProfileString(Sec, Entry, DefaultString, str_buf, StrLen, Ini_Filename)

        str_buf = Replace(str_buf, Chr(0), "")
        Return (str_buf)

    End Function


End Module
