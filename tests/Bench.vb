Imports System.IO
Imports System.Reflection

' The tests share one display and one set of COM links: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A real Form1, watched as the launcher watches it, on a COM link that socat gives to the device
''' stand-in or to the test itself. Every MsgBox is closed and its text kept in Messages.
''' </summary>
Public Class Bench
    Implements IDisposable

    Public ReadOnly Form As New Form1
    Public ReadOnly Messages As New List(Of String)
    ReadOnly closer As New Timer With {.Interval = 50}
    Dim socat As Process
    Dim peer As FileStream

    Public Sub New()
        AddHandler closer.Tick, AddressOf CloseMessageBoxes
        closer.Start()
        Launcher.RaiseDataReceived(Form)
        Form.Show()
    End Sub

    ''' <summary>COM&lt;n&gt; leads to the device stand-in.</summary>
    Public Sub ConnectDevice(n As Integer)
        Link(n, """EXEC:mono " & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Device.exe") & """")
    End Sub

    ''' <summary>COM&lt;n&gt; leads to the test, which plays the device with Answer.</summary>
    Public Sub PlayDevice(n As Integer)
        Link(n, "pty,raw,echo=0,link=" & Path.GetFullPath("peer" & n))
        Assert.True(WaitFor(Function() File.Exists("peer" & n)))
        peer = New FileStream("peer" & n, FileMode.Open, FileAccess.ReadWrite)
    End Sub

    Sub Link(n As Integer, other As String)
        ' A link that a killed socat left behind would point nowhere.
        File.Delete("COM" & n)
        File.Delete("peer" & n)
        socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Path.GetFullPath("COM" & n) & " " & other) With {.UseShellExecute = False})
        Assert.True(WaitFor(Function() File.Exists("COM" & n)))
        Find(Of ComboBox)("comPortNumComboBox").Text = n.ToString
    End Sub

    Public Sub Answer(ParamArray bytes() As Byte)
        peer.Write(bytes, 0, bytes.Length)
        peer.Flush()
    End Sub

    Public Function Find(Of T As Control)(name As String) As T
        Return DirectCast(Form.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Click(name As String)
        Find(Of Button)(name).PerformClick()
    End Sub

    ''' <summary>Chooses the model, then START.</summary>
    Public Sub Start(model As String)
        Find(Of ComboBox)("deviceComboBox").SelectedItem = model
        Click("startStopButton")
    End Sub

    ''' <summary>Picks a command once the list is unlocked (0 Read Object .. 3 Write Memory).</summary>
    Public Sub Pick(index As Integer)
        Assert.True(WaitFor(Function() Find(Of ListBox)("cmdsListBox").Enabled))
        Find(Of ListBox)("cmdsListBox").SelectedIndex = index
    End Sub

    ''' <summary>Send, then waits for a reply in Rx.</summary>
    Public Sub SendAndWait()
        Find(Of TextBox)("rxTextBox").Text = ""
        Click("sendButton")
        Assert.True(WaitFor(Function() Rx <> ""), "no reply")
    End Sub

    Public ReadOnly Property Tx As String
        Get
            Return Find(Of TextBox)("txTextBox").Text
        End Get
    End Property

    Public ReadOnly Property Rx As String
        Get
            Return Find(Of TextBox)("rxTextBox").Text
        End Get
    End Property

    ''' <summary>Column 0 (names) or 1 (values) of a grid.</summary>
    Public Function Column(grid As String, index As Integer) As String()
        Return Find(Of DataGridView)(grid).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(index).Value)).ToArray()
    End Function

    Public Sub SetRequest(ParamArray values() As String)
        For i As Integer = 0 To values.Length - 1
            Find(Of DataGridView)("requestDataGridView").Rows(i).Cells(1).Value = values(i)
        Next i
    End Sub

    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 5) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.OfType(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
            box.Close()
        Next box
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        Form.Dispose()
        peer?.Dispose()
        If socat IsNot Nothing Then
            socat.Kill()
            socat.WaitForExit()
        End If
    End Sub

End Class
