' Stand-in for the serial driver's DataReceived notice, which Mono never raises on Linux: runs the
' program's own Form1 while a background thread raises its port's own DataReceived event whenever
' bytes wait, through Mono's internal SerialPort.OnDataReceived. The event runs on the window's
' thread: Form1's handler writes to its controls, and Mono's Windows Forms and libgdiplus crash
' when two threads draw at once.
Imports System.IO.Ports
Imports System.Reflection

Public Module Launcher

    Sub Main()
        Dim form As New Form1
        RaiseDataReceived(form)
        Application.Run(form)
    End Sub

    ''' <summary>Watches form's SerialPort until the form is disposed.</summary>
    Public Sub RaiseDataReceived(form As Form1)
        Dim hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim port As SerialPort = GetType(Form1).GetProperty("SerialPort", hidden).GetValue(form)
        Dim onDataReceived As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived", hidden, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Dim chars As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), hidden, Nothing, {SerialData.Chars}, Nothing)
        Dim bytesWait As Func(Of Boolean) = Function() port.IsOpen AndAlso port.BytesToRead > 0
        ' Asked again on the window's thread: STOP may have closed the port since the watcher saw bytes.
        Dim raise As Action = Sub() If bytesWait() Then onDataReceived.Invoke(port, {chars})
        Dim watcher As New Threading.Thread(
            Sub()
                Do Until form.IsDisposed
                    Try
                        If bytesWait() Then form.Invoke(raise)
                    Catch ex As InvalidOperationException
                        ' STOP closed the port, or the window closed, between the checks.
                    End Try
                    Threading.Thread.Sleep(10)
                Loop
            End Sub)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

End Module
