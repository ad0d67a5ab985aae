' Stand-in for the serial driver's DataReceived notice, which Mono never raises on Linux: runs the
' program's own Form1 while a background thread raises its port's own DataReceived event whenever
' bytes wait, through Mono's internal SerialPort.OnDataReceived, as the serial driver raises it on
' a worker thread.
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
        Dim watcher As New Threading.Thread(
            Sub()
                Do Until form.IsDisposed
                    Try
                        If port.IsOpen AndAlso port.BytesToRead > 0 Then onDataReceived.Invoke(port, {chars})
                    Catch ex As InvalidOperationException
                        ' STOP closed the port between the two checks.
                    End Try
                    Threading.Thread.Sleep(10)
                Loop
            End Sub)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

End Module
