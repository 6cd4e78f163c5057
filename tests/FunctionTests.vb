''' <summary>
''' Drives Form1's Function tab against the balance on COM1 and the empty COM2. Start reads the
''' model, serial number, ID, categories and function table into tab pages of combos, Change writes
''' them back, and Undo restores what Start read. The balance keeps its EEPROM, ID and counters for
''' the whole run, so tests check a write by reading it back with a second Start rather than by
''' assuming fixed values. Some tests reach Form1's private readers through Member and SetMember to
''' feed replies in directly.
''' </summary>
<Collection("Form1")>
Public Class FunctionTests

    ' Function tab Start, as its user clicks it.
    Private Shared Sub Start(ByVal form As Form1)
        form.TabControl_Mode.SelectedIndex = 1
        form.Button_Start.PerformClick()
    End Sub

    ''' <summary>
    ''' Page order, then each page's own control order, so the arrays from Selected and Advance line
    ''' up between calls.
    ''' </summary>
    Private Shared Function Combos(ByVal form As Form1) As ComboBox()
        Return form.TabControl1.TabPages.Cast(Of TabPage)().SelectMany(Function(page) page.Controls.OfType(Of ComboBox)()).ToArray()
    End Function

    ' The value chosen in every combo.
    Private Shared Function Selected(ByVal form As Form1) As Integer()
        Return Combos(form).Select(Function(combo) combo.SelectedIndex).ToArray()
    End Function

    ' Moves every combo to its next value and returns the values chosen.
    Private Shared Function Advance(ByVal form As Form1) As Integer()
        For Each combo In Combos(form)
            ' Wraps at the item count: Cond, with five items, goes from 2 to 3, and from 4 back to
            ' 0, so each combo here ends on a different value.
            combo.SelectedIndex = (combo.SelectedIndex + 1) Mod combo.Items.Count
        Next
        Return Selected(form)
    End Function

    <Fact>
    Public Sub Start_ShowsModelIdAndOnePagePerCategory()
        Run(Sub(form)
                Start(form)
                ' A Start that reads everything answers no message box.
                Assert.Empty(Shown)
                Assert.Equal("SIM-220", form.Label_TN.Text)
                Assert.Equal("00012345", form.Label_SN.Text)
                ' The ID carries over from earlier tests, so only its presence is checked.
                Assert.NotEqual("", form.TextBox_ID.Text)
                Assert.Equal({"BASIC", "DOUT", "SIF"}, form.TabControl1.TabPages.Cast(Of TabPage)().Select(Function(page) page.Text))
                Dim basic As TabPage = form.TabControl1.TabPages(0)
                ' Two labels per function, its short display name and then its caption, in table
                ' order.
                Assert.Equal({"Cond", "Condition", "St-b", "Stability band", "trc", "Zero tracking"}, basic.Controls.OfType(Of Label)().Select(Function(label) label.Text))
                ' Each combo holds limit plus one values: limits 4, 3 and 2 give 5, 4 and 3.
                Assert.Equal({5, 4, 3}, basic.Controls.OfType(Of ComboBox)().Select(Function(combo) combo.Items.Count))
                ' Items read "index: caption"; the baud rates come from the SIF page's first
                ' function.
                Assert.Equal({"0: 600", "1: 1200", "2: 2400", "3: 4800", "4: 9600", "5: 19200"}, form.TabControl1.TabPages(2).Controls.OfType(Of ComboBox)().First().Items.Cast(Of String)())
                ' Every combo shows the value read from the EEPROM, none left empty.
                Assert.All(Combos(form), Sub(combo) Assert.NotEqual(-1, combo.SelectedIndex))
                Assert.True(form.Button_Change.Enabled AndAlso form.Button_Undo.Enabled AndAlso form.TextBox_ID.Enabled AndAlso form.Button_Start.Enabled)
                ' Start closes the port again once its tables are read.
                Assert.False(form.SerialPort1.IsOpen)
            End Sub)
    End Sub

    ' Cond and St-b share one EEPROM word as its low and high byte: each write keeps the other.
    <Fact>
    Public Sub Change_WritesIdAndEveryValue()
        Run(Sub(form)
                Start(form)
                ' Advance moves Cond and St-b together, so a write that lost the other byte of
                ' their shared word would show in the second read.
                Dim wanted = Advance(form)
                ' A tick-based ID differs from any earlier test's, so reading it back proves this
                ' write.
                Dim id As String = "ID" & (Date.Now.Ticks Mod 1000000)
                form.TextBox_ID.Text = id
                form.Button_Change.PerformClick()
                ' One confirm box, then the completion box.
                Assert.Equal({"Click 'OK' to change function.", "Successfully completed."}, Shown)
                ' A fresh Start reads the balance again, so this compares what was written, not
                ' what the combos still show.
                Start(form)
                Assert.Equal(wanted, Selected(form))
                Assert.Equal(id, form.TextBox_ID.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Change_CancelWritesNothing()
        Run(Sub(form)
                Start(form)
                Dim read = Selected(form)
                Advance(form)
                ' The confirm box gets Cancel, so Change must stop there.
                Reply = DialogResult.Cancel
                form.Button_Change.PerformClick()
                Assert.Equal({"Click 'OK' to change function."}, Shown)
                Start(form)
                ' The values read by the first Start come back unchanged.
                Assert.Equal(read, Selected(form))
            End Sub)
    End Sub

    <Fact>
    Public Sub Undo_PutsBackValuesAndIdReadAtStart()
        Run(Sub(form)
                Start(form)
                Dim read = Selected(form)
                Dim id As String = form.TextBox_ID.Text
                Advance(form)
                form.TextBox_ID.Text = "OTHER"
                ' Undo restores the Start values without a new read; only its confirm box appears.
                form.Button_Undo.PerformClick()
                Assert.Equal({"Click 'OK' to undo."}, Shown)
                Assert.Equal(read, Selected(form))
                Assert.Equal(id, form.TextBox_ID.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AutoConnect_FindsTheBalanceFramingAndSavesIt()
        ' The balance now answers only at 9600 baud, 8 bits and no parity, while Run saves
        ' 2400,7,Even, so Auto Setting has to search.
        Environment.SetEnvironmentVariable("BALANCE_FRAMING", "9600,8,None")
        Try
            Run(Sub(form)
                    form.Button_AutoSetting.PerformClick()
                    Assert.Equal({"Successfully completed."}, Shown)
                    Assert.True(form.BPS_9600.Checked AndAlso form.LENGTH_8.Checked AndAlso form.PARITY_NONE.Checked)
                    Assert.False(form.BPS_2400.Checked OrElse form.LENGTH_7.Checked OrElse form.PARITY_EVEN.Checked)
                    With WindowsApplication1.My.MySettings.Default
                        ' Parity 0 is Parity.None: the saved framing matches the menu.
                        Assert.Equal({9600, 8, 0}, {CInt(.BPS), CInt(.Length), .Parity})
                    End With
                    ' A Start with the found framing reads all three pages.
                    Start(form)
                    Assert.Equal(3, form.TabControl1.TabPages.Count)
                End Sub)
        Finally
            ' Cleared so later tests get the balance's 2400,7,Even.
            Environment.SetEnvironmentVariable("BALANCE_FRAMING", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AutoConnect_NoAnswerRestoresDefaults()
        Run(Sub(form)
                ' COM2 has nothing attached, so no framing answers.
                form.ComboBox_Com.SelectedIndex = 1
                form.Button_AutoSetting.PerformClick()
                Assert.Equal({"Communication Error!  "}, Shown)
                Assert.True(form.BPS_2400.Checked AndAlso form.LENGTH_7.Checked AndAlso form.PARITY_EVEN.Checked)
                With WindowsApplication1.My.MySettings.Default
                    ' 2 is Parity.Even: the defaults replace the 9600,8,None that Run saved.
                    Assert.Equal({2400, 7, 2}, {CInt(.BPS), CInt(.Length), .Parity})
                End With
            End Sub, 9600, 8, 0)
    End Sub

    ' The menu's framing is the next open's, and Start saves it: another baud rate loses every reply,
    ' another parity raises parity errors; the balance's own reads the tables.
    <Fact>
    Public Sub Menu_FramingIsUsedByStartAndSaved()
        Run(Sub(form)
                form.BPS_9600.PerformClick()
                ' At 9600 the balance's 2400-baud replies are dropped, so this Start times out,
                ' yet 9600 is still saved.
                Start(form)
                Assert.Equal(9600, CInt(WindowsApplication1.My.MySettings.Default.BPS))
                form.BPS_2400.PerformClick()
                form.PARITY_ODD.PerformClick()
                ' At 2400 with odd parity each reply raises a parity error instead, giving the
                ' second timeout; Parity 1 is Odd.
                Start(form)
                Assert.Equal(1, WindowsApplication1.My.MySettings.Default.Parity)
                Assert.Equal({"Serial Port Read Timed Out!  ", "Serial Port Read Timed Out!  "}, Shown)
                form.PARITY_EVEN.PerformClick()
                ' The balance's own framing reads the tables again.
                Start(form)
                Assert.Equal(3, form.TabControl1.TabPages.Count)
                Assert.Equal(2, WindowsApplication1.My.MySettings.Default.Parity)
            End Sub)
    End Sub

    <Fact>
    Public Sub Start_NothingAttachedTimesOutAndEnablesControls()
        Run(Sub(form)
                form.ComboBox_Com.SelectedIndex = 1
                ' COM2 opens but never answers: one timeout, the port closed, the connection
                ' controls back, and Change off since no table was read.
                Start(form)
                Assert.Equal({"Serial Port Read Timed Out!  "}, Shown)
                Assert.False(form.SerialPort1.IsOpen)
                Assert.True(form.ComboBox_Com.Enabled AndAlso form.Button_Start.Enabled AndAlso form.Button_AutoSetting.Enabled AndAlso form.RS232CToolStripMenuItem.Enabled)
                Assert.False(form.Button_Change.Enabled)
            End Sub)
    End Sub

    ' No port chosen, or one that cannot be opened.
    <Theory>
    <InlineData("")>
    <InlineData("COM9  Gone")>
    Public Sub Start_WithoutPortCannotOpen(ByVal port As String)
        Run(Sub(form)
                form.ComboBox_Com.Items.Clear()
                ' An item naming a port that is not on the line; Add returns its index, which is
                ' then selected. The empty case leaves no port chosen.
                If port <> "" Then form.ComboBox_Com.SelectedIndex = form.ComboBox_Com.Items.Add(port)
                Start(form)
                Assert.Equal({"Can not Open!" & vbCr & "Please Check Setting of Com Port."}, Shown)
                Assert.True(form.Button_Start.Enabled AndAlso form.ComboBox_Com.Enabled)
            End Sub)
    End Sub

    ' A table that comes in one chunk: each of its lines is read, none merged into the next.
    <Fact>
    Public Sub Start_ReadsATableThatArrivesInOneChunk()
        Run(Sub(form)
                ' COM2 keeps device replies out of the buffer, so only the injected chunk is read.
                form.ComboBox_Com.SelectedIndex = 1
                Member(form, "RsOpen")
                Dim table As New Thread(Sub()
                                            Thread.Sleep(100)
                                            ' All three lines go into the port's buffer at once,
                                            ' then Form1's DataReceived handler runs once, with
                                            ' event arguments built through their internal
                                            ' constructor.
                                            CType(Member(form.SerialPort1, "received"), Text.StringBuilder).Append("0,A,One" & vbCrLf & "1,B,Two" & vbCrLf & "END" & vbCrLf)
                                            Member(form, "DataReceived", form.SerialPort1, Activator.CreateInstance(GetType(IO.Ports.SerialDataReceivedEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {IO.Ports.SerialData.Chars}, Nothing))
                                        End Sub)
                table.Start()
                ' CAT_Check waits on the UI thread until the thread's lines arrive; 0 means it
                ' read the table.
                Assert.Equal(0, CInt(Member(form, "CAT_Check")))
                ' END closes the table and is not counted in Cat_Num.
                Assert.Equal({"0,A,One", "1,B,Two"}, CType(Member(form, "Cat_All"), String()).Take(CInt(Member(form, "Cat_Num"))))
                Member(form, "RsClose")
            End Sub)
    End Sub

    ' Tables longer than the bar counts, as though 95 steps were done before: reading and writing
    ' end with the bar full.
    <Fact>
    Public Sub Progress_StopsFullPastItsCount()
        Run(Sub(form)
                Start(form)
                Member(form, "RsOpen")
                ' 95 plus the seven function lines is 102, so the bar has to stop at 100.
                SetMember(form, "Progress", 95)
                Assert.Equal(0, CInt(Member(form, "FNC_Check")))
                SetMember(form, "Progress", 95)
                ' Fnc_write starts from 95 again and must also end with the bar at 100.
                Assert.Equal(0, CInt(Member(form, "Fnc_write")))
                Assert.Equal(100, form.ProgressBar1.Value)
                Member(form, "RsClose")
            End Sub)
    End Sub

    ' A reply whose header is not the query's is error 3, "Recieve Data Error!".
    <Fact>
    Public Sub Reply_WithWrongHeaderIsReceiveError()
        Run(Sub(form)
                Dim answer As New Thread(Sub()
                                             Thread.Sleep(100)
                                             ' No port is open: the thread plays the monitor's
                                             ' part, setting the reply and its flag while TN_Check
                                             ' waits.
                                             SetMember(form, "RecvDat", "SN,1")
                                             SetMember(form, "Recv_Flag", True)
                                         End Sub)
                answer.Start()
                ' TN_Check expects a TN header, so "SN,1" yields the error code that Error_Disp
                ' turns into its message.
                Dim code As Integer = CInt(Member(form, "TN_Check"))
                Member(form, "Error_Disp", code)
                Assert.Equal({"Recieve Data Error!  "}, Shown)
            End Sub)
    End Sub

End Class
