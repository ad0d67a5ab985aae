' Stand-in for the field device behind COM<n>: a console program that reads Form1's request frames
' on standard input and writes the replies on standard output, so that socat can put it behind a pty.
Module Device

    ' Its own identity, told by command 0; commands 1 to 4 are answered only at this long address.
    Const MFR_ID As Byte = &H26
    Const DEVICE_TYPE As Byte = &H21
    Const PREAMBLES As Byte = 7
    ReadOnly DEVICE_ID() As Byte = {4, 5, 6}
    ReadOnly LONG_ADDRESS() As Byte = {&H80 Or (MFR_ID And &H3F), DEVICE_TYPE, DEVICE_ID(0), DEVICE_ID(1), DEVICE_ID(2)}

    ReadOnly input As IO.Stream = Console.OpenStandardInput()
    ReadOnly output As IO.Stream = Console.OpenStandardOutput()
    ReadOnly memory(&HFFFF) As Byte
    ' Data length and the 32 values last written under each set of index fields.
    ReadOnly objects As New Dictionary(Of String, Byte())

    Sub Main()
        Do
            ' Preambles and stray bytes until a master-to-device delimiter.
            Dim delimiter As Integer = input.ReadByte()
            If delimiter < 0 Then Exit Sub
            If (delimiter And &H7) <> &H2 Then Continue Do

            Dim address() As Byte = ReadBytes(If((delimiter And &H80) <> 0, 5, 1))
            Dim head() As Byte = ReadBytes(2)
            Dim data() As Byte = ReadBytes(head(1))
            Dim check() As Byte = ReadBytes(1)
            If CheckByte(delimiter, address, head(0), data) <> check(0) Then Continue Do

            If address.Length = 1 And address(0) = &H80 And head(0) = 0 Then
                Reply(&H6, address, 0, {254, MFR_ID, DEVICE_TYPE, PREAMBLES, 5, 1, 1, 0, 0, DEVICE_ID(0), DEVICE_ID(1), DEVICE_ID(2)})
            ElseIf address.Length = 5 AndAlso address.SequenceEqual(LONG_ADDRESS) Then
                Answer(address, head(0), data)
            End If
        Loop
    End Sub

    Sub Answer(address() As Byte, command As Byte, data() As Byte)
        Dim n As Integer = data.Length
        Select Case command
            Case 1 ' Read Object: the index fields, then what was last written under them
                Dim stored() As Byte = Nothing
                If Not objects.TryGetValue(BitConverter.ToString(data), stored) Then stored = New Byte(32) {}
                Reply(&H86, address, command, data.Concat(stored).ToArray())
            Case 2 ' Write Object: index fields, data length and 32 values
                objects(BitConverter.ToString(data, 0, n - 33)) = data.Skip(n - 33).ToArray()
                Reply(&H86, address, command, data)
            Case 3 ' Read Memory: memory address and memory length last, then 32 bytes of memory
                Dim at As Integer = data(n - 3) * 256 + data(n - 2)
                Reply(&H86, address, command, data.Concat(Enumerable.Range(0, 32).Select(Function(i) memory((at + i) And &HFFFF))).ToArray())
            Case 4 ' Write Memory: memory address, memory length and 32 values last
                Dim at As Integer = data(n - 35) * 256 + data(n - 34)
                For i As Integer = 0 To Math.Min(data(n - 33), 32) - 1
                    memory((at + i) And &HFFFF) = data(n - 32 + i)
                Next i
                Reply(&H86, address, command, data)
        End Select
    End Sub

    Function ReadBytes(count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        For i As Integer = 0 To count - 1
            Dim b As Integer = input.ReadByte()
            If b < 0 Then End
            bytes(i) = b
        Next i
        Return bytes
    End Function

    Function CheckByte(delimiter As Byte, address() As Byte, command As Byte, data() As Byte) As Byte
        Dim chk As Byte = delimiter Xor command Xor data.Length
        For Each b As Byte In address.Concat(data)
            chk = chk Xor b
        Next b
        Return chk
    End Function

    ' Sends its preambles, then the frame with 2 status bytes (both 0) in front of the values.
    Sub Reply(delimiter As Byte, address() As Byte, command As Byte, values() As Byte)
        Dim data() As Byte = New Byte() {0, 0}.Concat(values).ToArray()
        Dim frame As New List(Of Byte)(Enumerable.Repeat(CByte(&HFF), PREAMBLES))
        frame.Add(delimiter)
        frame.AddRange(address)
        frame.AddRange({command, CByte(data.Length)})
        frame.AddRange(data)
        frame.Add(CheckByte(delimiter, address, command, data))
        output.Write(frame.ToArray(), 0, frame.Count)
        output.Flush()
    End Sub

End Module
