' Drives a weighing balance over a serial port. The port list comes from a WMI query, and the port
' format is kept in three buffers that are saved to My.Settings. Commands go out as text lines
' ending in CR LF. DataReceived runs on the serial thread, splits the incoming characters into
' lines, puts each line in RecvDat and raises Recv_Flag. Readers on the UI thread poll that flag
' against the shared Stopwatch sw and clear it once they have used the line. Start reads the
' balance's identity and its category and function tables, then builds the function tabs; Change
' writes the chosen values back with a read-modify-write per address; the Weighing tab shows a
' live reading on a timer.
Imports System.Text
Imports System.IO.Ports

Public Class Form1

#Region " Global Variable "

    ' --- Serial Global Variable'---
    Dim RecvDat As String
    Dim SendDat As String
    ''' <summary>
    ''' Holds the text after the last CR of a chunk until a later chunk brings the CR that ends the
    ''' line.
    ''' </summary>
    Dim NextDat As String
    Dim RecvLen As Short
    ''' <summary>
    ''' Set on the serial thread when RecvDat holds a full line. Cleared by StartCommand and by each
    ''' reader once it has consumed the line; the next line waits for that while the port is open.
    ''' </summary>
    Dim Recv_Flag As Boolean
    ''' <summary>
    ''' Set by SerialPort1_ErrorReceived on a receive parity error. While it is set, DataReceived
    ''' drops every chunk, and only StartCommand clears it, so after a parity error nothing is
    ''' received until the next command is sent.
    ''' </summary>
    Dim ParityErr As Boolean = False

    Dim ReciveData As String
    Dim SendData As String
    Dim ReciveFlag As Boolean = False
    ''' <summary>
    ''' Set by DataReceived when more than SERIAL_TIMEOUT (1000) characters pile up in NextDat
    ''' without a CR; DataReset clears it.
    ''' </summary>
    Dim ErrorFlag As Boolean
    ''' <summary>
    ''' When True, DataReceived drops the next completed line instead of publishing it, then clears
    ''' the flag; DataReset also clears it.
    ''' </summary>
    Dim ErrorToCR As Boolean
    Dim NextData As String


    ' --- Com Port Option ---'
    Dim Bps_buff As UShort
    ''' <summary>
    ''' Length_buff, Parity_buff and Bps_buff hold the port format. Menu clicks, Auto_Connect and
    ''' LoadMySettings write them. OptionSet copies them to SerialPort1 only when RsOpen actually
    ''' opens the port, so a new value takes effect at the next open after a close.
    ''' </summary>
    Dim Length_buff As UShort
    ''' <summary>
    ''' Holds a System.IO.Ports.Parity value as an Integer; OptionSet assigns it straight to
    ''' SerialPort1.Parity.
    ''' </summary>
    Dim Parity_buff As Integer

    ' --- Catagory Global Variable'---
    Dim Cat_All(10) As String
    ''' <summary>
    ''' Number of category lines CAT_Check stored before END. The category arrays run from 0 to 10,
    ''' so they hold at most 11 categories.
    ''' </summary>
    Dim Cat_Num As Integer
    ''' <summary>
    ''' CAT_Separate fills Cat_No, Cat_Disp and Cat_Cap from fields 0, 1 and 2 of each
    ''' comma-separated line in Cat_All; CAT_Show uses Cat_Disp as the tab text.
    ''' </summary>
    Dim Cat_No(10) As String
    Dim Cat_Disp(10) As String
    Dim Cat_Cap(10) As String

    ' --- Function Global Variable'---
    Dim Fnc_All(100) As String
    ''' <summary>
    ''' Number of function lines FNC_Check stored before END; the function arrays hold indices 0 to
    ''' 100.
    ''' </summary>
    Dim Fnc_Num As Integer
    ''' <summary>
    ''' Field 0 of a function line; FNC_Show parses it as the index of the category tab that gets
    ''' the function's row.
    ''' </summary>
    Dim Fnc_Cat(100) As String
    Dim Fnc_No(100) As String
    ''' <summary>
    ''' Field 2, parsed as the highest selectable value: the function's combo box gets Limit + 1
    ''' items, and captions are read from fields 9 to 9 + Limit.
    ''' </summary>
    Dim Fnc_Limit(100) As String
    ''' <summary>
    ''' Field 3, the value the balance reported. It sets the combo's initial SelectedIndex and is
    ''' the value Fnc_Undo restores.
    ''' </summary>
    Dim Fnc_Set(100) As String
    Dim Fnc_Def(100) As String
    ''' <summary>
    ''' Field 5, the address text sent in "?EE" reads and "EE:" writes; EEP_Check compares it
    ''' against the first seven characters of the reply.
    ''' </summary>
    Dim Fnc_Adrs(100) As String
    ''' <summary>
    ''' Field 6. "0" makes Fnc_write replace byte 0 of the 16-bit word; any other text replaces byte
    ''' 1.
    ''' </summary>
    Dim Fnc_HL(100) As String
    Dim Fnc_Disp(100) As String
    Dim Fnc_Cap(100) As String
    ''' <summary>
    ''' Value captions per function. The second index runs 0 to 10, so a Limit above 10 does not
    ''' fit.
    ''' </summary>
    Dim Fnc_ValCap(100, 10) As String
    Dim Fnc_ValCap0(100) As String
    Dim Fnc_ValCap1(100) As String
    Dim Fnc_ValCap2(100) As String
    Dim Fnc_ValCap3(100) As String
    Dim Fnc_ValCap4(100) As String
    Dim Fnc_ValCap5(100) As String
    Dim Fnc_ValCap6(100) As String
    Dim Fnc_ValCap7(100) As String
    Dim Fnc_ValCap8(100) As String
    Dim Fnc_ValCap9(100) As String
    ''' <summary>
    ''' ID read by ID_Check at Start; Fnc_Undo puts it back into TextBox_ID.
    ''' </summary>
    Dim ID_Buf As String

    ''' <summary>
    ''' Step counter shared by the read and write sequences. StartRoutine_Start zeroes it, and
    ''' callers pass Progress * 100 / a PROGRESS_MAX constant to ProgressChanged.
    ''' </summary>
    Dim Progress As Integer

    Dim Fnc_Change(100) As Integer

    ''' <summary>
    ''' Word that EEP_Check parses from the "?EE" reply; Fnc_write changes one byte of it and writes
    ''' it back to the same address.
    ''' </summary>
    Dim EEP_Val As Short

    ' --- COMPORT用変数'---
    Dim DeviceID As New List(Of String)

    Dim WeighingStart As Integer

#End Region

#Region " Constant "

    ''' <summary>
    ''' Milliseconds a single-reply reader waits for its line. DataReceived also uses it as a
    ''' character limit for text without a CR.
    ''' </summary>
    Const SERIAL_TIMEOUT As Integer = 1000
    ''' <summary>
    ''' Milliseconds Auto_Connect waits for "BALANCE" on each try before moving on.
    ''' </summary>
    Const SERIAL_SWITCH As Integer = 500
    ''' <summary>
    ''' Milliseconds CAT_Check and FNC_Check allow between table lines; the stopwatch restarts after
    ''' each line, so a long table is never cut off by its total time.
    ''' </summary>
    Const SERIAL_FUNCTION As Integer = 5000

    ''' <summary>
    ''' These codes are the cases of Error_Disp.
    ''' </summary>
    Const OK As Integer = 0
    Const ERROR_COMOPEN As Integer = 1
    Const ERROR_COMMUNICATE As Integer = 2
    Const ERROR_RXDATA As Integer = 3
    Const ERROR_SERIALTIMEOUT As Integer = 4
    Const ERROR_WEIGHINGFORMAT As Integer = 5

    ''' <summary>
    ''' Divisors for Progress * 100. With 100 each step is one percent, so Progress 37 shows 37%.
    ''' </summary>
    Const PROGRESS_MAX_START As Integer = 100
    Const PROGRESS_MAX_AUTO As Integer = 54
    Const PROGRESS_MAX_CHANGE As Integer = 100

    ' ACK (06h), the balance's answer to a write.
    Const vbAck As String = Chr(6)

#End Region

#Region " Form Autoload "

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load order matters. ComPortCheck fills and selects the port list, OptionReset applies
        ' defaults to that selection, and LoadMySettings then overrides the defaults with the
        ' saved values.
        Update_Button()
        'Com Combobox Modification
        ComPortCheck()
        ' OptionReset takes the combo's selected item, so it has to follow ComPortCheck.
        OptionReset()
        LoadMySettings()
        ' Function_PN(0) turns off every setup control. The calls after it turn back on only
        ' Start, Auto setting, the COM box and the RS232C menu, so ID, Change, Undo and the
        ' function tabs stay off until a read sequence ends.
        Function_PN(0) 'FUNCTION TAB BUTTON DISABLE
        Weighing_PN(0)
        Weighing_Reset()
        Start_PN(1)
        Auto_PN(1)
        COM_PN(1)
        RS232C_StripMenu_PN(1)
        ProgressInit()
        Progress_ED(False)
        sw.Reset()
        Timer_Blink.Start()
    End Sub

#End Region

#Region " Button Event "

    ' --- Start Button'---
    Private Sub Button_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Start.Click
        ' Each check below returns an error code. The first failure shows its message, closes the
        ' port, turns back on only the connection controls through StartRoutine_Error and leaves.
        ' When the port text is empty only the message is shown; the commands at the end still
        ' run, and StartCommand writes nothing while the port is closed.
        Dim COM_ERR As Integer

        'RS232C SETTINGS
        ' Disables every function control and the mode tab first. Progress pumps DoEvents during
        ' the exchange, and a second click could otherwise start another sequence.
        StartRoutine_Start()    'Stop Command 20130218
        If ComboBox_Com.Text = "" Then
            ErrorMessage_Com()
        Else
            COM_ERR = RsOpen()
            If Not COM_ERR = OK Then
                Error_Disp(COM_ERR)
                RsClose()
                StartRoutine_Error()
                Exit Sub
            End If
            ' The port was opened here; the check guards the whole read sequence.
            If SerialPort1.IsOpen Then
                SaveMySettings()
                '--- Display Reset'---
                DispReset()
                ' Removes the old tabs so that CAT_Show's new pages take indices 0 up to Cat_Num -
                ' 1, matching the category numbers FNC_Show looks up.
                Tab_Clear()
                ' Sends "C" and waits 1 s before the first query. TN_Check's StartCommand then
                ' clears Recv_Flag, so any reply to "C" is dropped.
                Send_C()
                'TN CHECK'---
                COM_ERR = TN_Check()
                If Not COM_ERR = OK Then
                    Error_Disp(COM_ERR)
                    RsClose()   'Close Command 20130218
                    StartRoutine_Error()    'Stop Command 20130218
                    Exit Sub
                End If
                'SN CHECK'---
                COM_ERR = SN_Check()
                If Not COM_ERR = OK Then
                    Error_Disp(COM_ERR)
                    RsClose()   'Close Command 20130218
                    StartRoutine_Error()    'Stop Command 20130218
                    Exit Sub
                End If
                'ID CHECK'---
                COM_ERR = ID_Check()
                If Not COM_ERR = OK Then
                    Error_Disp(COM_ERR)
                    RsClose()   'Close Command 20130218
                    StartRoutine_Error()    'Stop Command 20130218
                    Exit Sub
                End If
                'CAT CHECK'---
                COM_ERR = CAT_Check()
                If Not COM_ERR = OK Then
                    Error_Disp(COM_ERR)
                    RsClose()   'Close Command 20130218
                    StartRoutine_Error()    'Stop Command 20130218
                    Exit Sub
                End If
                'FNC CHECK'---
                COM_ERR = FNC_Check()
                If Not COM_ERR = OK Then
                    Error_Disp(COM_ERR)
                    RsClose()   'Close Command 20130218
                    StartRoutine_Error()    'Stop Command 20130218
                    Exit Sub
                End If
                'DATA SEPARATE'---
                CAT_Separate()
                FNC_Separate()
                CAT_Show()
                FNC_Show()
            End If
        End If

        ' ProgressChanged holds every value within 0..100, the bar's default range.
        ProgressChanged(PROGRESS_MAX_START)
        ' After a read, the balance gets "RST", a 0.5 s pause and "ON", then the port closes; each
        ' Send_ call also waits 1 s itself.
        Send_RST()
        Delay(0.5)
        Send_ON()
        RsClose()
        StartRoutine_End()

    End Sub

    Private Sub Button_AutoSetting_Click(sender As System.Object, e As System.EventArgs) Handles Button_AutoSetting.Click

        ' Auto_Connect leaves the port closed on every path. On success it has already applied and
        ' saved the found format.
        StartRoutine_Start()
        Dim auto_err As Integer
        auto_err = Auto_Connect()

        If Not auto_err = OK Then
            Error_Disp(auto_err)
        Else
            CompletedMessage()
        End If
        StartRoutine_End()

    End Sub

    ' --- Change Button'---
    Private Sub Button_Change_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Change.Click
        ' Only OK goes on. The sequence is: open, save the port options, "RST" and "FAM", the ID
        ' write, then one read-modify-write per function, "RST" and close.
        Dim result As DialogResult
        Dim COM_ERR As Integer
        result = MessageBox.Show("Click 'OK' to change function.", "Confirmation",
                                    MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        'Cancel Click時処理'--- Return to MainForm Load
        If (result = DialogResult.Cancel) Then
            Return
        End If

        StartRoutine_Start()
        'SerialPort Open'---
        COM_ERR = RsOpen()
        ' A failed open shows the port message directly instead of going through Error_Disp.
        If Not COM_ERR = OK Then
            ErrorMessage_Com()
            StartRoutine_End()
            Return
        End If
        ' --- Reserve Com Port Options ---'
        SaveMySettings()

        'Rs232c
        '--- Change RST,EEP Setting ---'
        RST_FAM_OFF()
        ' ID_Write does not wait for a reply and counts one progress step against
        ' PROGRESS_MAX_CHANGE.
        ID_Write()
        ' Each function adds two progress steps (read and ACK) and the ID adds one. Past 49
        ' functions the bar stays full.
        COM_ERR = Fnc_write()
        ' "RST" is sent even after a failed write, and the result is shown only after the port is
        ' closed and the controls are turned back on.
        Send_RST()
        RsClose()
        StartRoutine_End()
        If Not COM_ERR = OK Then
            Error_Disp(COM_ERR)
        Else
            CompletedMessage()
        End If
    End Sub

    ' --- Undo Button'---
    Private Sub Button_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Undo.Click
        ' Touches no serial line; it only puts the combos and the ID box back to the values read
        ' at the last Start.
        Dim result As DialogResult

        result = MessageBox.Show("Click 'OK' to undo.", "Confirmation",
                                    MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)

        'Cancel Click時処理'--- Return to MainForm Load
        If (result = DialogResult.Cancel) Then
            Return
        End If

        Fnc_Undo()

    End Sub

#End Region

#Region " TabControl Event "

    Private Sub TabControl_Mode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl_Mode.SelectedIndexChanged
        ' Leaving the Weighing tab stops monitoring. "C" is sent before the close so that it
        ' reaches the balance, then the timer stops and the labels are reset.
        Send_C()
        Timer_Monitor.Stop()
        RsClose()
        Weighing_PN(0)
        Weighing_Reset()
    End Sub

#End Region

#Region " Weighing Tab Button Event "

    Private Sub Button_Wstart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Wstart.Click
        Dim COM_ERR As Integer

        'RS232C SETTINGS
        If ComboBox_Com.Text = "" Then
            ErrorMessage_Com()
        Else
            ' An open port that failed is closed and the Weighing controls are put back to their
            ' idle state.
            COM_ERR = RsOpen()
            If Not COM_ERR = OK Then
                Error_Disp(COM_ERR)
                RsClose()
                Weighing_PN(0)
                Weighing_Reset()
                Exit Sub
            End If
            If SerialPort1.IsOpen Then
                ' "SIR" is sent before the timer starts. Send_SIR's 1 s DoEvents wait runs first,
                ' and the first lines wait in DataReceived until the timer clears Recv_Flag.
                Send_SIR()
                Timer_Monitor.Start()
                Weighing_PN(1)
            End If
        End If

    End Sub

    Private Sub Button_Wstop_Click(sender As System.Object, e As System.EventArgs) Handles Button_Wstop.Click
        ' Same teardown as changing tabs: "C" is sent first, then the timer stops and the port
        ' closes.
        Send_C()
        Timer_Monitor.Stop()
        RsClose()
        Weighing_PN(0)
        Weighing_Reset()

    End Sub

    Private Sub Button_Rezero_Click(sender As System.Object, e As System.EventArgs) Handles Button_Rezero.Click
        ' Send_R waits 1 s while pumping DoEvents, so the monitor timer keeps handling lines
        ' during the wait. The labels are cleared afterwards, and the next status line fills them
        ' again.
        Send_R()
        Label_ST.Text = ""
        Label_Response.Text = ""

    End Sub


    Private Sub Button_Calin_Click(sender As System.Object, e As System.EventArgs) Handles Button_Calin.Click
        ' Like Rezero: the command goes first, then the stable mark and the response label are
        ' cleared.
        Send_CAL()
        Label_ST.Text = ""
        Label_Response.Text = ""

    End Sub
    Private Sub Button_Calout_Click(sender As System.Object, e As System.EventArgs) Handles Button_Calout.Click
        Send_EXC()
        Label_ST.Text = ""
        Label_Response.Text = ""

    End Sub

    Private Sub Button_Mode_Click(sender As System.Object, e As System.EventArgs) Handles Button_Mode.Click
        Send_U()

    End Sub

    Private Sub Button_Range_Click(sender As System.Object, e As System.EventArgs) Handles Button_Range.Click
        Send_RNG()

    End Sub

    Private Sub Button_Enter_Click(sender As System.Object, e As System.EventArgs) Handles Button_Enter.Click
        Send_PRT()

    End Sub

#End Region

#Region " Weighing Tab Timer Event "

    Private Sub Timer_Monitor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Monitor.Tick

        Dim i As Short

        ' The 10 ms tick handles one completed line. A line that completes before it is handled
        ' waits on the serial thread for the next tick.
        If Recv_Flag Then

            ' LFだったら捨てる．
            ' dev/ttyS0などから直結の場合、送信要求ごとにLFが付く場合がある．
            If Strings.Left(RecvDat, 1) = vbLf Then
                ' Strips one leading LF so that the header tests below see the line's own first
                ' character.
                RecvDat = Strings.Right(RecvDat, Len(RecvDat) - 1)
            End If

            '--- Character Check and Convert ---
            '--- Data Replacement in Lael_Weighning ---
            '--- Display Incoming Weighing ---
            i = Character_Check()
            ' Character_Check returns 0 for lines it handles itself (empty lines, ACK, "@" status
            ' replies); those need no weight parsing, so the line is released at once.
            If i = 0 Then
                Recv_Flag = False
            Else

                ' 1 and 2 are the positive and negative overload forms, and ERROR_WEIGHINGFORMAT
                ' ends monitoring.
                Select Case Weighing_Format_Check()
                    Case OK
                        Weighing_Check()
                        Stable_Check()
                    ' Overload replaces the reading with an E marker and clears the stable mark.
                    Case 1
                        Label_Weighing.Text = "      E      "
                        Label_ST.Text = ""
                    Case 2
                        Label_Weighing.Text = "     -E      "
                        Label_ST.Text = ""
                    Case ERROR_WEIGHINGFORMAT
                        ' The timer stops before the message box, so no further tick runs while it
                        ' is shown.
                        Timer_Monitor.Stop()    'Stop Command 20130218
                        ErrorMessage_WeighingFormat()
                        RsClose()   'Close Command 20130218
                        Weighing_PN(0)    'Stop Command 20130218
                        Weighing_Reset()  'Stop Command 20130218
                End Select

                ' Clearing the flag lets DataReceived, which may be sleeping on it, publish the
                ' next line.
                Recv_Flag = False
            End If

        End If

    End Sub

    Private Sub Timer_Blink_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Blink.Tick
        ' Static keeps count between ticks, so the icon alternates on each tick while the port is
        ' open and shows the idle icon while it is closed.
        Static count As Short

        ' The icon shows whether SerialPort1 is open, whichever sequence opened it.
        If SerialPort1.IsOpen Then
            count = (count + 1) Mod 2
            If count = 0 Then
                Icon = My.Resources.MISC13
            Else
                Icon = My.Resources.MISC15
            End If
        Else
            Icon = My.Resources.AD4212D
        End If


    End Sub

#End Region

#Region " Start Routine Sub "

    Private Sub StartRoutine_Start()
        ' Progress restarts at 0 for each sequence, so the bar counts only this run's steps.
        Function_PN(0)
        TabControl_Mode.Enabled = False
        Progress = 0
        Progress_ED(True)
    End Sub

    Private Sub StartRoutine_End()
        ' Turns back on every setup control, including ID, Change, Undo and the function tabs, and
        ' hides the bar.
        Function_PN(1)
        TabControl_Mode.Enabled = True
        Progress_ED(False)
    End Sub

    Private Sub StartRoutine_Error()
        ' Turns back on only the connection controls; the function controls stay off after a read
        ' failed.
        Start_PN(1)
        Auto_PN(1)
        COM_PN(1)
        RS232C_StripMenu_PN(1)
        TabControl_Mode.Enabled = True
        Progress_ED(False)
    End Sub

#End Region

#Region " RS Control Sub "

    '*********************************************
    'RS232C SubProgram
    '*********************************************

    ' --- Rs232c Open'---
    Private Function RsOpen()

        ' An open port is left as it is and OK is returned, so buffer changes apply only after a
        ' close. Any exception from Open becomes ERROR_COMOPEN.
        If Not SerialPort1.IsOpen Then
            OptionSet()

            Try
                SerialPort1.Open()
                ' Discarding the input keeps bytes that arrived before the open from being joined
                ' into the first line.
                SerialPort1.DiscardInBuffer()
            Catch
                Return ERROR_COMOPEN
            End Try
        End If

        Return OK
    End Function

    ' --- Rs232c Close'---
    Private Sub RsClose()

        If SerialPort1.IsOpen Then
            SerialPort1.Close()
        End If

    End Sub

    ' --- Rs232c Start Command'---
    Private Sub StartCommand(ByVal Command As String)
        ' Clearing Recv_Flag before the write drops any reply still unread and releases
        ' DataReceived if it is waiting. Clearing ParityErr turns reception back on after a parity
        ' error.
        Recv_Flag = False
        ParityErr = False
        ' Every command ends in CR LF; nothing is written while the port is closed.
        Command = Command + vbCrLf

        If SerialPort1.IsOpen Then
            SerialPort1.Write(Command)
        End If
    End Sub

    ' --- Rs232c Receive Data'---

    Private Sub DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' Runs on the serial port's worker thread, not the UI thread, so the polling loops below
        ' see Recv_Flag change while they spin. After a parity error, every chunk is dropped until
        ' StartCommand clears ParityErr. A line ends at a CR. RecvDat gets the carried NextDat
        ' plus the text before the first CR in this chunk, then each further line in turn. Example:
        ' NextDat "ST,+00" and chunk "12.34  g" CR LF give RecvDat "ST,+0012.34  g" and NextDat "".
        Dim cr_index As Integer
        Dim recvChunk As String

        '----------------------------------------------------
        ' データ受信イベント発生  Form Open後の変化点を検出する．
        '----------------------------------------------------
        If e.EventType = System.IO.Ports.SerialData.Chars Then

            ' parity errorがあればdiscardして、受信しない
            If ParityErr Then Exit Sub

            ' ReadExisting takes all buffered characters as one chunk, which can hold part of a
            ' line or several lines.
            If SerialPort1.BytesToRead > 0 Then

                recvChunk = SerialPort1.ReadExisting()
                cr_index = recvChunk.IndexOf(vbCr)

                ' Only a trailing LF is removed here; an LF right after an inner CR is trimmed in
                ' the loop below.
                If Strings.Right(recvChunk, 1) = vbLf Then
                    recvChunk = Strings.Left(recvChunk, Len(recvChunk) - 1)
                End If

                If Not cr_index = -1 Then
                    '----------------------------------------------------
                    '             'クラスメンバーに文字列代入 
                    '----------------------------------------------------
                    ' Each CR of the chunk completes a line, handed on in turn.
                    Do
                        ' A line waits until the reader has cleared Recv_Flag for the one before.
                        Do While Recv_Flag And SerialPort1.IsOpen
                            Threading.Thread.Sleep(1)
                        Loop
                        ' The wait below also ends when the port closes; the line is then
                        ' published even though the one before it was not read.
                        If ErrorToCR = False Then
                            RecvDat = NextDat + Strings.Left(recvChunk, cr_index)
                            ' RecvLen counts only this line's characters before the CR, not the
                            ' carried NextDat.
                            RecvLen = cr_index
                            Recv_Flag = True  'データを受信した
                        End If
                        ErrorToCR = False
                        ' The text after the CR, less the LF that follows it, holds the next line.
                        NextDat = ""
                        recvChunk = Strings.Right(recvChunk, Len(recvChunk) - cr_index - 1).TrimStart(ControlChars.Lf)
                        cr_index = recvChunk.IndexOf(vbCr)
                    Loop Until cr_index = -1
                    ' Text after the last CR waits in NextDat until a later chunk brings another CR.
                    NextDat = recvChunk
                Else
                    ' With no CR, the chunk only grows NextDat. Past 1000 characters ErrorFlag is
                    ' set, but the text is still kept.
                    NextDat = NextDat + recvChunk
                    If Len(NextDat) > SERIAL_TIMEOUT Then
                        ErrorFlag = True ' serial timeout
                    End If
                End If

            End If

        End If

    End Sub

    ' --- Event Handler'---
    'Com Form Paritychange'--- 
    Private Sub SerialPort1_ErrorReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles SerialPort1.ErrorReceived
        ' Only receive parity errors are recorded; other serial error types are ignored.
        If e.EventType = SerialError.RXParity Then
            ParityErr = True
        End If
    End Sub


#End Region

#Region " RS232C SubProgram "

    '*********************************************
    'RS232C SubProgram
    '*********************************************

    '----------------------------------------------------
    ' RS-232Cのオプション設定  
    '----------------------------------------------------

    Private Sub OptionSet()
        Dim parsedText As String
        Dim indexLoc As Integer

        ' The port name is the text before the first space of an item "COMn  name". With no item
        ' selected (no port listed), the port name stays as it was.
        If Not ComboBox_Com.SelectedItem Is Nothing Then
            parsedText = ComboBox_Com.SelectedItem.ToString
            ' Items are built as "COM" + number + two spaces + name, so the first space ends the
            ' port name: "COM3  USB Serial Port " gives "COM3".
            indexLoc = parsedText.IndexOf(" ")

            ' Setting of PortName
            SerialPort1.PortName = parsedText.Substring(0, indexLoc)
        End If

        '通信速度を設定()
        SerialPort1.BaudRate = Bps_buff

        'データビットの設定
        SerialPort1.DataBits = Length_buff

        'パリティビットの設定
        SerialPort1.Parity = Parity_buff

        'ストップビットの設定
        SerialPort1.StopBits = StopBits.One


    End Sub

    Private Sub OptionReset()
        'Initial Value of COM Port Option
        Bps_buff = 2400
        Length_buff = 7
        Parity_buff = Parity.Even

        ' OptionSet takes the selected COM item, so ComPortCheck must run before this.
        OptionSet()

        ' WriteTimeout limits each SerialPort1.Write in StartCommand to 2000 ms.
        SerialPort1.WriteTimeout = 2000
        SerialPort1.ReadTimeout = 2000
    End Sub

    Private Function Auto_Connect() As Integer

        Dim baudBuf() As Integer = {2400, 600, 1200, 4800, 9600, 19200}
        Dim lengthBuf() As Integer = {7, 7, 8}
        ' Paired by index with lengthBuf: 7/even, 7/odd, 8/none.
        Dim parityBuf() As Integer = {Parity.Even, Parity.Odd, Parity.None}

        Dim i As Integer
        Dim COM_ERR As Integer
        Dim RESPONSE As String
        Dim baudIndex As Integer, lengthIndex As Integer

        ' Tries 6 baud rates × 3 formats × 3 tries each, 54 tries in all. Progress adds 1 per
        ' format and 1 per try, 72 steps in all, so the bar reaches at most 72% before the
        ' fallback.
        For baudIndex = 0 To 5
            Bps_buff = baudBuf(baudIndex)
            For lengthIndex = 0 To 2
                Length_buff = lengthBuf(lengthIndex)
                Parity_buff = parityBuf(lengthIndex)

                ' Progress adds up across formats and is divided by PROGRESS_MAX_START, not by the
                ' number of tries.
                Progress = Progress + 1
                ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

                ' Each try reopens the port. The previous try closed it, so RsOpen's OptionSet
                ' applies the current buffers.
                For i = 0 To 2

                    COM_ERR = RsOpen()
                    If Not COM_ERR = OK Then
                        Return COM_ERR
                    End If

                    ' "C" and the 0.2 s pause come first. The next StartCommand clears Recv_Flag,
                    ' so any reply to "C" is dropped and only the "?CNCT" answer is tested.
                    StartCommand("C")
                    Delay(0.2)

                    ' The balance must answer with a line that is exactly "BALANCE".
                    StartCommand("?CNCT")

                    sw.Reset()
                    sw.Start()

                    Do
                        ' The first line decides the try. Any other text closes the port, and the
                        ' loop then only waits out SERIAL_SWITCH.
                        If Recv_Flag Then
                            RESPONSE = RecvDat

                            ' On a match the port is closed first; Auto_Apply then checks the menu
                            ' items for the working format and saves it.
                            If RESPONSE = "BALANCE" Then
                                Recv_Flag = False
                                RsClose()
                                sw.Stop()
                                Auto_Apply()
                                ProgressChanged(100)
                                Return OK
                            End If

                            Recv_Flag = False
                            RsClose()
                        End If
                        ' Each try lasts until sw passes 500 ms, whether or not a wrong line came
                        ' in.
                        COM_ERR = timeout_comp(SERIAL_SWITCH)
                        If COM_ERR > 0 Then
                            RsClose()
                            sw.Stop()
                            Exit Do
                        End If
                    Loop

                    Progress = Progress + 1
                    ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

                Next
            Next
        Next

        ' Drops a line that may have arrived after the last try.
        Recv_Flag = False

        ' When nothing answers, the defaults are restored and saved, and the function returns
        ' ERROR_COMMUNICATE.
        Bps_buff = 2400
        Length_buff = 7
        Parity_buff = Parity.Even

        ' Writes the default format to the menu checks and to My.Settings, so a failed search
        ' still leaves 2400/7/even saved.
        Auto_Apply()

        Return ERROR_COMMUNICATE

    End Function

#End Region

#Region " Com Port Function "

    Private Sub ComPortCheck()
        Dim i As Integer
        Dim j As Short
        Dim tmp() As String
        Dim comNo() As String
        Dim objWMIService, colItems
        Dim objItem

        ' Late-bound WMI query for Plug and Play entities of one fixed device class whose names
        ' contain "(COM".
        objWMIService = GetObject("winmgmts:\\.\root\cimv2")  ' get wmi service
        colItems = objWMIService.ExecQuery("Select * from Win32_PNPEntity Where (ClassGuid = '{4D36E978-E325-11CE-BFC1-08002BE10318}') and (Name like '%(COM%)')")
        ComboBox_Com.Items.Clear()
        DeviceID.Clear()
        ' j tracks the longest name before "(COM", with 7 as the minimum; only the DropDown
        ' handler turns this value into a width.
        j = 7 'Length Adjust

        i = colItems.Count

        If Not i = 0 Then
            For Each objItem In colItems
                ' Items report names like "USB Serial Port (COM3)". tmp(0) is the text before
                ' "(COM" and comNo(0) is the number, giving "COM3  USB Serial Port ".
                tmp = Split(objItem.Name, "(COM")   'split string
                If Len(tmp(0)) > j Then j = Len(tmp(0))
                comNo = Split(tmp(1), ")")
                ' DeviceID keeps the bare port names in the same order as the combo items.
                DeviceID.Add("COM" & comNo(0))
                ComboBox_Com.Items.Add("COM" & comNo(0) & "  " & tmp(0))
            Next
        End If


        ' Picks the first port when none is selected, so OptionSet has an item to parse.
        If ComboBox_Com.SelectedIndex = -1 And Not ComboBox_Com.Items.Count = 0 Then
            ComboBox_Com.SelectedIndex = 0
        End If

    End Sub

    Private Sub ComboBox_COM_DropDown(sender As Object, e As System.EventArgs) Handles ComboBox_Com.DropDown
        Dim i As Integer
        Dim j As Short
        Dim tmp() As String
        Dim comNo() As String
        Dim objWMIService, colItems

        Dim objItem

        ' Queries the ports again each time the list opens, so adapters plugged in later show up.
        objWMIService = GetObject("winmgmts:\\.\root\cimv2")  ' get wmi service
        colItems = objWMIService.ExecQuery("Select * from Win32_PNPEntity Where (ClassGuid = '{4D36E978-E325-11CE-BFC1-08002BE10318}') and (Name like '%(COM%)')")

        ' Clearing the items also clears the selection; DropDownClosed picks the first item again
        ' if the user picks none.
        ComboBox_Com.Items.Clear()
        DeviceID.Clear()
        j = 7 'Length Adjust

        i = colItems.Count

        If Not i = 0 Then
            For Each objItem In colItems
                tmp = Split(objItem.Name, "(COM")   'split string
                If Len(tmp(0)) > j Then j = Len(tmp(0))

                comNo = Split(tmp(1), ")")
                DeviceID.Add("COM" & comNo(0))
                ComboBox_Com.Items.Add("COM" & comNo(0) & "  " & tmp(0))
            Next
        End If

        ' Width follows the longest name: "USB Serial Port (COM3)" gives a prefix of 16 characters
        ' and (16 + 5) * 10 = 210 pixels.
        ComboBox_Com.DropDownWidth = (j + 5) * 10

    End Sub


    Private Sub ComboBox_COM_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Com.DropDownClosed
        ' Keeps a port selected after the list is rebuilt, as long as any port exists.
        If ComboBox_Com.SelectedIndex = -1 And Not ComboBox_Com.Items.Count = 0 Then
            ComboBox_Com.SelectedIndex = 0
        End If
    End Sub

#End Region

#Region " Menu_Constituent "

    '*********************************************
    'RS232C Menu Constituent
    '*********************************************

    Private Sub COM_PN(ByVal Y_N As Byte)
        ' In these _PN helpers 1 turns the control on and any other value turns it off.
        If Y_N = 1 Then
            ComboBox_Com.Enabled = True
        Else
            ComboBox_Com.Enabled = False
        End If
    End Sub

    Private Sub RS232C_StripMenu_PN(ByVal Y_N As Byte)
        If Y_N = 1 Then
            RS232CToolStripMenuItem.Enabled = True
        Else
            RS232CToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub Start_PN(ByVal Y_N As Byte)
        If Y_N = 1 Then
            Button_Start.Enabled = True
        Else
            Button_Start.Enabled = False
        End If
    End Sub

    Private Sub Auto_PN(ByVal Y_N As Byte)
        If Y_N = 1 Then
            Button_AutoSetting.Enabled = True
        Else
            Button_AutoSetting.Enabled = False
        End If
    End Sub

    Private Sub ID_PN(ByVal Y_N As Byte)
        If Y_N = 1 Then
            TextBox_ID.Enabled = True
        Else
            TextBox_ID.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Turns all setup controls on or off with one call; the read and write sequences use it to
    ''' block re-entry while DoEvents runs.
    ''' </summary>
    Private Sub Function_PN(ByVal Y_N As Byte)
        If Y_N = 1 Then
            RS232CToolStripMenuItem.Enabled = True
            ComboBox_Com.Enabled = True
            Button_Start.Enabled = True
            Button_AutoSetting.Enabled = True
            TextBox_ID.Enabled = True
            TabControl1.Enabled = True
            Button_Change.Enabled = True
            Button_Undo.Enabled = True
        Else
            RS232CToolStripMenuItem.Enabled = False
            ComboBox_Com.Enabled = False
            Button_Start.Enabled = False
            Button_AutoSetting.Enabled = False
            TextBox_ID.Enabled = False
            TabControl1.Enabled = False
            Button_Change.Enabled = False
            Button_Undo.Enabled = False
        End If
    End Sub


    Private Sub Weighing_PN(ByVal Y_N As Byte)
        ' 1 is the monitoring state: the setup entry points and Wstart are off, and the balance
        ' action buttons are on. 0 is the reverse.
        If Y_N = 1 Then
            RS232CToolStripMenuItem.Enabled = False
            ComboBox_Com.Enabled = False
            Button_AutoSetting.Enabled = False
            Button_Wstart.Enabled = False
            Button_Wstop.Enabled = True
            Button_Calin.Enabled = True
            Button_Calout.Enabled = True
            Button_Mode.Enabled = True
            Button_Range.Enabled = True
            Button_Rezero.Enabled = True
            Button_Enter.Enabled = True
        Else
            RS232CToolStripMenuItem.Enabled = True
            ComboBox_Com.Enabled = True
            Button_AutoSetting.Enabled = True
            Button_Wstart.Enabled = True
            Button_Wstop.Enabled = False
            Button_Calin.Enabled = False
            Button_Calout.Enabled = False
            Button_Mode.Enabled = False
            Button_Range.Enabled = False
            Button_Rezero.Enabled = False
            Button_Enter.Enabled = False
        End If
    End Sub

    Private Sub Weighing_Reset()
        ' Shows dashes as the idle reading and clears the status marks.
        Label_Weighing.Text = "  ---------  "
        Label_ST.Text = ""
        Label_TR.Text = ""
        Label_Response.Text = ""
    End Sub

#End Region

#Region " Data Reset "

    ' --- Global Data Reset'---
    Private Sub DataReset()
        ' Clears the second set of receive fields (ReciveData, NextData, ReciveFlag, ErrorFlag,
        ' ErrorToCR); RecvDat and NextDat are not touched here.
        ReciveData = ""
        NextData = ""
        ReciveFlag = False
        ErrorFlag = False
        ErrorToCR = False
    End Sub

    Private Sub DispReset()
        ' Clears the identity fields before a Start reads them again.
        Label_TN.Text = ""
        Label_SN.Text = ""
        TextBox_ID.Text = ""
        TextBox_Date.Text = ""
        YM_Reset()
        TextBox_Time.Text = ""
        ' Shows Progress + 1 percent without advancing Progress itself; at Start, with Progress at
        ' 0, the bar shows 1%.
        ProgressChanged(Progress + 1)
    End Sub

    Private Sub YM_Reset()
        RadioButton_YMD.Checked = False
        RadioButton_MDY.Checked = False
        RadioButton_DMY.Checked = False
    End Sub

    Private Sub Bps_Check_Reset()
        BPS_600.Checked = False
        BPS_1200.Checked = False
        BPS_2400.Checked = False
        BPS_4800.Checked = False
        BPS_9600.Checked = False
        BPS_19200.Checked = False
    End Sub

    Private Sub Length_Check_Reset()
        LENGTH_7.Checked = False
        LENGTH_8.Checked = False
    End Sub
    Private Sub Parity_Check_Reset()
        PARITY_EVEN.Checked = False
        PARITY_ODD.Checked = False
        PARITY_NONE.Checked = False
    End Sub

#End Region

#Region " Menu clicked event "

    ' --- COM Port Otions'---
    Private Sub BPS_600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BPS_600.Click
        ' In each option handler the group's checks are cleared, the chosen item is checked and
        ' its buffer is set; the port picks the value up at its next open.
        Bps_Check_Reset()
        BPS_600.Checked = True
        Bps_buff = 600
    End Sub

    Private Sub BPS_1200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BPS_1200.Click
        Bps_Check_Reset()
        BPS_1200.Checked = True
        Bps_buff = 1200
    End Sub
    Private Sub BPS_2400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BPS_2400.Click
        Bps_Check_Reset()
        BPS_2400.Checked = True
        Bps_buff = 2400
    End Sub

    Private Sub BPS_4800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BPS_4800.Click
        Bps_Check_Reset()
        BPS_4800.Checked = True
        Bps_buff = 4800
    End Sub
    Private Sub BPS_9600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BPS_9600.Click
        Bps_Check_Reset()
        BPS_9600.Checked = True
        Bps_buff = 9600
    End Sub
    Private Sub BPS_19200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BPS_19200.Click
        Bps_Check_Reset()
        BPS_19200.Checked = True
        Bps_buff = 19200
    End Sub

    Private Sub LENGTH_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LENGTH_7.Click
        Length_Check_Reset()
        LENGTH_7.Checked = True
        Length_buff = 7
    End Sub
    Private Sub LENGTH_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LENGTH_8.Click
        Length_Check_Reset()
        LENGTH_8.Checked = True
        Length_buff = 8
    End Sub

    Private Sub PARITY_EVEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PARITY_EVEN.Click
        Parity_Check_Reset()
        PARITY_EVEN.Checked = True
        Parity_buff = Parity.Even
    End Sub
    Private Sub PARITY_ODD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PARITY_ODD.Click
        Parity_Check_Reset()
        PARITY_ODD.Checked = True
        Parity_buff = Parity.Odd
    End Sub
    Private Sub PARITY_NONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PARITY_NONE.Click
        Parity_Check_Reset()
        PARITY_NONE.Checked = True
        Parity_buff = Parity.None
    End Sub

#End Region

#Region " Auto Apply "

    Private Sub Auto_Apply()
        ' Brings the menu checks in line with the buffers, then saves the buffers.
        Auto_Bps_Apply()
        Auto_Length_Apply()
        Auto_Parity_Apply()
        SaveMySettings()
    End Sub

    Private Sub Auto_Bps_Apply()
        ' A value with no case, for example a saved baud rate outside the six listed, leaves the
        ' current checks as they are.
        Select Case Bps_buff
            Case 600
                Bps_Check_Reset()
                BPS_600.Checked = True
            Case 1200
                Bps_Check_Reset()
                BPS_1200.Checked = True
            Case 2400
                Bps_Check_Reset()
                BPS_2400.Checked = True
            Case 4800
                Bps_Check_Reset()
                BPS_4800.Checked = True
            Case 9600
                Bps_Check_Reset()
                BPS_9600.Checked = True
            Case 19200
                Bps_Check_Reset()
                BPS_19200.Checked = True
        End Select

    End Sub

    Private Sub Auto_Length_Apply()
        Select Case Length_buff
            Case 7
                Length_Check_Reset()
                LENGTH_7.Checked = True
            Case 8
                Length_Check_Reset()
                LENGTH_8.Checked = True
        End Select

    End Sub
    Private Sub Auto_Parity_Apply()
        Select Case Parity_buff
            Case Parity.Even
                Parity_Check_Reset()
                PARITY_EVEN.Checked = True
            Case Parity.Odd
                Parity_Check_Reset()
                PARITY_ODD.Checked = True
            Case Parity.None
                Parity_Check_Reset()
                PARITY_NONE.Checked = True
        End Select
    End Sub

#End Region

#Region " My Settings "

    Private Sub LoadMySettings()
        ' Takes the saved port text as it is. OptionSet uses the selected item rather than this
        ' text.
        ComboBox_Com.Text = My.Settings.Port
        Bps_buff = My.Settings.BPS
        Length_buff = My.Settings.Length
        Parity_buff = My.Settings.Parity

        ' Auto_Apply also saves, so the loaded values are written straight back.
        Auto_Apply()
    End Sub

    Private Sub SaveMySettings()
        ' The text is saved together with its description, as shown in the combo.
        My.Settings.Port = ComboBox_Com.Text
        My.Settings.BPS = Bps_buff
        My.Settings.Length = Length_buff
        My.Settings.Parity = Parity_buff
        My.Settings.Save()
    End Sub

#End Region

#Region " Progress Bar "

    Private Sub ProgressInit()
        ' Only the value is reset here; SaveMySettings and Progress_ED handle the rest.
        ProgressBar1.MarqueeAnimationSpeed = 25
        ProgressBar1.Value = 0
        Label_Process.Text = "0%"
        Me.Refresh()
    End Sub
    Private Sub ProgressChanged(ByVal percent As Integer)
        ' Value must be within 0..100, the default range, or this throws. Steps past the count (long
        ' tables) keep the bar full.
        ProgressBar1.Value = Math.Min(percent, ProgressBar1.Maximum)
        ' The label shows fixed text, not the percentage.
        Label_Process.Text = "Processing... "
        Me.Refresh()
        ' Repainting and pumping events here lets the bar move during the blocking read loops.
        ' Other handlers, such as timer ticks, can also run in the middle of a sequence.
        System.Windows.Forms.Application.DoEvents()
    End Sub


    Private Sub Progress_ED(ByVal Y_N As Boolean)
        ' The bar and its label are shown only while a sequence runs.
        If Y_N = True Then
            ProgressBar1.Visible = True
            Label_Process.Visible = True
        Else
            ProgressBar1.Visible = False
            Label_Process.Visible = False
        End If
    End Sub

#End Region

#Region " Error Message "

    Private Sub CompletedMessage()
        'エラーMsg'---
        MsgBox("Successfully completed.", MsgBoxStyle.OkOnly)

    End Sub
    Private Sub ErrorMessage_Com()
        'エラーMsg'---
        MsgBox("Can not Open!" & Chr(13) & "Please Check Setting of Com Port.", MsgBoxStyle.Critical)
    End Sub
    Private Sub ErrorMessage_Connect()
        'エラーMsg'---
        MsgBox("Communication Error!  ", MsgBoxStyle.Critical)
    End Sub
    Private Sub ErrorMessage_Rx()
        'エラーMsg'---
        MsgBox("Recieve Data Error!  ", MsgBoxStyle.Critical)

    End Sub
    Private Sub ErrorMessage_Timeout()
        'エラーMsg'---
        MsgBox("Serial Port Read Timed Out!  ", MsgBoxStyle.Critical)

    End Sub

    Private Sub ErrorMessage_WeighingFormat()
        'エラーMsg'---
        MsgBox("Weighing Format Error!  ", MsgBoxStyle.Critical)

    End Sub

    Private Sub Error_Disp(ByVal error_code As Integer)

        ' OK shows nothing.
        Select Case error_code
            Case OK
            Case ERROR_COMOPEN
                ErrorMessage_Com()
            Case ERROR_COMMUNICATE
                ErrorMessage_Connect()
            Case ERROR_RXDATA
                ErrorMessage_Rx()
            Case ERROR_SERIALTIMEOUT
                ErrorMessage_Timeout()
            Case ERROR_WEIGHINGFORMAT
                ErrorMessage_WeighingFormat()

        End Select

    End Sub

#End Region

#Region " Button Update "

    Private Sub Update_Button()
        ' Two-line caption built at run time.
        Button_Range.Text = "RANGE" & Environment.NewLine & "SAMPLE"

    End Sub

#End Region

#Region " Delay "

    Private Sub Delay(ByVal D As Double)
        ' Today.ToOADate * 86400 is the start of today in seconds, and Timer adds the seconds
        ' since midnight, so the deadline is absolute and a wait across midnight still ends. D =
        ' 0.5 at Timer 3600.2 gives a deadline 3600.7 s into the day.
        Dim sd As Double = Today.ToOADate * 86400 + DateAndTime.Timer + D
        ' Spins with DoEvents until the deadline, so the UI and the timers keep running during the
        ' wait.
        Do While sd > Today.ToOADate * 86400 + DateAndTime.Timer()
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

#End Region

#Region " Timeout Compare "

    ' --- Timeout Compare'---
    Dim sw As New System.Diagnostics.Stopwatch()

    ''' <summary>
    ''' sw is shared by every reader: each one resets and starts it after sending, and timeout_comp
    ''' reads it. timeout_comp returns 1 once more than T ms have passed and 0 otherwise, so T =
    ''' 1000 gives 0 at exactly 1000 ms and 1 at 1001 ms.
    ''' </summary>
    Private Function timeout_comp(ByVal T As Integer) As Integer

        Dim timeout_ms As Integer

        ' The Long ElapsedMilliseconds is narrowed to Integer before the comparison.
        timeout_ms = sw.ElapsedMilliseconds
        If timeout_ms > T Then
            Return 1    'Timeout Error
        End If

        Return 0    'Acceptable;

    End Function

#End Region

#Region " Accept Function "

    ' --- Charactor Conversion and Check'---
    Private Function Character_Check() As Integer

        ' Returns 1 only for a line that should be treated as a weight. Status replies starting
        ' with "@" update their labels here and return 0, as do empty lines and ACK.
        Dim subBufIndex As String
        Dim subBufCom As String
        Dim subBufData As String

        'CRだったら捨てる．
        'dev/ttyS0などから直結の場合、送信要求ごとにCRが付く場合がある．
        If Strings.Left(RecvDat, 1) = vbCr Then
            RecvDat = Strings.Right(RecvDat, Len(RecvDat) - 1)
        End If

        subBufData = RecvDat

        ' A line that held only a CR is empty after the strip above.
        If subBufData = "" Then
            Return 0
        Else
            subBufIndex = subBufData.Substring(0, 1)
            ' ACK answers a command and carries nothing to show.
            If subBufIndex = vbAck Then
                Return 0
            Else
                ' The first three characters choose the reply type.
                subBufCom = subBufData.Substring(0, 3)

                Select Case subBufCom
                    Case "@CH" ' Change Mode O.K
                        ' Shows the 8 characters after "@CH;", so "@CH;12345678" gives "12345678"
                        ' plus five spaces; the line needs at least 12 characters.
                        Label_Weighing.Text = subBufData.Substring(4, 8) & "     "
                        Return 0
                    Case "@AL"
                        Label_Weighing.Text = "  88888888   "
                        Return 0
                    Case "@CL"
                        Return 0
                    Case "@RE"
                        ' Only these three exact codes get a response-speed name; any other "@RE"
                        ' reply clears the label.
                        If subBufData = "@RE;12" Then
                            Label_Response.Text = "FAST"
                        ElseIf subBufData = "@RE;10" Then
                            Label_Response.Text = "MID."
                        ElseIf subBufData = "@RE;09" Then
                            Label_Response.Text = "SLOW"
                        Else
                            Label_Response.Text = ""
                        End If
                        Return 0
                    Case "@ST"
                        ' "@ST;04" alone sets the "<" mark; any other "@ST" reply clears it.
                        If subBufData = "@ST;04" Then
                            Label_TR.Text = "<"
                        Else
                            Label_TR.Text = ""
                        End If
                        Return 0
                    Case "@DP"
                        Return 0
                    Case Else
                        ' Lines without a known "@" header go on to Weighing_Format_Check.
                        Return 1
                End Select

            End If
        End If

    End Function

    Private Function Weighing_Format_Check() As Integer
        Dim subBufCom As String
        Dim strBufData As String

        strBufData = RecvDat
        ' The whole-line overload forms are tested first, because the space-padded E forms do not
        ' start with a known header.
        Select Case strBufData
            Case "OL,+9999999E+19"
                Return 1
            Case "OL,-9999999E+19"
                Return 2
            Case "        E       "
                Return 1
            Case "       -E       "
                Return 2
        End Select

        ' OK means a weight line with a known header. 1 and 2 are positive and negative overload.
        ' ERROR_WEIGHINGFORMAT is an unknown format and makes the monitor stop.
        subBufCom = strBufData.Substring(0, 3)

        Select Case subBufCom
            Case "ST,"
            Case "US,"
            Case "WT "
            Case "US "
            Case Else
                Return ERROR_WEIGHINGFORMAT
        End Select

        Return OK

    End Function

    ' --- Replace Weighing Data for Label'---
    Private Function Weighing_Check() As Integer
        ' Drops the three-character header, blanks leading zeros and moves a minus sign next to
        ' the first digit. "ST,+0012.34  g" gives "   12.34  g", and "ST,-0012.34  g" gives "
        ' -12.34  g".
        Dim sBuf As String
        Dim i As Integer
        Dim j As Integer

        sBuf = RecvDat
        sBuf = sBuf.Substring(3)
        Dim b As New StringBuilder(sBuf)

        '--- Replacement of Space in Head of Data ---
        For i = 1 To 8
            ' Scans positions 1 to 8 and stops at the first nonzero character. A zero right before
            ' "." or "," is kept, so "+00000.00" gives "     0.00". After the loop, i is the first
            ' position the scan did not blank.
            If b(i) <> "0" Then
                Exit For
            Else
                If b(i) = "0" Then
                    If b(i + 1) <> "." And b(i + 1) <> "," Then
                        b(i) = " "

                        ' A zero followed by a letter or a space is put back, so a value that is
                        ' all zeros still shows one digit.
                        If Char.IsLetter(b(i + 1)) Or b(i + 1) = " " Then
                            b(i) = "0"
                        End If

                    Else
                        Exit For
                    End If

                Else
                    If b(i) = "." And b(i) = "," Then
                        Exit For
                    End If
                End If
            End If
        Next

        '--- Replacement of "+-" and settlement of "-" event ---
        For j = 0 To 9
            ' A plus sign is blanked and ends the scan.
            If b(j) = "+" Then
                b(j) = " "
                Exit For
            ElseIf b(j) = "-" Then
                b(j) = " "
                ' The minus is moved to position i - 1, the last blanked zero, just before the
                ' first kept digit.
                b(i - 1) = "-"
            End If
        Next

        ' The whole buffer, unit included, becomes the reading.
        Label_Weighing.Text = b.ToString
        Return OK


    End Function
    Private Sub Stable_Check()

        ' "ST," and "WT " headers get the stable mark "O"; "US," and "US " clear it.
        Dim subBufCom As String
        Dim strBufData As String

        strBufData = RecvDat
        subBufCom = strBufData.Substring(0, 3)

        Select Case subBufCom
            Case "ST,", "WT "
                Label_ST.Text = "O"
            Case Else
                Label_ST.Text = ""
        End Select

    End Sub

    ' --- TN Check'---
    Private Function TN_Check() As Integer
        ' Sends "?TN" and uses the first line that comes back. A line without the "TN," prefix is
        ' ERROR_RXDATA, and no line within 1000 ms is ERROR_SERIALTIMEOUT. The loop does not pump
        ' events, so the UI waits up to a second.
        Dim Response As String
        Dim subBufCom As String
        Dim COM_ERR As Integer

        StartCommand("?TN")
        sw.Reset()
        sw.Start()

        Do
            ' Recv_Flag stays set after success; the next StartCommand clears it.
            If Recv_Flag Then
                Response = RecvDat
                subBufCom = Response.Substring(0, 3)

                ' Everything after the three-character prefix is shown as it is.
                If subBufCom = "TN," Then
                    Response = Response.Substring(3)
                    Label_TN.Text = Response
                    Exit Do
                Else
                    Return ERROR_RXDATA
                End If

            End If
            ' sw is only stopped on success; the next reader resets it anyway.
            COM_ERR = timeout_comp(SERIAL_TIMEOUT)
            If COM_ERR > 0 Then
                Return ERROR_SERIALTIMEOUT
            End If
        Loop

        sw.Stop()

        ' One progress step per successful query.
        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        Return OK

    End Function
    ' --- SN Check'---
    Private Function SN_Check()
        ' Same polling pattern as TN_Check, with the "SN," prefix and Label_SN as the target.
        Dim Response As String
        Dim COM_ERR As Integer
        Dim subBufCom As String

        StartCommand("?SN")
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then
                Response = RecvDat
                subBufCom = Response.Substring(0, 3)

                If subBufCom = "SN," Then
                    Response = Response.Substring(3)
                    Label_SN.Text = Response
                    Exit Do
                Else
                    Return ERROR_RXDATA
                End If

            End If
            COM_ERR = timeout_comp(SERIAL_TIMEOUT)
            If COM_ERR > 0 Then
                Return ERROR_SERIALTIMEOUT
            End If
        Loop

        sw.Stop()

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        Return OK

    End Function

    ' --- ID Check'---
    Private Function ID_Check()
        ' Same pattern as TN_Check; the ID is also kept in ID_Buf so that Undo can restore it.
        Dim Response As String
        Dim COM_ERR As Integer
        Dim subBufCom As String

        StartCommand("?ID")
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then
                Response = RecvDat
                subBufCom = Response.Substring(0, 3)

                If subBufCom = "ID," Then
                    ' Without ID_Buf, Undo would have no ID to restore.
                    ID_Buf = Response.Substring(3)
                    TextBox_ID.Text = ID_Buf
                    Exit Do
                Else
                    Return ERROR_RXDATA
                End If

            End If
            COM_ERR = timeout_comp(SERIAL_TIMEOUT)
            If COM_ERR > 0 Then
                Return ERROR_SERIALTIMEOUT
            End If
        Loop

        sw.Stop()

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        Return OK

    End Function

    ' --- DT Check'---
    Private Function DT_Check()
        ' Same pattern as TN_Check, reading "?DT" into TextBox_Date.
        Dim COM_ERR As Integer
        Dim subBufCom As String
        Dim Response As String

        StartCommand("?DT")
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then
                Response = RecvDat
                subBufCom = Response.Substring(0, 3)

                If subBufCom = "DT," Then
                    Response = Response.Substring(3)
                    TextBox_Date.Text = Response
                    Exit Do
                Else
                    Return ERROR_RXDATA
                End If

            End If
            COM_ERR = timeout_comp(SERIAL_TIMEOUT)
            If COM_ERR > 0 Then
                Return ERROR_SERIALTIMEOUT
            End If
        Loop

        sw.Stop()

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        Return OK

    End Function

    ' --- YM Check'---
    Private Function YM_Check()
        ' Same pattern, but the text after "YM," must be "00", "01" or "02", which check the YMD,
        ' MDY or DMY option; any other value is ERROR_RXDATA.
        Dim COM_ERR As Integer
        Dim subBufCom As String
        Dim Response As String

        StartCommand("?YM")
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then
                Response = RecvDat
                subBufCom = Response.Substring(0, 3)

                If subBufCom = "YM," Then
                    Response = Response.Substring(3)

                    ' YM_Reset cleared all three options first, so exactly one ends up checked.
                    If Response = "00" Then
                        RadioButton_YMD.Checked = True
                    ElseIf Response = "01" Then
                        RadioButton_MDY.Checked = True
                    ElseIf Response = "02" Then
                        RadioButton_DMY.Checked = True
                    Else
                        Return ERROR_RXDATA
                    End If

                    Exit Do

                Else
                    Return ERROR_RXDATA
                End If

            End If
            COM_ERR = timeout_comp(SERIAL_TIMEOUT)
            If COM_ERR > 0 Then
                Return ERROR_SERIALTIMEOUT
            End If
        Loop

        sw.Stop()

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        Return OK

    End Function

    ' --- TM Check'---
    Private Function TM_Check()
        ' Same pattern as TN_Check, reading "?TM" into TextBox_Time.
        Dim COM_ERR As Integer
        Dim subBufCom As String
        Dim Response As String

        StartCommand("?TM")
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then
                Response = RecvDat
                subBufCom = Response.Substring(0, 3)

                If subBufCom = "TM," Then
                    Response = Response.Substring(3)
                    TextBox_Time.Text = Response
                    Exit Do
                Else
                    Return ERROR_RXDATA
                End If

            End If
            COM_ERR = timeout_comp(SERIAL_TIMEOUT)
            If COM_ERR > 0 Then
                Return ERROR_SERIALTIMEOUT
            End If
        Loop

        sw.Stop()

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        Return OK

    End Function
    ' --- CAT Check'---
    Private Function CAT_Check() As Integer
        ' Collects one table line per Recv_Flag until a line that is exactly "END". For example,
        ' three category lines and then END give Cat_Num 3 and four progress steps.
        Dim COM_ERR As Integer
        Dim acceptCount As Integer

        acceptCount = 0
        COM_ERR = 0

        StartCommand("?CAT")
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then

                ' "END" is not stored, and Recv_Flag stays set until the next StartCommand.
                If RecvDat = "END" Then
                    Cat_Num = acceptCount
                    Exit Do
                Else
                    ' The twelfth line before END would fall outside Cat_All's 0 to 10 range.
                    Cat_All(acceptCount) = RecvDat
                    acceptCount = acceptCount + 1
                    ' The flag is cleared right after copying, so the serial thread can publish
                    ' the next line while this one is counted.
                    Recv_Flag = False

                    Progress = Progress + 1
                    ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

                    ' Restarting sw makes SERIAL_FUNCTION the longest gap allowed between lines,
                    ' not a limit on the whole table.
                    sw.Reset()
                    sw.Start()
                End If
            Else
                ' The timeout is checked only while no line is waiting.
                COM_ERR = timeout_comp(SERIAL_FUNCTION)
                If COM_ERR > 0 Then
                    Return ERROR_SERIALTIMEOUT
                End If
            End If

        Loop

        ' The closing step counts the END line.
        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        sw.Stop()

        Return OK


    End Function

    ' --- FNC Check'---
    Private Function FNC_Check() As Integer
        ' Same collection loop as CAT_Check, storing the function lines into Fnc_All (indices 0 to
        ' 100).
        Dim COM_ERR As Integer
        Dim acceptCount As Short

        acceptCount = 0
        COM_ERR = 0

        StartCommand("?FNC")
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then

                ' Fnc_Num is set only when END arrives; a timeout leaves it unchanged.
                If RecvDat = "END" Then
                    Fnc_Num = acceptCount
                    Exit Do
                Else
                    Fnc_All(acceptCount) = RecvDat
                    acceptCount = acceptCount + 1
                    Recv_Flag = False

                    Progress = Progress + 1
                    ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

                    sw.Reset()
                    sw.Start()
                End If
            Else
                COM_ERR = timeout_comp(SERIAL_FUNCTION)

                If COM_ERR > 0 Then
                    Return ERROR_SERIALTIMEOUT
                End If
            End If

        Loop


        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

        sw.Stop()
        Return OK

    End Function

    ' --- CAT Separate'---
    Private Sub CAT_Separate()
        ' Each category line needs at least three comma-separated fields.
        Dim i As Integer
        Dim tmp() As String

        For i = 0 To Cat_Num - 1
            ' Split keeps empty fields, so "0,,x" still gives three entries.
            tmp = Split(Cat_All(i), ",")
            Cat_No(i) = tmp(0)
            Cat_Disp(i) = tmp(1)
            Cat_Cap(i) = tmp(2)

        Next

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

    End Sub

    ' --- FNC Separate'---

    Private Sub FNC_Separate()
        ' Each function line holds nine fixed fields followed by Limit + 1 value captions.
        Dim i As Integer
        Dim j As Integer
        Dim tmp() As String

        For i = 0 To Fnc_Num - 1
            ' Fields 0 to 8 map in order to category, number, limit, current value, default,
            ' address, byte select, display text and caption.
            tmp = Split(Fnc_All(i), ",")
            Fnc_Cat(i) = tmp(0)
            Fnc_No(i) = tmp(1)
            Fnc_Limit(i) = tmp(2)
            Fnc_Set(i) = tmp(3)
            Fnc_Def(i) = tmp(4)
            Fnc_Adrs(i) = tmp(5)
            Fnc_HL(i) = tmp(6)
            Fnc_Disp(i) = tmp(7)
            Fnc_Cap(i) = tmp(8)

            ' The loop runs 0 to Limit inclusive, so Limit "2" reads captions from fields 9, 10
            ' and 11.
            For j = 0 To Integer.Parse(Fnc_Limit(i))
                Fnc_ValCap(i, j) = tmp(j + 9)
            Next
        Next

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

    End Sub

    ' --- CAT Show'---
    Private Sub CAT_Show()
        ' After Tab_Clear, the i-th Add gives the page at index i, which TabPages(i) then styles.
        Dim i As Integer

        For i = 0 To Cat_Num - 1
            ' The Cat_Disp text becomes the tab caption.
            TabControl1.TabPages.Add(Cat_Disp(i))
            TabControl1.TabPages(i).AutoScroll = True
            TabControl1.TabPages(i).BackColor = Color.White
        Next

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

    End Sub

    ' --- FNC Show'---
    Private Sub FNC_Show()
        ' Puts each function on its category's tab as a row of two labels and a combo. It expects
        ' functions grouped by category in ascending order. With Fnc_Cat 0, 0, 1: category 0 takes
        ' functions 0 and 1, function 2 stops that scan and sets start_j to 2, and category 1
        ' takes function 2.
        Dim start_j As Integer = 0
        Dim i, j, k, m, n As Integer
        Dim Label1 As Label
        Dim Label2 As Label
        Dim Combobox1 As ComboBox

        m = 0
        n = 0

        For i = 0 To Cat_Num - 1

            ' Scanning resumes at start_j, the first function not yet placed.
            For j = start_j To Fnc_Num - 1

                ' The first function from another category ends this tab's rows.
                If Integer.Parse(Fnc_Cat(j)) = i Then
                    Label1 = New Label()
                    Label1.Text = Fnc_Disp(j)
                    Label1.Location = New System.Drawing.Point(20, 20 + m)
                    Label1.Size = New System.Drawing.Size(50, 16)
                    Label1.Font = New Font("Courier New", 9.75!)
                    TabControl1.TabPages(i).Controls.Add(Label1)

                    Label2 = New Label()
                    Label2.Text = Fnc_Cap(j)
                    Label2.Location = New System.Drawing.Point(100, 20 + m)
                    Label2.Size = New System.Drawing.Size(200, 16)
                    Label2.Font = New Font("Courier New", 9.75!)
                    TabControl1.TabPages(i).Controls.Add(Label2)

                    Combobox1 = New ComboBox()
                    ' The combo is stored under the function index, so Fnc_write and Fnc_Undo can
                    ' reach it by the same i as the other Fnc_ arrays.
                    FncCombo(j) = Combobox1
                    FncCombo(j).Location = New System.Drawing.Point(350, 20 + m)
                    FncCombo(j).Size = New System.Drawing.Size(200, 30)
                    FncCombo(j).Font = New Font("Courier New", 9.75!)
                    FncCombo(j).DropDownStyle = ComboBoxStyle.DropDownList
                    With FncCombo(j)
                        ' Items read "0: caption", "1: caption" and so on, so an item's index
                        ' equals the value written for it.
                        For k = 0 To Integer.Parse(Fnc_Limit(j))
                            .Items.Add(n.ToString & ": " & Fnc_ValCap(j, k))
                            n = n + 1
                        Next
                        n = 0
                        ' Fnc_Set must lie within 0 to Limit to be a valid SelectedIndex.
                        .SelectedIndex = Integer.Parse(Fnc_Set(j))
                    End With

                    TabControl1.TabPages(i).Controls.Add(FncCombo(j))

                    ' Rows are 30 pixels apart starting at y = 20, and m restarts for each tab.
                    m = m + 30
                Else
                    ' A function with a different category ends this tab; its index is where the
                    ' next category's scan starts.
                    start_j = j
                    Exit For
                End If
            Next
            m = 0
        Next

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_START)

    End Sub

    ' --- FNC Undo'---
    Private Sub Fnc_Undo()
        ' Puts back the values read at the last Start, not the values last written.
        Dim i As Integer

        For i = 0 To Fnc_Num - 1
            FncCombo(i).SelectedIndex = Integer.Parse(Fnc_Set(i))
        Next

        ' The ID box gets the ID read at Start.
        TextBox_ID.Text = ID_Buf

    End Sub

    ' --- FNC Change'---
    Dim FncBox As ComboBox
    ''' <summary>
    ''' One combo per function index, filled by FNC_Show and read by Fnc_write and Fnc_Undo.
    ''' </summary>
    Dim FncCombo(100) As ComboBox

    Private Sub RST_FAM_OFF()
        ' Sends "RST" and "FAM" with fixed pauses; neither reply is read, and the next
        ' StartCommand clears any that arrived.
        StartCommand("RST")
        Delay(1)
        StartCommand("FAM")
        Delay(0.5)
    End Sub

    Private Function ID_Write()

        ' The ID text is sent after "ID:" as typed, and the 1 s pause stands in for a reply check.
        StartCommand("ID:" & TextBox_ID.Text)
        Delay(1)

        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_CHANGE)

        ' OK is returned whatever the balance did with the ID.
        Return OK

    End Function

    Private Function Fnc_write()
        ' For each function, in table order: read the current word, replace one byte with the
        ' combo's index, write the word back and wait for ACK. The first failure returns at once,
        ' so the functions before it stay written and the rest are left as they were.
        Dim i As Integer
        Dim COM_ERR As Integer
        Dim eep_err As Integer
        Dim byteBuf() As Byte
        Dim Eep_Ret As Short

        For i = 0 To Fnc_Num - 1
            ' EEP_Check leaves the word in EEP_Val and counts one progress step.
            eep_err = EEP_Check(Fnc_Adrs(i))

            If Not eep_err = OK Then
                Return eep_err
            End If

            ' GetBytes gives the Short's two bytes in machine byte order, and ToInt16 below reads
            ' them back in the same order.
            byteBuf = BitConverter.GetBytes(EEP_Val)

            ' Example on a little-endian machine: EEP_Val 258 gives bytes 02 01; HL "0" with index
            ' 3 gives bytes 03 01, which is 259, sent as "00259".
            If Fnc_HL(i) = "0" Then
                byteBuf(0) = FncCombo(i).SelectedIndex
            Else
                byteBuf(1) = FncCombo(i).SelectedIndex
            End If

            ' A high byte of 128 or more makes Eep_Ret negative, and "D5" then prints a leading
            ' minus.
            Eep_Ret = BitConverter.ToInt16(byteBuf, 0)

            ' Written as "EE:" + address + ";" + the word as at least five digits.
            StartCommand("EE:" & Fnc_Adrs(i) & ";" & Eep_Ret.ToString("D5"))

            sw.Reset()
            sw.Start()

            '--- Receive Char Check ---
            Do
                If Recv_Flag Then
                    ' Cleared before the test so the next line can be published; any line other
                    ' than ACK fails the write.
                    Recv_Flag = False
                    If RecvDat = vbAck Then
                        Progress = Progress + 1
                        ProgressChanged((Progress * 100) / PROGRESS_MAX_CHANGE)
                        Exit Do
                    Else
                        Return ERROR_RXDATA
                    End If
                End If
                COM_ERR = timeout_comp(SERIAL_TIMEOUT)
                If Not COM_ERR = 0 Then
                    sw.Stop()
                    Return ERROR_SERIALTIMEOUT
                End If
            Loop
            sw.Stop()
            ' Pause between writes to successive addresses.
            Delay(0.5)

        Next

        Return OK

    End Function

    Private Function EEP_Check(ByVal adrs As String)
        ' Sends "?EE" + address and expects "EE," + the same address in the first seven
        ' characters, so the address must be four characters long. The value starts at index 8,
        ' after one separator: "EE,0123,00258" gives 258.
        Dim COM_ERR As Integer
        Dim subBufCom As String
        Dim Response As String

        StartCommand("?EE" & adrs)
        sw.Reset()
        sw.Start()

        Do
            If Recv_Flag Then
                Response = RecvDat
                ' A reply shorter than seven characters reaches Substring.
                subBufCom = Response.Substring(0, 7)

                If subBufCom = "EE," & adrs Then
                    ' Short.Parse takes the rest of the line, so the value must fit in -32768 to
                    ' 32767.
                    Response = Response.Substring(8)
                    EEP_Val = Short.Parse(Response)
                    Exit Do
                Else
                    Return ERROR_RXDATA
                End If

            End If
            COM_ERR = timeout_comp(SERIAL_TIMEOUT)
            If COM_ERR > 0 Then
                Return ERROR_SERIALTIMEOUT
            End If
        Loop

        sw.Stop()

        ' One step per read, and Fnc_write adds one per ACK.
        Progress = Progress + 1
        ProgressChanged((Progress * 100) / PROGRESS_MAX_CHANGE)

        Return OK

    End Function

#End Region

#Region " Rs232c Command "

    '*********************************************
    'RS232C SubProgram
    '*********************************************

    Private Sub Send_RST()

        ' --- Rs Start Send Command---

        StartCommand("RST")
        ' Each Send_ helper sends one command and waits 1 s with DoEvents without reading the
        ' reply. During weighing the monitor timer handles the reply within that second.
        Delay(1)

    End Sub

    Private Sub Send_FAM()
        StartCommand("FAM")
        Delay(1)

    End Sub

    Private Sub Send_OFF()
        StartCommand("OFF")
        Delay(1)

    End Sub

    Private Sub Send_ON()
        ' Sent at the end of a Start, after the "RST".
        StartCommand("ON")
        Delay(1)

    End Sub
    Private Sub Send_R()
        StartCommand("R")
        Delay(1)

    End Sub

    Private Sub Send_CAL()
        StartCommand("CAL")
        Delay(1)

    End Sub
    Private Sub Send_EXC()
        StartCommand("EXC")
        Delay(1)

    End Sub
    Private Sub Send_U()
        StartCommand("U")
        Delay(1)

    End Sub
    Private Sub Send_RNG()
        StartCommand("RNG")
        Delay(1)

    End Sub
    Private Sub Send_C()
        ' Also used to stop weighing output before the port closes.
        StartCommand("C")
        Delay(1)

    End Sub
    Private Sub Send_SIR()
        ' Starts the output that Timer_Monitor reads; it is sent only after a successful open.
        StartCommand("SIR")
        Delay(1)

    End Sub
    Private Sub Send_PRT()
        StartCommand("PRT")
        Delay(1)

    End Sub

#End Region

#Region " Create Dynamic Tab Sheets "

    ''' <summary>
    ''' Removes every category tab, together with the rows FNC_Show put on them.
    ''' </summary>
    Private Sub Tab_Clear()
        'RST FNC Read Start
        '--- Clear Tab ---'
        TabControl1.TabPages.Clear()

    End Sub

    Private Sub Tab_Add(ByVal sheets As Integer)
        Dim _sheets As New TabPage
        Dim i As Integer
        'サフィックス用カウンタ'---
        '--- Add Tab ---'
        For i = 0 To sheets - 1
            TabControl1.TabPages.Add(_sheets)
        Next

    End Sub

#End Region

End Class
