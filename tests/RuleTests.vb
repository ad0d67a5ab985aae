''' <summary>The rules the jobs rest on: value packing and the receiver's drops.</summary>
Public Class RuleTests

    <Fact>
    Public Sub U16AndI16_PackHighByteFirstAndDecodeBack()
        Using bench As New Bench
            bench.ConnectDevice(2)
            bench.Start("MiLe 2 Hart")
            bench.Pick(1)
            bench.SendAndWait()
            bench.SetRequest("1", "2", "300", "7", "-5", "2", "9", "8")
            bench.SendAndWait()
            Assert.Contains(" 2 41 1 2 1 44 0 7 255 251 2 9 8 0 ", bench.Tx)
            bench.Pick(0)
            bench.SetRequest("1", "2", "300", "7", "-5")
            bench.SendAndWait()
            Assert.True(bench.WaitFor(Function() bench.Column("responseDataGridView", 1).Take(8).SequenceEqual({"1", "2", "300", "7", "-5", "2", "9", "8"})))
        End Using
    End Sub

    <Fact>
    Public Sub Replies_WithWrongCheckByteOrByteCountAreDropped()
        Dim preambles() As Byte = Enumerable.Repeat(CByte(255), 5).ToArray()
        ' A good reply (command 1, 2 status bytes) and its Rx text.
        Dim good() As Byte = preambles.Concat({6, 128, 1, 2, 0, 0, 133}).ToArray()
        Const GOOD_TEXT As String = "255 255 255 255 255 6 128 1 2 0 0 133"
        Using bench As New Bench
            bench.PlayDevice(3)
            bench.Start("Uhte Extended")
            bench.Pick(0)
            Dim list As ListBox = bench.Find(Of ListBox)("cmdsListBox")

            bench.Click("sendButton")
            bench.Answer(preambles.Concat({6, 128, 1, 2, 0, 0, 134}).ToArray())
            Assert.True(bench.WaitFor(Function() bench.Messages.Contains("No Response"), 3))
            Assert.Equal("", bench.Rx)

            ' A byte count of 0 or over 130 drops the frame, so the good one after it is taken.
            For Each count As Byte In {0, 131}
                bench.Messages.Clear()
                bench.Click("sendButton")
                bench.Answer(preambles.Concat({6, 128, 1, count}).Concat(good).ToArray())
                Assert.True(bench.WaitFor(Function() bench.Rx = GOOD_TEXT And list.Enabled, 3))
                Assert.Empty(bench.Messages)
                ' It holds only the 2 status bytes: no value is read past them.
                Assert.True(bench.Column("responseDataGridView", 1).All(Function(v) v = "nd"))
                bench.Find(Of TextBox)("rxTextBox").Text = ""
            Next count
        End Using
    End Sub

End Class
