''' <summary>
''' One test a job of Form1, through its own controls, on a COM link to the device stand-in
''' (identity: manufacturer 0x26, device type 33, device id 4 5 6, 7 preambles).
''' </summary>
Public Class JobTests

    Shared ReadOnly DevicePreambles As String = String.Join(" ", Enumerable.Repeat("255", 7))
    Const DEVICE_ADDRESS As String = "166 33 4 5 6"
    ''' <summary>
    ''' The five line settings, then the model; index 0 is the port and 1 to 4 are baud rate,
    ''' parity, data bits and stop bits.
    ''' </summary>
    Shared ReadOnly Settings() As String = {"comPortNumComboBox", "baudRateComboBox", "parityComboBox", "dataBitsComboBox", "stopBitsComboBox", "deviceComboBox"}

    <Fact>
    Public Sub Start_OpensWindowWithEveryControlAndCommandListLocked()
        ' Using disposes the bench even when an Assert throws, so socat is killed and the COM link
        ' freed for the next test.
        Using bench As New Bench
            Assert.Equal("Service Port", bench.Form.Text)
            For Each name As String In Settings.Concat({"sendButton", "clearButton", "startStopButton", "requestDataGridView", "responseDataGridView", "txTextBox", "rxTextBox"})
                Assert.True(bench.Find(Of Control)(name).Visible, name)
            Next name
            Assert.False(bench.Find(Of ListBox)("cmdsListBox").Enabled)
            Assert.Equal("START", bench.Find(Of Button)("startStopButton").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingModel_PresetsLineSettings()
        Using bench As New Bench
            ' Skip(1).Take(4) keeps the four line settings, leaving out the port and the model.
            Dim line() As ComboBox = Settings.Skip(1).Take(4).Select(Function(n) bench.Find(Of ComboBox)(n)).ToArray()
            Dim shown = Function() line.Select(Function(c) c.Text).ToArray()
            For i As Integer = 0 To 3
                line(i).Text = {"1200", "E", "7", "2"}(i)
            Next i
            ' The placeholder model leaves hand-set values as they were.
            bench.Find(Of ComboBox)("deviceComboBox").SelectedItem = "---"
            Assert.Equal({"1200", "E", "7", "2"}, shown())
            bench.Find(Of ComboBox)("deviceComboBox").SelectedItem = "MiLe 2 Hart MV"
            Assert.Equal({"9600", "O", "8", "1"}, shown())
        End Using
    End Sub

    <Fact>
    Public Sub StartStop_OpensPortAndLocksSettings_StopClosesAndUnlocks()
        Using bench As New Bench
            bench.ConnectDevice(2)
            Dim button As Button = bench.Find(Of Button)("startStopButton")
            ' The started state: every setting disabled and the command list enabled.
            Dim locked = Function() Settings.All(Function(n) Not bench.Find(Of ComboBox)(n).Enabled) And bench.Find(Of ListBox)("cmdsListBox").Enabled
            ' Twice: the second START opens the port that STOP closed.
            For round As Integer = 1 To 2
                bench.Start("Uhte Extended")
                Assert.Equal({"STOP", "Red"}, {button.Text, button.BackColor.Name})
                Assert.True(locked())
                bench.Click("startStopButton")
                Assert.Equal({"START", "Lime"}, {button.Text, button.BackColor.Name})
                Assert.True(Settings.All(Function(n) bench.Find(Of ComboBox)(n).Enabled) And Not bench.Find(Of ListBox)("cmdsListBox").Enabled)
            Next round
            Assert.Empty(bench.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Start_ShowsMessageOfPortThatCannotOpen()
        Using bench As New Bench
            ' No COM9 link exists, so the port cannot open and the message is the system's error
            ' text.
            bench.Find(Of ComboBox)("comPortNumComboBox").Text = "9"
            bench.Click("startStopButton")
            Assert.Equal({"No such file or directory"}, bench.Messages)
            Assert.Equal("START", bench.Find(Of Button)("startStopButton").Text)
            Assert.False(bench.Find(Of ListBox)("cmdsListBox").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub PickingCommand_LaysOutGridsFromModelTables()
        Using bench As New Bench
            bench.ConnectDevice(2)
            bench.Start("Uhte Extended")
            bench.Pick(0)
            Assert.Equal({"subsystem index", "object index", "attribute index"}, bench.Column("requestDataGridView", 0))
            Assert.Equal({"0", "0", "0"}, bench.Column("requestDataGridView", 1))
            ' 3 index fields, data length and 32 values make 36 rows, the last being values31.
            Assert.Equal(36, bench.Column("responseDataGridView", 0).Length)
            Assert.Equal("values31", bench.Column("responseDataGridView", 0).Last())
            Assert.True(bench.Column("responseDataGridView", 1).All(Function(v) v = ""))

            bench.Click("startStopButton")
            bench.Start("MiLe 2 Hart")
            bench.Pick(3)
            ' This model's Write Memory has board and fe address ahead of the memory fields; with
            ' 32 values that is 36 rows, all preset to 0.
            Assert.Equal({"board", "fe address", "memory address", "memory length", "values0"}, bench.Column("requestDataGridView", 0).Take(5))
            Assert.Equal(36, bench.Column("requestDataGridView", 1).Count(Function(v) v = "0"))

            ' The same command again after a model change is laid out from the new model's tables.
            bench.Click("startStopButton")
            bench.Start("Uhte Extended")
            bench.Pick(3)
            ' The same index now gives Uhte Extended's Write Memory, which has neither board nor
            ' fe address.
            Assert.Equal({"memory address", "memory length", "values0"}, bench.Column("requestDataGridView", 0).Take(3))
        End Using
    End Sub

    <Fact>
    Public Sub ClearGrids_RebuildsBothGridsFromTables()
        Using bench As New Bench
            bench.ConnectDevice(2)
            bench.Start("Uhte Extended")
            bench.Pick(2)
            ' Memory address 300, memory length 3.
            bench.SetRequest("300", "3")
            bench.SendAndWait()
            ' The grid is filled after Rx is written, so it is waited for separately.
            Assert.True(bench.WaitFor(Function() bench.Column("responseDataGridView", 1).All(Function(v) v <> "")))
            bench.Click("clearButton")
            Assert.Equal({"0", "0"}, bench.Column("requestDataGridView", 1))
            Assert.True(bench.Column("responseDataGridView", 1).All(Function(v) v = ""))
        End Using
    End Sub

    <Fact>
    Public Sub Send_PacksRequestIntoLongAddressFrameAndLocksListForOneTick()
        Using bench As New Bench
            bench.ConnectDevice(2)
            bench.Start("Uhte Extended")
            bench.Pick(3)
            ' The first send after START is command 0, whatever is picked; only the second sends
            ' Write Memory.
            bench.SendAndWait()
            bench.SetRequest("300", "2", "7", "9")
            bench.SendAndWait()
            ' 130 is the long-address delimiter; command 4 carries 35 bytes (2 address, 1 length,
            ' 32 values), 300 packs as 1 44, and the closing 4 is the XOR of every byte from 130
            ' to the last 0.
            Assert.Equal(DevicePreambles & " 130 " & DEVICE_ADDRESS & " 4 35 1 44 2 7 9" & String.Concat(Enumerable.Repeat(" 0", 30)) & " 4", bench.Tx)
            ' The list stays locked just after the reply and unlocks within 3 seconds.
            Assert.False(bench.Find(Of ListBox)("cmdsListBox").Enabled)
            Assert.True(bench.WaitFor(Function() bench.Find(Of ListBox)("cmdsListBox").Enabled, 3))
        End Using
    End Sub

    <Fact>
    Public Sub Send_RefusesClosedPortNoCommandAndValueThatDoesNotConvert()
        Using bench As New Bench
            bench.ConnectDevice(2)
            ' Before START the port is closed, giving the first message.
            bench.Click("sendButton")
            bench.Start("Uhte Extended")
            ' Started but with no command picked, giving the second.
            bench.Click("sendButton")
            bench.Pick(3)
            bench.SendAndWait()
            Dim identified As String = bench.Tx
            ' "x" fails to convert, giving the third, and no frame leaves.
            bench.SetRequest("300", "x")
            bench.Find(Of TextBox)("rxTextBox").Text = ""
            bench.Click("sendButton")
            ' Nothing is sent: no reply comes, and Tx still shows command 0.
            Assert.False(bench.WaitFor(Function() bench.Rx <> "", 1))
            Assert.Equal(identified, bench.Tx)
            Assert.Equal({"Serial port is closed!", "No command is selected!", "Data are not correct!"}, bench.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Reply_ShowsInRxAndFillsResponseGrid()
        Using bench As New Bench
            bench.ConnectDevice(2)
            ' The port raises DataReceived on a worker thread; Rx is written on the window's.
            Dim writers As New HashSet(Of Integer)
            ' Records the thread of every Rx write; the test thread runs the window's messages
            ' through DoEvents.
            AddHandler bench.Find(Of TextBox)("rxTextBox").TextChanged, Sub() writers.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            bench.Start("Uhte Extended")
            bench.Pick(3)
            bench.SendAndWait()
            ' Writes 11 22 200 at memory 300 so the Read Memory below reads them back.
            bench.SetRequest("300", "3", "11", "22", "200")
            bench.SendAndWait()
            bench.Pick(2)
            bench.SetRequest("300", "3")
            bench.SendAndWait()
            ' 134 is the reply delimiter; 37 is 2 status bytes, the echoed 1 44 3 and 32 memory
            ' bytes, and memory past the 3 written reads 0.
            Assert.StartsWith(DevicePreambles & " 134 " & DEVICE_ADDRESS & " 3 37 0 0 1 44 3 11 22 200 0 ", bench.Rx)
            Assert.True(bench.WaitFor(Function() bench.Column("responseDataGridView", 1).Take(6).SequenceEqual({"300", "3", "11", "22", "200", "0"})))
            ' Rx is written only on the window's thread, not the watcher's.
            Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, writers)
        End Using
    End Sub

    <Fact>
    Public Sub NoReply_ShowsNoResponseAndUnlocksList()
        Using bench As New Bench
            ' The test writes nothing on this link, so no reply ever comes.
            bench.PlayDevice(3)
            bench.Start("Uhte Extended")
            bench.Pick(0)
            bench.Click("sendButton")
            Assert.False(bench.Find(Of ListBox)("cmdsListBox").Enabled)
            ' After the wait Form1 shows "No Response" and unlocks the list.
            Assert.True(bench.WaitFor(Function() bench.Messages.Contains("No Response"), 3))
            Assert.True(bench.Find(Of ListBox)("cmdsListBox").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Send_IdentifiesDeviceWithCommand0ThenAddressesIt()
        Using bench As New Bench
            bench.ConnectDevice(2)
            bench.Start("Uhte Extended")
            bench.Pick(0)
            bench.SendAndWait()
            ' 5 preambles, short delimiter 2, polling address 128, command 0 with no data; the
            ' check 130 is 2 Xor 128.
            Assert.Equal("255 255 255 255 255 2 128 0 0 130", bench.Tx)
            ' Two preambles more than the 5 awaited: the reply is taken all the same.
            Assert.Equal(DevicePreambles & " 6 128 0 14 0 0 254 38 33 7 5 1 1 0 0 4 5 6 116", bench.Rx)
            bench.SetRequest("1", "2", "3")
            bench.SendAndWait()
            ' Read Object with byte count 6: each index field packs as 2 bytes, high first.
            Assert.StartsWith(DevicePreambles & " 130 " & DEVICE_ADDRESS & " 1 6 0 1 0 2 0 3 ", bench.Tx)
            Assert.True(bench.WaitFor(Function() bench.Column("responseDataGridView", 1).Take(4).SequenceEqual({"1", "2", "3", "0"})))
        End Using
    End Sub

End Class
