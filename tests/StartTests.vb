''' <summary>
''' Checks how Form1 opens: the port list built from the WMI entries of the serial line, the saved
''' port and framing restored into the combo and menu, and its behavior with no port and on
''' drop-down.
''' </summary>
<Collection("Form1")>
Public Class StartTests

    <Fact>
    Public Sub Start_ListsPortsAndLoadsSavedPortAndFraming()
        Run(Sub(form)
                ' Each WMI name such as "Communications Port(COM1)" becomes the port, two spaces,
                ' then the description.
                Assert.Equal({"COM1  Communications Port", "COM2  Communications Port"}, form.ComboBox_Com.Items.Cast(Of String)())
                ' The saved COM2 item is found and selected.
                Assert.Equal(1, form.ComboBox_Com.SelectedIndex)
                Dim checks = {form.BPS_600, form.BPS_1200, form.BPS_2400, form.BPS_4800, form.BPS_9600, form.BPS_19200,
                              form.LENGTH_7, form.LENGTH_8, form.PARITY_EVEN, form.PARITY_ODD, form.PARITY_NONE}
                ' Only the saved 9600, 8 and None items are checked.
                Assert.Equal({"9600", "8", "None"}, checks.Where(Function(item) item.Checked).Select(Function(item) item.Text))
                Assert.True(form.Timer_Blink.Enabled)
            End Sub, 9600, 8, 0, "COM2  Communications Port")
    End Sub

    ' A machine with no serial port: the window opens with none listed, and Start asks for one.
    <Fact>
    Public Sub Start_WithNoPortListsNone()
        ' The serial line's static port table is emptied here so the window lists no port; the
        ' Finally block puts both ports back for the other tests.
        Dim lines = CType(GetType(Form1).Assembly.GetType("System.IO.Ports.SerialPort").GetField("Lines", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), IDictionary)
        Dim ports(lines.Count - 1) As DictionaryEntry
        lines.CopyTo(ports, 0)
        lines.Clear()
        Try
            Run(Sub(form)
                    Assert.Empty(form.ComboBox_Com.Items)
                    form.TabControl_Mode.SelectedIndex = 1
                    form.Button_Start.PerformClick()
                    Assert.Equal({"Can not Open!" & vbCr & "Please Check Setting of Com Port."}, Shown)
                End Sub)
        Finally
            For Each port In ports
                lines.Add(port.Key, port.Value)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub DropDown_RebuildsListAndSelectsFirst()
        Run(Sub(form)
                form.ComboBox_Com.SelectedIndex = 1
                ' Opening the list clears the choice; closing it selects the first of the two
                ' rebuilt entries.
                form.ComboBox_Com.DroppedDown = True
                Assert.Equal(-1, form.ComboBox_Com.SelectedIndex)
                form.ComboBox_Com.DroppedDown = False
                Assert.Equal(0, form.ComboBox_Com.SelectedIndex)
                Assert.Equal(2, form.ComboBox_Com.Items.Count)
            End Sub)
    End Sub

End Class
