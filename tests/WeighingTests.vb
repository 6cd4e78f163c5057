''' <summary>
''' Drives Form1's Weighing tab: Start opens the port and has the balance stream weight lines, each
''' shown in the weight, stable and status labels, and Stop ends the stream and resets the display.
''' The balance reads BALANCE_LOAD for every line, so a test can change the weight mid-stream.
''' Display rules are also checked without a port, by setting RecvDat and Recv_Flag and calling the
''' monitor's tick directly.
''' </summary>
<Collection("Form1")>
Public Class WeighingTests

    ''' <summary>
    ''' The weight display when no value is shown.
    ''' </summary>
    Private Const Blank As String = "  ---------  "

    ' Runs test with the given load on the balance's pan, then takes the load off.
    Private Shared Sub Weigh(ByVal load As String, ByVal test As Action(Of Form1))
        ' The balance reads this for each weight line; it is cleared afterward so later tests
        ' weigh 0 g.
        Environment.SetEnvironmentVariable("BALANCE_LOAD", load)
        Try
            Run(test)
        Finally
            Environment.SetEnvironmentVariable("BALANCE_LOAD", Nothing)
        End Try
    End Sub

    ' The tick of Form1's monitor with one line received.
    Private Shared Sub Receive(ByVal form As Form1, ByVal line As String)
        SetMember(form, "RecvDat", line)
        SetMember(form, "Recv_Flag", True)
        ' Called directly, so no port or timer is needed and the labels can be checked as soon as
        ' it returns.
        Member(form, "Timer_Monitor_Tick", form, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub Start_ShowsEachWeightLine()
        Weigh("12.34", Sub(form)
                           form.Button_Wstart.PerformClick()
                           ' The balance sends "ST,+00012.34  g" every 100 to 200 ms; the label
                           ' drops the header and leading zeros, padded with spaces, and "O" marks
                           ' it stable.
                           Assert.True(WaitFor(Function() form.Label_Weighing.Text = "    12.34  g" AndAlso form.Label_ST.Text = "O", 2))
                           Assert.False(form.ComboBox_Com.Enabled OrElse form.RS232CToolStripMenuItem.Enabled OrElse form.Button_AutoSetting.Enabled OrElse form.Button_Wstart.Enabled)
                           Assert.True(form.Button_Wstop.Enabled AndAlso form.Button_Rezero.Enabled AndAlso form.Button_Mode.Enabled AndAlso form.Button_Enter.Enabled)
                           ' 300 g and -300 g pass the 220 g capacity, so the balance sends OL
                           ' lines, shown as E and -E.
                           For Each load In {("-0.5", "    -0.50  g"), ("300", "      E      "), ("-300", "     -E      ")}
                               Environment.SetEnvironmentVariable("BALANCE_LOAD", load.Item1)
                               Assert.True(WaitFor(Function() form.Label_Weighing.Text = load.Item2, 2), load.Item2)
                           Next
                           ' Stop sends C; without it the balance would keep streaming into later
                           ' tests' ports.
                           form.Button_Wstop.PerformClick()
                       End Sub)
    End Sub

    ' Stop, or leaving for the Function tab: C sent, so no line comes even when the port opens again.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Stop_EndsTheLinesAndResets(ByVal byTab As Boolean)
        Run(Sub(form)
                form.Button_Wstart.PerformClick()
                ' Leaving for the Function tab has to stop weighing just as the Stop button does.
                If byTab Then form.TabControl_Mode.SelectedIndex = 1 Else form.Button_Wstop.PerformClick()
                Assert.False(form.Timer_Monitor.Enabled OrElse form.SerialPort1.IsOpen)
                Assert.Equal(Blank, form.Label_Weighing.Text)
                Assert.False(form.Button_Wstop.Enabled OrElse form.Button_Rezero.Enabled OrElse form.Button_Calin.Enabled)
                Assert.True(form.Button_Wstart.Enabled AndAlso form.ComboBox_Com.Enabled)
                Member(form, "RsOpen")
                ' Streaming is held by the balance, not the port, so a reopened port stays quiet
                ' only because C was sent.
                Assert.False(WaitFor(Function() CBool(Member(form, "Recv_Flag")), 0.5))
            End Sub)
    End Sub

    <Fact>
    Public Sub Rezero_ShowsZeroUnstableThenStable()
        Weigh("12.34", Sub(form)
                           Dim marks As New List(Of String)
                           AddHandler form.Label_ST.TextChanged, Sub() marks.Add(form.Label_ST.Text)
                           form.Button_Wstart.PerformClick()
                           Assert.True(WaitFor(Function() form.Label_Weighing.Text = "    12.34  g", 2))
                           marks.Clear()
                           ' R tares 12.34 g and makes the next three lines US, shown with an
                           ' empty stable mark, before ST at 0.00 g.
                           form.Button_Rezero.PerformClick()
                           Assert.True(WaitFor(Function() form.Label_Weighing.Text = "     0.00  g" AndAlso form.Label_ST.Text = "O", 2))
                           Assert.Contains("", marks)
                           Environment.SetEnvironmentVariable("BALANCE_LOAD", Nothing)
                           ' With the load off, a second Re-zero sets the tare back to 0, since
                           ' the balance keeps it for later tests.
                           form.Button_Rezero.PerformClick()
                           form.Button_Wstop.PerformClick()
                       End Sub)
    End Sub

    ' MODE answers the next response speed; CAL and EXC clear its label, RANGE and ENTER keep it.
    <Fact>
    Public Sub Keys_ShowResponseAndClearIt()
        Run(Sub(form)
                form.Button_Wstart.PerformClick()
                Dim speeds As New List(Of String)
                ' Each MODE sends U; the balance cycles through 12, 10 and 09 across the whole
                ' run, so the first speed depends on earlier tests.
                For i = 1 To 4
                    form.Button_Mode.PerformClick()
                    speeds.Add(form.Label_Response.Text)
                Next
                ' Any four steps of the cycle are a substring of two cycles, for example
                ' MID.,SLOW,FAST,MID.
                Assert.Contains(String.Join(",", speeds), "FAST,MID.,SLOW,FAST,MID.,SLOW")
                ' RANGE and ENTER get no reply, so the last speed stays.
                form.Button_Range.PerformClick()
                form.Button_Enter.PerformClick()
                Assert.Equal(speeds(3), form.Label_Response.Text)
                form.Button_Calin.PerformClick()
                Assert.Equal("", form.Label_Response.Text)
                form.Button_Mode.PerformClick()
                form.Button_Calout.PerformClick()
                Assert.Equal("", form.Label_Response.Text)
                form.Button_Wstop.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub Start_NothingAttachedKeepsBlankDisplay()
        Run(Sub(form)
                form.ComboBox_Com.SelectedIndex = 1
                ' COM2 sends nothing, so the display stays blank for the half second waited.
                form.Button_Wstart.PerformClick()
                Assert.False(WaitFor(Function() form.Label_Weighing.Text <> Blank, 0.5))
                form.Button_Wstop.PerformClick()
                Assert.False(form.SerialPort1.IsOpen OrElse form.Button_Wstop.Enabled)
            End Sub)
    End Sub

    ' Weighing_Format_Check's headers and overloads, Weighing_Check's blanking and sign, Stable_Check.
    <Theory>
    <InlineData("ST,+00000.50  g", "     0.50  g", "O")>
    <InlineData("US,-00012.34  g", "   -12.34  g", "")>
    <InlineData("WT +00000000g  ", "        0g  ", "O")>
    <InlineData("US +00012.34  g", "    12.34  g", "")>
    <InlineData("OL,+9999999E+19", "      E      ", "")>
    <InlineData("OL,-9999999E+19", "     -E      ", "")>
    <InlineData("        E       ", "      E      ", "")>
    <InlineData("       -E       ", "     -E      ", "")>
    Public Sub WeightLine_IsShown(ByVal line As String, ByVal weighing As String, ByVal stable As String)
        Run(Sub(form)
                ' Starting from "?" shows that both an "O" and an empty mark were written by the
                ' tick.
                form.Label_ST.Text = "?"
                Receive(form, line)
                Assert.Equal(weighing, form.Label_Weighing.Text)
                Assert.Equal(stable, form.Label_ST.Text)
            End Sub)
    End Sub

    ' Character_Check's status lines and ACK, each shown in its label or taken without a change.
    <Theory>
    <InlineData("@CH, CAL 100g", "Label_Weighing", " CAL 100     ")>
    <InlineData("@AL", "Label_Weighing", "  88888888   ")>
    <InlineData("@RE;12", "Label_Response", "FAST")>
    <InlineData("@RE;10", "Label_Response", "MID.")>
    <InlineData("@RE;09", "Label_Response", "SLOW")>
    <InlineData("@RE;05", "Label_Response", "")>
    <InlineData("@ST;04", "Label_TR", "<")>
    <InlineData("@ST;00", "Label_TR", "")>
    <InlineData(ChrW(6), "Label_Weighing", Blank)>
    Public Sub StatusLine_SetsItsLabel(ByVal line As String, ByVal label As String, ByVal text As String)
        Run(Sub(form)
                ' Labels are reached through their underscored backing fields.
                Dim target As Label = CType(Member(form, "_" & label), Label)
                ' Every case but ACK starts at "?", so a change is seen; ACK starts blank and must
                ' leave it that way.
                target.Text = If(text = Blank, Blank, "?")
                Receive(form, line)
                Assert.Equal(text, target.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub UnknownHeader_StopsWithFormatError()
        Run(Sub(form)
                ' COM2 keeps real lines out, so the monitor sees only the planted QT header.
                form.ComboBox_Com.SelectedIndex = 1
                form.Button_Wstart.PerformClick()
                SetMember(form, "RecvDat", "QT,+00012.34  g")
                SetMember(form, "Recv_Flag", True)
                Assert.True(WaitFor(Function() Shown.Count > 0, 2))
                Assert.Equal({"Weighing Format Error!  "}, Shown)
                ' A format error stops the monitor, closes the port, blanks the display and
                ' enables Start again.
                Assert.False(form.Timer_Monitor.Enabled OrElse form.SerialPort1.IsOpen)
                Assert.Equal(Blank, form.Label_Weighing.Text)
                Assert.True(form.Button_Wstart.Enabled)
            End Sub)
    End Sub

End Class
