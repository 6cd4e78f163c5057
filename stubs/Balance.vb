' Stand-in for the weighing balance on COM1 of the stand-in serial line (SerialPort.vb): a device,
' written from what Form1 sends and parses. Its model, table and EEPROM are its own invention.
' Its framing is BALANCE_FRAMING ("baud,bits,parity", 2400,7,Even unless set); the load on its
' pan is BALANCE_LOAD in grams (0 unless set). Its state lasts while the program runs.
Friend Class Balance

    Const Capacity As Double = 220

    Private id As String = "LAB-01"
    ' EEPROM words by address. A function keeps its value in the low or the high byte of one.
    Private ReadOnly eeprom As New Dictionary(Of String, Short) From {
        {"0010", &H102S}, {"0012", 1}, {"0020", 0}, {"0022", 0}, {"0030", 2}, {"0032", 0}}
    Private ReadOnly categories() As String = {
        "0,BASIC,Environment and display", "1,DOUT,Data output", "2,SIF,Serial interface"}
    ' cat,no,limit,default,address,hl,display,caption,captions: ?FNC puts in the value read from the
    ' EEPROM after the limit.
    Private ReadOnly functions() As String = {
        "0,0,4,2,0010,0,Cond,Condition,Fast,Quick,Normal,Stable,Very stable",
        "0,1,3,1,0010,1,St-b,Stability band,Narrow,Normal,Wide,Very wide",
        "0,2,2,1,0012,0,trc,Zero tracking,Off,Normal,Strong",
        "1,0,5,0,0020,0,Prt,Output mode,Key,Auto plus,Auto both,Stream,Key hold,Interval",
        "1,1,1,0,0022,0,Pnt,Decimal point,Point,Comma",
        "2,0,5,2,0030,0,bPS,Baud rate,600,1200,2400,4800,9600,19200",
        "2,1,2,0,0032,0,btPr,Data bits and parity,7 even,7 odd,8 none"}

    Private tare As Double
    Private unstable As Integer
    Private response As Integer
    ' Set by SIR, cleared by C: the port sends a weight line every 100 to 200 ms meanwhile.
    Public Streaming As Boolean

    Private Shared Function Framing() As String()
        Dim text As String = Environment.GetEnvironmentVariable("BALANCE_FRAMING")
        If String.IsNullOrEmpty(text) Then text = "2400,7,Even"
        Return text.Split(","c)
    End Function

    Public ReadOnly Property BaudRate As Integer
        Get
            Return CInt(Framing()(0))
        End Get
    End Property

    Public ReadOnly Property DataBits As Integer
        Get
            Return CInt(Framing()(1))
        End Get
    End Property

    Public ReadOnly Property Parity As Global.System.IO.Ports.Parity
        Get
            Return CType([Enum].Parse(GetType(Global.System.IO.Ports.Parity), Framing()(2).Trim(), True), Global.System.IO.Ports.Parity)
        End Get
    End Property

    ' The reply lines to one command. C, RST, FAM, ON, OFF, CAL, EXC, RNG and PRT get none.
    Public Function Answer(ByVal command As String) As List(Of String)
        Dim lines As New List(Of String)
        SyncLock Me
            If command = "?TN" Then
                lines.Add("TN,SIM-220")
            ElseIf command = "?SN" Then
                lines.Add("SN,00012345")
            ElseIf command = "?ID" Then
                lines.Add("ID," & id)
            ElseIf command.StartsWith("ID:") Then
                id = command.Substring(3)
            ElseIf command = "?CAT" Then
                lines.AddRange(categories)
                lines.Add("END")
            ElseIf command = "?FNC" Then
                For Each line As String In functions
                    Dim fields() As String = line.Split(","c)
                    Dim value As Integer = (eeprom(fields(4)) >> If(fields(5) = "1", 8, 0)) And &HFF
                    lines.Add(String.Join(",", fields, 0, 3) & "," & value & "," & String.Join(",", fields, 3, fields.Length - 3))
                Next
                lines.Add("END")
            ElseIf command.StartsWith("?EE") Then
                lines.Add("EE," & command.Substring(3) & "," & eeprom(command.Substring(3)).ToString("D5"))
            ElseIf command.StartsWith("EE:") Then
                Dim word() As String = command.Substring(3).Split(";"c)
                eeprom(word(0)) = Short.Parse(word(1))
                lines.Add(Chr(6))
            ElseIf command = "?CNCT" Then
                lines.Add("BALANCE")
            ElseIf command = "SIR" Then
                Streaming = True
            ElseIf command = "C" Then
                Streaming = False
            ElseIf command = "R" Then
                tare = Load()
                unstable = 3
            ElseIf command = "U" Then
                lines.Add({"@RE;12", "@RE;10", "@RE;09"}(response))
                response = (response + 1) Mod 3
            End If
        End SyncLock
        Return lines
    End Function

    ' "ST,+00012.34  g", "US," while settling after R, or OL past the capacity either way.
    Public Function WeightLine() As String
        SyncLock Me
            Dim weight As Double = Load() - tare
            If weight > Capacity Then Return "OL,+9999999E+19"
            If weight < -Capacity Then Return "OL,-9999999E+19"
            Dim header As String = "ST,"
            If unstable > 0 Then
                header = "US,"
                unstable -= 1
            End If
            Return header & If(weight < 0, "-", "+") & Math.Abs(weight).ToString("00000.00", Globalization.CultureInfo.InvariantCulture) & "  g"
        End SyncLock
    End Function

    Private Shared Function Load() As Double
        Dim text As String = Environment.GetEnvironmentVariable("BALANCE_LOAD")
        If String.IsNullOrEmpty(text) Then Return 0
        Return Double.Parse(text, Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
