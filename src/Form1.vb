''' <summary>
''' Runs a serial master for a framed request/reply protocol, with the command set and grid layout
''' taken from per-model tables. START opens the port with the combo-box settings and loads the
''' tables into request and response. Picking a command lays out the request and response grids from
''' those tables, and SEND turns the request grid into a frame. Until a valid command 0 reply sets
''' uidDone, SEND issues command 0 with a one-byte address; after that, generalCmd sends the chosen
''' command with the five-byte address learned from that reply. Incoming bytes pass through a
''' byte-by-byte state machine in SerialPort_DataReceived, which assembles rxFrm; rxCheck then
''' verifies the frame and the response grid shows the decoded values, while a timer started by each
''' send reports a missing reply. oldIndex, the selected table row, is shared by every grid routine.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Frame-type values held in the low 3 bits of a delimiter; both send paths use MASTER2SLAVE,
    ''' and the receiver keeps only frames of type SLAVE2MASTER.
    ''' </summary>
    Const MASTER2SLAVE As Integer = &H2
    Const SLAVE2MASTER As Integer = &H6
    Const BURST As Integer = &H1

    ''' <summary>
    ''' Masks the low 3 bits of a delimiter: the frame type, MASTER2SLAVE or SLAVE2MASTER.
    ''' </summary>
    Const FRAME_TYPE_DETECT As Integer = &H7
    ''' <summary>
    ''' Bit 7 of a delimiter selects the 5-byte long address. The same bit is OR-ed into the first
    ''' long-address byte, and on its own it forms the one-byte address of command 0.
    ''' </summary>
    Const ADDR_LONG_DETECT As Integer = &H80

    ''' <summary>
    ''' Compared with delimiter And ADDR_LONG_DETECT, which is either 0 (one address byte) or
    ''' &amp;H80 (LONG_ADDR_LEN address bytes).
    ''' </summary>
    Const SHORT_ADDR As Integer = 0
    Const LONG_ADDR As Integer = 1
    Const LONG_ADDR_LEN As Integer = 5

    ''' <summary>
    ''' Length of data() in both frames; BYTE_COUNT rejects any received count above it.
    ''' </summary>
    Const DATA_BUFFER_LEN As Integer = 130

    ''' <summary>
    ''' The states of rxState. RESPONSE_CODE is never entered: BYTE_COUNT goes straight to DATA.
    ''' </summary>
    Enum receiveStates As Byte
        PREAMBLES = 0
        DELIMITER
        SHORT_ADDRESS
        LONG_ADDRESS
        COMMAND
        BYTE_COUNT
        RESPONSE_CODE
        DATA
        CHECK_BYTE
    End Enum


    ''' <summary>
    ''' One frame in either direction. preamCnt, addrCnt and dataCnt are running counters while
    ''' receiving, and crc holds the XOR check byte. address() and data() are sized once in
    ''' Form1_Load and reused across frames, so bytes from an earlier frame stay beyond the current
    ''' counts.
    ''' </summary>
    Structure stdHartFrame
        Dim preamCnt As Byte
        Dim delimiter As Byte
        Dim address() As Byte
        Dim addrCnt As Byte
        Dim command As Byte
        Dim dataLen As Byte
        Dim dataCnt As Byte
        Dim data() As Byte
        Dim crc As Byte
    End Structure

    ''' <summary>
    ''' One comma-separated string per command-list entry: command number, field count and data byte
    ''' length, then a name,type,count triple per field. Example: "3,2,3,memory address,u16,1,memory
    ''' length,u8,1" is command 3 with two fields packing 2+1 = 3 bytes.
    ''' </summary>
    Dim request(3) As String
    Dim response(3) As String

    ''' <summary>
    ''' Selected row of request/response, -1 until a command is picked; a SelectedIndexChanged with
    ''' the same index skips the grid rebuild.
    ''' </summary>
    Dim oldIndex As Int16

    ''' <summary>
    ''' Persists across DataReceived events, so a frame split over several events resumes where it
    ''' stopped.
    ''' </summary>
    Dim rxState As receiveStates

    Dim txFrm As stdHartFrame
    Dim rxFrm As stdHartFrame

    ''' <summary>
    ''' Cleared by sendFrame and set when a valid reply is decoded; Timer_Tick reads it to report a
    ''' missing reply.
    ''' </summary>
    Dim responseOk As Boolean

    ''' <summary>
    ''' Number of &amp;HFF bytes sent before each request, and also the number the receiver waits
    ''' for before it looks for a delimiter. It starts at 5 and is replaced by data(5) of a 14-byte
    ''' command 0 reply.
    ''' </summary>
    Dim PREAM_FIXED_NUM As Byte

    ''' <summary>
    ''' Parts of the long address that generalCmd sends, with defaults from Form1_Load, overwritten
    ''' by a command 0 reply.
    ''' </summary>
    Dim deviceId(2) As Byte
    Dim deviceType As Byte
    Dim mfrId As Byte

    ''' <summary>
    ''' Stays False until a 14-byte command 0 reply is decoded; sendButton_Click sends command 0
    ''' until then and generalCmd afterwards.
    ''' </summary>
    Dim uidDone As Boolean

    '##########################################################################################################
    Private Sub SerialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort.DataReceived

        Dim rx As Byte
        Dim frameType As Byte
        Dim addressType As Byte
        Dim frmOk As Boolean

        ' The port raises this event on a worker thread. The frame is read and shown on the
        ' window's thread, which owns Rx, the response grid and responseOk.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New IO.Ports.SerialDataReceivedEventHandler(AddressOf SerialPort_DataReceived), sender, e)
            Exit Sub
        End If

        ' Drains every byte now buffered and feeds it to the state machine one byte at a time.
        While SerialPort.BytesToRead <> 0

            rx = SerialPort.ReadByte

            Select Case rxState
                Case receiveStates.PREAMBLES
                    ' Only &HFF bytes count, and another byte is ignored without resetting the
                    ' count. Example: with PREAM_FIXED_NUM 5, the bytes FF FF 00 FF FF FF reach
                    ' DELIMITER on the sixth byte.
                    If rx = &HFF Then
                        rxFrm.preamCnt = rxFrm.preamCnt + 1
                        If rxFrm.preamCnt = PREAM_FIXED_NUM Then
                            rxState = receiveStates.DELIMITER
                        End If
                    End If
                Case receiveStates.DELIMITER
                    ' Preambles beyond the fixed count are still counted, capped at 255 so the
                    ' Byte cannot overflow, and rxCheck echoes them in its dump.
                    If rx = &HFF Then
                        If rxFrm.preamCnt < &HFF Then
                            rxFrm.preamCnt = rxFrm.preamCnt + 1
                        End If
                        Exit Select
                    End If
                    rxFrm.delimiter = rx
                    ' A frame whose type is not slave-to-master is dropped and the preamble search
                    ' restarts.
                    frameType = rxFrm.delimiter And FRAME_TYPE_DETECT
                    If frameType = SLAVE2MASTER Then
                        addressType = rxFrm.delimiter And ADDR_LONG_DETECT
                        If addressType = SHORT_ADDR Then
                            rxState = receiveStates.SHORT_ADDRESS
                        Else
                            rxState = receiveStates.LONG_ADDRESS
                        End If
                    Else
                        rxFrm.preamCnt = 0
                        rxFrm.addrCnt = 0
                        rxFrm.dataCnt = 0
                        rxState = receiveStates.PREAMBLES
                    End If
                Case receiveStates.SHORT_ADDRESS
                    ' addrCnt is 0 after any reset, so the single short-address byte lands in
                    ' address(0).
                    rxFrm.address(rxFrm.addrCnt) = rx
                    rxFrm.addrCnt = 1
                    rxState = receiveStates.COMMAND
                Case receiveStates.LONG_ADDRESS
                    rxFrm.address(rxFrm.addrCnt) = rx
                    rxFrm.addrCnt = rxFrm.addrCnt + 1
                    ' The five long-address bytes fill indices 0..4 before the command byte is
                    ' read.
                    If rxFrm.addrCnt = LONG_ADDR_LEN Then
                        rxState = receiveStates.COMMAND
                    End If
                Case receiveStates.COMMAND
                    rxFrm.command = rx
                    rxState = receiveStates.BYTE_COUNT
                Case receiveStates.BYTE_COUNT
                    ' A byte count of 0, or one larger than data() (130 bytes), drops the frame
                    ' and restarts the preamble search. This keeps writes in DATA inside the
                    ' buffer.
                    If rx = 0 Or rx > DATA_BUFFER_LEN Then
                        rxFrm.preamCnt = 0
                        rxFrm.addrCnt = 0
                        rxFrm.dataCnt = 0
                        rxState = receiveStates.PREAMBLES
                    Else
                        rxFrm.dataLen = rx
                        rxState = receiveStates.DATA
                    End If
                Case receiveStates.DATA
                    ' The first two data bytes are stored here like the rest;
                    ' insertValuesIntoResponseGrid skips them by starting at index 2.
                    rxFrm.data(rxFrm.dataCnt) = rx
                    rxFrm.dataCnt = rxFrm.dataCnt + 1
                    If rxFrm.dataLen = rxFrm.dataCnt Then
                        rxState = receiveStates.CHECK_BYTE
                    End If
                Case receiveStates.CHECK_BYTE
                    rxFrm.crc = rx
                    ' rxCheck recomputes the XOR check and clears the counters; only a matching
                    ' check byte passes the frame on for decoding.
                    Call rxCheck(rxFrm, frmOk)
                    If frmOk Then
                        Call rxFrameDetection(rxFrm)
                    Else
                        rxFrm.preamCnt = 0
                        rxFrm.addrCnt = 0
                        rxFrm.dataCnt = 0
                    End If
                    ' Whatever the outcome, the next byte starts a new preamble search.
                    rxState = receiveStates.PREAMBLES
            End Select
        End While
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        oldIndex = -1

        rxState = receiveStates.PREAMBLES
        ' True at start so that a timer tick reports nothing before the first send.
        responseOk = True

        rxFrm.preamCnt = 0
        rxFrm.addrCnt = 0
        rxFrm.dataCnt = 0
        ' Sized once to the largest address and data lengths; the receive states index into these
        ' arrays directly.
        ReDim rxFrm.address(LONG_ADDR_LEN - 1)
        ReDim rxFrm.data(DATA_BUFFER_LEN - 1)

        ReDim txFrm.address(LONG_ADDR_LEN - 1)
        ReDim txFrm.data(DATA_BUFFER_LEN - 1)

        ' Defaults used until a command 0 reply supplies real values; deviceComboBox can also
        ' change deviceType.
        PREAM_FIXED_NUM = &H5

        uidDone = False
        mfrId = &H1A
        deviceType = &H7

        deviceId(0) = &H1
        deviceId(1) = &H2
        deviceId(2) = &H3

    End Sub

    Private Sub cmdsListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdsListBox.SelectedIndexChanged

        ' Rebuilding both grids resets the request values to "0" and clears the response values.
        If (cmdsListBox.SelectedIndex <> -1) And (cmdsListBox.SelectedIndex <> oldIndex) Then
            oldIndex = cmdsListBox.SelectedIndex
            insertIntoRequestGrid()
            insertIntoResponseGrid()
        End If
    End Sub
    ''' <summary>
    ''' Reads the field count from oneWord(1) and each field n's name and count from 3+3n and 5+3n.
    ''' A field with count 1 gets one row under its name; a count of N gets N rows suffixed 0..N-1.
    ''' Example: "values,u8,32" yields rows values0..values31, each holding "0".
    ''' </summary>
    Private Sub insertIntoRequestGrid()
        Dim oneString As String
        Dim oneWord() As String
        Dim oneRow As Int16
        Dim varCount As UInt16

        requestDataGridView.Rows.Clear()

        oneString = request(oldIndex)

        ' Split string based on comma
        oneWord = oneString.Split(",")

        For oneRow = 0 To (CType(oneWord(1), Double) - 1)
            varCount = Convert.ToUInt16(oneWord(5 + oneRow * 3))
            If varCount = 1 Then
                Me.requestDataGridView.Rows.Add(oneWord(3 + oneRow * 3), "0")
            Else
                Dim k As Int16
                For k = 0 To (varCount - 1)
                    Me.requestDataGridView.Rows.Add(oneWord(3 + oneRow * 3) & k.ToString, "0")
                Next k
            End If
        Next oneRow
    End Sub
    ''' <summary>
    ''' Same layout as the request grid, built from response(oldIndex) with empty value cells;
    ''' insertValuesIntoResponseGrid later fills them by row position.
    ''' </summary>
    Private Sub insertIntoResponseGrid()
        Dim oneString As String
        Dim oneWord() As String
        Dim oneRow As Int16
        Dim varCount As UInt16

        responseDataGridView.Rows.Clear()

        oneString = response(oldIndex)

        ' Split string based on comma
        oneWord = oneString.Split(",")

        For oneRow = 0 To (CType(oneWord(1), Double) - 1)
            varCount = Convert.ToUInt16(oneWord(5 + oneRow * 3))
            If varCount = 1 Then
                Me.responseDataGridView.Rows.Add(oneWord(3 + oneRow * 3), "")
            Else
                Dim k As Int16
                For k = 0 To (varCount - 1)
                    Me.responseDataGridView.Rows.Add(oneWord(3 + oneRow * 3) & k.ToString, "")
                Next k
            End If
        Next oneRow
    End Sub

    Private Sub sendButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sendButton.Click
        If SerialPort.IsOpen Then
            If cmdsListBox.SelectedIndex <> -1 Then
                ' Until the long address is known, any selected command sends command 0 instead.
                If uidDone Then
                    Call generalCmd()
                Else
                    Call sendCmd0()
                End If
            Else
                MsgBox("No command is selected!", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Serial port is closed!", MsgBoxStyle.Critical)
            Exit Sub
        End If

    End Sub

    Private Sub clearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearButton.Click
        ' Rebuilding the grids for the current command acts as the clear; with no command chosen
        ' nothing happens.
        If oldIndex >= 0 Then
            insertIntoRequestGrid()
            insertIntoResponseGrid()
        End If
    End Sub

    Private Sub startStopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startStopButton.Click

        If startStopButton.Text <> "STOP" Then
            ' The tables follow the model chosen at START; the command list's index selects a row
            ' in them.
            Call dbRequest()
            Call dbResponse()

            SerialPort.PortName = "COM" & Me.comPortNumComboBox.Text
            SerialPort.BaudRate = Val(Me.baudRateComboBox.Text)

            ' A parity or stop-bit text outside these cases leaves the port's current setting.
            Select Case Me.parityComboBox.Text
                Case "N"
                    SerialPort.Parity = IO.Ports.Parity.None
                Case "E"
                    SerialPort.Parity = IO.Ports.Parity.Even
                Case "O"
                    SerialPort.Parity = IO.Ports.Parity.Odd
            End Select

            SerialPort.DataBits = Val(Me.dataBitsComboBox.Text)

            Select Case Me.stopBitsComboBox.Text
                Case "1"
                    SerialPort.StopBits = IO.Ports.StopBits.One
                Case "2"
                    SerialPort.StopBits = IO.Ports.StopBits.Two
            End Select

            Try
                ' If Open throws, the Catch shows the message and the settings stay enabled with
                ' the button still reading START.
                SerialPort.Open()
                comPortNumComboBox.Enabled = 0
                baudRateComboBox.Enabled = 0

                parityComboBox.Enabled = 0
                dataBitsComboBox.Enabled = 0
                stopBitsComboBox.Enabled = 0

                deviceComboBox.Enabled = 0

                startStopButton.Text = "STOP"
                startStopButton.BackColor = System.Drawing.Color.Red

                'Added to get rid of any unwanted characters
                SerialPort.DiscardInBuffer()
                SerialPort.DiscardOutBuffer()

                cmdsListBox.Enabled = True

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            ' Closing re-enables the port settings and disables the command list, so no command
            ' can be sent before the next START.
            SerialPort.Close()
            comPortNumComboBox.Enabled = 1
            baudRateComboBox.Enabled = 1

            parityComboBox.Enabled = 1
            dataBitsComboBox.Enabled = 1
            stopBitsComboBox.Enabled = 1

            deviceComboBox.Enabled = 1

            startStopButton.Text = "START"
            startStopButton.BackColor = System.Drawing.Color.Lime

            cmdsListBox.Enabled = 0

        End If


    End Sub

    ''' <summary>
    ''' An entry's third number is the request data length: the byte total of its fields, where u8
    ''' counts 1 and u16 and i16 count 2. Example: entry 0 of the second set gives 1+1+2+2+2 = 8.
    ''' </summary>
    Private Sub dbRequest()
        If Me.deviceComboBox.Text = "Uhte Extended" Then
            request(0) = "1,3,6,subsystem index,u16,1,object index,u16,1,attribute index,i16,1"
            request(1) = "2,5,39,subsystem index,u16,1,object index,u16,1,attribute index,i16,1,data length,u8,1,values,u8,32"
            request(2) = "3,2,3,memory address,u16,1,memory length,u8,1"
            request(3) = "4,3,35,memory address,u16,1,memory length,u8,1,values,u8,32"
        Else
            request(0) = "1,5,8,board,u8,1,fe address,u8,1,subsystem index,u16,1,object index,u16,1,attribute index,i16,1"
            request(1) = "2,7,41,board,u8,1,fe address,u8,1,subsystem index,u16,1,object index,u16,1,attribute index,i16,1,data length,u8,1,values,u8,32"
            request(2) = "3,4,5,board,u8,1,fe address,u8,1,memory address,u16,1,memory length,u8,1"
            request(3) = "4,5,37,board,u8,1,fe address,u8,1,memory address,u16,1,memory length,u8,1,values,u8,32"
        End If
    End Sub
    ''' <summary>
    ''' Describes the reply data from index 2 onward, in grid-row order. Example: entry 2 of the
    ''' first set covers 2+1+32 = 35 bytes.
    ''' </summary>
    Private Sub dbResponse()
        If Me.deviceComboBox.Text = "Uhte Extended" Then
            response(0) = "1,5,39,subsystem index,u16,1,object index,u16,1,attribute index,i16,1,data length,u8,1,values,u8,32"
            response(1) = "2,5,39,subsystem index,u16,1,object index,u16,1,attribute index,i16,1,data length,u8,1,values,u8,32"
            response(2) = "3,3,35,memory address,u16,1,memory length,u8,1,values,u8,32"
            response(3) = "4,3,35,memory address,u16,1,memory length,u8,1,values,u8,32"
        Else
            response(0) = "1,7,41,board,u8,1,fe address,u8,1,subsystem index,u16,1,object index,u16,1,attribute index,i16,1,data length,u8,1,values,u8,32"
            response(1) = "2,7,41,board,u8,1,fe address,u8,1,subsystem index,u16,1,object index,u16,1,attribute index,i16,1,data length,u8,1,values,u8,32"
            response(2) = "3,5,37,board,u8,1,fe address,u8,1,memory address,u16,1,memory length,u8,1,values,u8,32"
            response(3) = "4,5,37,board,u8,1,fe address,u8,1,memory address,u16,1,memory length,u8,1,values,u8,32"
        End If
    End Sub
    ''' <summary>
    ''' A short-address frame (delimiter &amp;H2) with the one-byte address &amp;H80, command 0 and
    ''' no data.
    ''' </summary>
    Private Sub sendCmd0()

        txFrm.preamCnt = PREAM_FIXED_NUM
        txFrm.delimiter = MASTER2SLAVE
        txFrm.addrCnt = 1
        txFrm.address(0) = ADDR_LONG_DETECT
        txFrm.command = 0
        txFrm.dataLen = 0

        Call sendFrame(txFrm)
    End Sub
    ''' <summary>
    ''' Packs the request grid into dataFrm using request(oldIndex): cmd and dataFrmLen come from
    ''' the table's first and third numbers. Each row converts by its field type, u8 as one byte and
    ''' u16 or i16 as two bytes, high byte first. A conversion or index error shows a message and
    ''' leaves result as the caller set it.
    ''' </summary>
    Private Sub dataExtraction(ByRef dataFrm() As Byte, ByRef cmd As Byte, ByRef dataFrmLen As Byte, ByRef result As Boolean)
        Dim oneString As String
        Dim oneWord() As String
        Dim cnt1, cnt2, varCount As Byte
        Dim gridRow As Byte
        Dim u16Value As UInt16
        Dim i16Value As Int16
        Dim varType As String
        Dim s As String
        Dim indexVar As Byte
        Dim i16Bits As UInt16

        oneString = request(oldIndex)

        ' Split string based on comma
        oneWord = oneString.Split(",")

        cmd = Convert.ToByte(oneWord(0))
        dataFrmLen = Convert.ToByte(oneWord(2))
        If dataFrmLen > 0 Then
            ' ReDim gives the caller a new array of the table length; a length of 0 has no data
            ' and succeeds at once.
            ReDim dataFrm(dataFrmLen - 1)
        Else
            result = True
            Exit Sub
        End If

        cnt1 = 0
        cnt2 = 0
        indexVar = 0
        Try
            For gridRow = 0 To (requestDataGridView.Rows.Count - 1)
                varType = oneWord(4 + indexVar * 3)
                varCount = Convert.ToByte(oneWord(5 + indexVar * 3))

                ' indexVar names the field of the current row. A count-1 field advances after its
                ' row, and a multi-row field advances when cnt2 reaches its count, e.g. on the
                ' 32nd row of "values,u8,32".
                If varCount = 1 Then
                    indexVar = indexVar + 1
                ElseIf varCount > 1 Then
                    cnt2 = cnt2 + 1
                    If cnt2 = varCount Then
                        indexVar = indexVar + 1
                    End If
                End If


                s = CType(requestDataGridView.Rows(gridRow).Cells(1).Value, String)

                Select Case varType
                    Case "u8"
                        dataFrm(cnt1) = Convert.ToByte(s)
                        cnt1 = cnt1 + 1
                    Case "u16"
                        u16Value = Convert.ToUInt16(s)
                        ' Big-endian: 1000 (&H03E8) puts &H03 at cnt1 and &HE8 at cnt1+1.
                        dataFrm(cnt1 + 1) = u16Value And &HFF
                        dataFrm(cnt1) = (u16Value And &HFF00) >> 8
                        cnt1 = cnt1 + 2
                    Case "i16"
                        i16Value = Convert.ToInt16(s)
                        If i16Value < 0 Then
                            ' A negative value becomes its 16-bit two's complement: -2 gives
                            ' &H10000-2 = &HFFFE, sent as FF FE.
                            i16Bits = (&H10000 - Convert.ToUInt16(i16Value * -1))
                        Else
                            i16Bits = Convert.ToUInt16(i16Value)
                        End If

                        dataFrm(cnt1 + 1) = i16Bits And &HFF
                        dataFrm(cnt1) = (i16Bits And &HFF00) >> 8
                        cnt1 = cnt1 + 2
                End Select
            Next gridRow

            ' Set only after every row has converted.
            result = True
        Catch ex As Exception
            MsgBox("Data are not correct!")
        End Try
    End Sub
    Private Sub generalCmd()

        Dim cmd As Byte
        Dim dataFrm() As Byte
        Dim dataFrmLen As Byte

        Dim res As Boolean = False

        Call dataExtraction(dataFrm, cmd, dataFrmLen, res)
        If Not (res) Then Exit Sub


        txFrm.preamCnt = PREAM_FIXED_NUM
        ' Long-address request with delimiter &H82. address(0) keeps bit 7 and adds the low 6 bits
        ' of mfrId, so mfrId &H1A gives &H9A; the device type and the three device-id bytes
        ' follow.
        txFrm.delimiter = ADDR_LONG_DETECT Or MASTER2SLAVE
        txFrm.addrCnt = LONG_ADDR_LEN
        txFrm.address(0) = ADDR_LONG_DETECT Or (mfrId And &H3F)
        txFrm.address(1) = deviceType
        txFrm.address(2) = deviceId(0)
        txFrm.address(3) = deviceId(1)
        txFrm.address(4) = deviceId(2)
        txFrm.command = cmd
        txFrm.dataLen = dataFrmLen

        If dataFrmLen > 0 Then
            ' dataFrmLen comes from the tables (41 at most), which fits the 130-byte txFrm.data.
            For index As Byte = 0 To dataFrmLen - 1
                txFrm.data(index) = dataFrm(index)
            Next index
        End If

        Call sendFrame(txFrm)
    End Sub
    ''' <summary>
    ''' Checks the XOR of delimiter, address bytes, command, byte count and data, with preambles
    ''' left out, against crc, and builds a decimal dump of the frame. Example: delimiter 6, address
    ''' 1, command 0, count 1 and data 5 give 6 Xor 1 Xor 0 Xor 1 Xor 5 = 3. On a match the dump
    ''' goes to rxTextBox; either way the three counters are cleared on the ByRef frame for the next
    ''' frame.
    ''' </summary>
    Private Sub rxCheck(ByRef rxFrm As stdHartFrame, ByRef result As Boolean)
        Dim chk As Byte
        Dim index As Byte
        Dim str As String

        str = "255"
        For index = 1 To rxFrm.preamCnt - 1
            str = str & " 255"
        Next index
        rxFrm.preamCnt = 0

        chk = rxFrm.delimiter
        str = str & " " & rxFrm.delimiter.ToString
        For index = 0 To rxFrm.addrCnt - 1
            chk = chk Xor rxFrm.address(index)
            str = str & " " & rxFrm.address(index).ToString
        Next index
        rxFrm.addrCnt = 0

        chk = chk Xor rxFrm.command
        chk = chk Xor rxFrm.dataLen
        str = str & " " & rxFrm.command.ToString & " " & rxFrm.dataLen.ToString

        For index = 0 To rxFrm.dataLen - 1
            chk = chk Xor rxFrm.data(index)
            str = str & " " & rxFrm.data(index).ToString
        Next index
        rxFrm.dataCnt = 0


        str = str & " " & chk.ToString
        If chk = rxFrm.crc Then
            result = True
            Me.rxTextBox.Text = str
        Else
            result = False
        End If
    End Sub
    Private Sub rxFrameDetection(ByVal rxFrm As stdHartFrame)

        ' A command 0 reply counts only with exactly 14 data bytes. Otherwise responseOk stays
        ' False and the timer reports no response.
        If rxFrm.command = 0 Then
            If rxFrm.dataLen = 14 Then
                mfrId = rxFrm.data(3)
                deviceType = rxFrm.data(4)

                ' A new preamble count changes both what later requests send and what the receiver
                ' waits for.
                PREAM_FIXED_NUM = rxFrm.data(5)
                deviceId(0) = rxFrm.data(11)
                deviceId(1) = rxFrm.data(12)
                deviceId(2) = rxFrm.data(13)
                ' From here on sendButton_Click uses generalCmd with the address just stored.
                uidDone = True

                Call insertValuesIntoResponseGrid(rxFrm)
                responseOk = True
            End If
        Else
            ' Replies to other commands are decoded without a length check; values beyond dataLen
            ' show as "nd".
            Call insertValuesIntoResponseGrid(rxFrm)
            responseOk = True
        End If

    End Sub
    ''' <summary>
    ''' Fills grid column 1 from rxFrm.data starting at index 2, walking the fields of
    ''' response(oldIndex) in grid order. u8 takes one byte; u16 and i16 take two, high byte first.
    ''' </summary>
    Private Sub insertValuesIntoResponseGrid(ByVal rxFrm As stdHartFrame)
        Dim strPtr As Byte
        Dim oneString As String
        Dim oneWord() As String
        Dim cnt1, gridIndex, varCount As Byte
        Dim element As Int16
        Dim varType, valueText As String
        Dim i16Bits As UInt16

        strPtr = 2
        oneString = response(oldIndex)

        ' Split string based on comma
        oneWord = oneString.Split(",")

        gridIndex = 0
        For cnt1 = 0 To (CType(oneWord(1), Double) - 1)
            varCount = Convert.ToUInt16(oneWord(5 + cnt1 * 3))
            varType = oneWord(4 + cnt1 * 3)

            For element = 0 To (varCount - 1)
                valueText = "nd"
                ' A value past the reply's byte count stays "nd": the buffer holds an earlier frame's
                ' bytes there.
                If strPtr + If(varType = "u8", 1, 2) > rxFrm.dataLen Then varType = "nd"

                Select Case varType
                    Case "u8"
                        valueText = rxFrm.data(strPtr)
                        strPtr = strPtr + 1
                    Case "u16"
                        ' Example: data(strPtr)=3 and data(strPtr+1)=232 give 3*256+232 = 1000.
                        valueText = (rxFrm.data(strPtr + 1) + rxFrm.data(strPtr) * 256).ToString
                        strPtr = strPtr + 2
                    Case "i16"
                        i16Bits = rxFrm.data(strPtr + 1) + rxFrm.data(strPtr) * 256

                        ' Reverses the two's complement: 65534 shows as (65536-65534)*-1 = -2.
                        If i16Bits > 32767 Then
                            valueText = ((&H10000 - i16Bits) * -1).ToString
                        Else
                            valueText = i16Bits.ToString
                        End If

                        strPtr = strPtr + 2
                End Select

                ' gridIndex counts rows across all fields, matching the one-row-per-element layout
                ' of insertIntoResponseGrid.
                Me.responseDataGridView.Rows.Item(gridIndex).Cells(1).Value = valueText
                gridIndex = gridIndex + 1
            Next element

        Next cnt1
    End Sub
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' Stops itself, so it fires once per send; the command list is re-enabled whether or not a
        ' reply came.
        Timer.Stop()
        If Not (responseOk) Then
            MsgBox("No Response")
        End If
        cmdsListBox.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the frame one byte at a time: preambles, delimiter, address, command, byte count,
    ''' data, then the XOR of everything after the preambles, which is the rule rxCheck tests. It
    ''' then shows the dump, locks the command list, clears responseOk and starts the timer.
    ''' </summary>
    Private Sub sendFrame(ByRef txFrm As stdHartFrame)

        Dim str As String
        Dim buffer(1) As Byte
        Dim index, chk As Byte

        str = "255"
        buffer(0) = &HFF
        SerialPort.Write(buffer, 0, 1)
        ' The first &HFF goes out before the loop, so preamCnt 5 gives 1 + 4 = 5 preamble bytes.
        For index = 1 To txFrm.preamCnt - 1
            str = str & " 255"
            SerialPort.Write(buffer, 0, 1)
        Next index

        chk = txFrm.delimiter
        buffer(0) = txFrm.delimiter
        str = str & " " & txFrm.delimiter.ToString
        SerialPort.Write(buffer, 0, 1)

        For index = 0 To txFrm.addrCnt - 1
            chk = chk Xor txFrm.address(index)
            str = str & " " & txFrm.address(index).ToString
            SerialPort.Write(txFrm.address, index, 1)
        Next index

        chk = chk Xor txFrm.command
        buffer(0) = txFrm.command
        str = str & " " & txFrm.command.ToString
        SerialPort.Write(buffer, 0, 1)

        chk = chk Xor txFrm.dataLen
        buffer(0) = txFrm.dataLen
        str = str & " " & txFrm.dataLen.ToString
        SerialPort.Write(buffer, 0, 1)

        If txFrm.dataLen > 0 Then
            For index = 0 To txFrm.dataLen - 1
                chk = chk Xor txFrm.data(index)
                str = str & " " & txFrm.data(index).ToString
                SerialPort.Write(txFrm.data, index, 1)
            Next index
        End If

        str = str & " " & chk.ToString
        ' Stored back on the ByRef frame along with the bytes written.
        txFrm.crc = chk
        buffer(0) = chk
        SerialPort.Write(buffer, 0, 1)

        txTextBox.Text = str

        cmdsListBox.Enabled = False

        responseOk = False

        Timer.Start()


    End Sub

    Private Sub deviceComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deviceComboBox.SelectedIndexChanged

        ' The next START loads the tables of the model chosen now, so the command is picked again
        ' and its grids are laid out from them.
        oldIndex = -1
        cmdsListBox.ClearSelected()

        ' "---" changes no setting. The other models preset 9600 baud, 8 data bits, odd parity, 1
        ' stop bit and a device type, all of which take effect at the next START.
        If Me.deviceComboBox.Text = "---" Then
            Exit Sub

        ElseIf (Me.deviceComboBox.Text = "MiLe 2 Hart") Or (Me.deviceComboBox.Text = "Uhte Extended") Then

            Me.baudRateComboBox.Text = "9600"
            Me.parityComboBox.Text = "O"
            Me.dataBitsComboBox.Text = "8"
            Me.stopBitsComboBox.Text = "1"

            ' A later command 0 reply overwrites this preset.
            deviceType = &H7
        ElseIf Me.deviceComboBox.Text = "MiLe 2 Hart MV" Then

            Me.baudRateComboBox.Text = "9600"
            Me.parityComboBox.Text = "O"
            Me.dataBitsComboBox.Text = "8"
            Me.stopBitsComboBox.Text = "1"

            deviceType = &H8E

        End If
    End Sub

End Class
