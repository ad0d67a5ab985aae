<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.deviceComboBox = New System.Windows.Forms.ComboBox
        Me.comPortLabel = New System.Windows.Forms.Label
        Me.stopBitsLabel = New System.Windows.Forms.Label
        Me.baudRateLabel = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.parityLabel = New System.Windows.Forms.Label
        Me.comPortNumComboBox = New System.Windows.Forms.ComboBox
        Me.baudRateComboBox = New System.Windows.Forms.ComboBox
        Me.stopBitsComboBox = New System.Windows.Forms.ComboBox
        Me.parityComboBox = New System.Windows.Forms.ComboBox
        Me.dataBitsComboBox = New System.Windows.Forms.ComboBox
        Me.startStopButton = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.rxTextBox = New System.Windows.Forms.TextBox
        Me.txTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.clearButton = New System.Windows.Forms.Button
        Me.sendButton = New System.Windows.Forms.Button
        Me.responseDataGridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.requestDataGridView = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmdsListBox = New System.Windows.Forms.ListBox
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.responseDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.requestDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(888, 572)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.deviceComboBox)
        Me.TabPage2.Controls.Add(Me.comPortLabel)
        Me.TabPage2.Controls.Add(Me.stopBitsLabel)
        Me.TabPage2.Controls.Add(Me.baudRateLabel)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.parityLabel)
        Me.TabPage2.Controls.Add(Me.comPortNumComboBox)
        Me.TabPage2.Controls.Add(Me.baudRateComboBox)
        Me.TabPage2.Controls.Add(Me.stopBitsComboBox)
        Me.TabPage2.Controls.Add(Me.parityComboBox)
        Me.TabPage2.Controls.Add(Me.dataBitsComboBox)
        Me.TabPage2.Controls.Add(Me.startStopButton)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.rxTextBox)
        Me.TabPage2.Controls.Add(Me.txTextBox)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.clearButton)
        Me.TabPage2.Controls.Add(Me.sendButton)
        Me.TabPage2.Controls.Add(Me.responseDataGridView)
        Me.TabPage2.Controls.Add(Me.requestDataGridView)
        Me.TabPage2.Controls.Add(Me.cmdsListBox)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(880, 546)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Commands"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(389, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 18)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Config"
        '
        'deviceComboBox
        '
        Me.deviceComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.deviceComboBox.FormattingEnabled = True
        Me.deviceComboBox.Items.AddRange(New Object() {"---", "Uhte Extended", "MiLe 2 Hart", "MiLe 2 Hart MV"})
        Me.deviceComboBox.Location = New System.Drawing.Point(465, 5)
        Me.deviceComboBox.Name = "deviceComboBox"
        Me.deviceComboBox.Size = New System.Drawing.Size(111, 21)
        Me.deviceComboBox.TabIndex = 42
        Me.deviceComboBox.Text = "---"
        '
        'comPortLabel
        '
        Me.comPortLabel.AutoSize = True
        Me.comPortLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comPortLabel.Location = New System.Drawing.Point(389, 35)
        Me.comPortLabel.Name = "comPortLabel"
        Me.comPortLabel.Size = New System.Drawing.Size(73, 18)
        Me.comPortLabel.TabIndex = 37
        Me.comPortLabel.Text = "Com Port"
        '
        'stopBitsLabel
        '
        Me.stopBitsLabel.AutoSize = True
        Me.stopBitsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stopBitsLabel.Location = New System.Drawing.Point(732, 33)
        Me.stopBitsLabel.Name = "stopBitsLabel"
        Me.stopBitsLabel.Size = New System.Drawing.Size(68, 18)
        Me.stopBitsLabel.TabIndex = 41
        Me.stopBitsLabel.Text = "Stop Bits"
        '
        'baudRateLabel
        '
        Me.baudRateLabel.AutoSize = True
        Me.baudRateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.baudRateLabel.Location = New System.Drawing.Point(582, 8)
        Me.baudRateLabel.Name = "baudRateLabel"
        Me.baudRateLabel.Size = New System.Drawing.Size(77, 18)
        Me.baudRateLabel.TabIndex = 38
        Me.baudRateLabel.Text = "Baud Rate"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(732, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 18)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Data Bits"
        '
        'parityLabel
        '
        Me.parityLabel.AutoSize = True
        Me.parityLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.parityLabel.Location = New System.Drawing.Point(582, 35)
        Me.parityLabel.Name = "parityLabel"
        Me.parityLabel.Size = New System.Drawing.Size(45, 18)
        Me.parityLabel.TabIndex = 39
        Me.parityLabel.Text = "Parity"
        '
        'comPortNumComboBox
        '
        Me.comPortNumComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comPortNumComboBox.FormattingEnabled = True
        Me.comPortNumComboBox.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.comPortNumComboBox.Location = New System.Drawing.Point(466, 32)
        Me.comPortNumComboBox.Name = "comPortNumComboBox"
        Me.comPortNumComboBox.Size = New System.Drawing.Size(53, 21)
        Me.comPortNumComboBox.TabIndex = 32
        Me.comPortNumComboBox.Text = "2"
        '
        'baudRateComboBox
        '
        Me.baudRateComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.baudRateComboBox.FormattingEnabled = True
        Me.baudRateComboBox.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600"})
        Me.baudRateComboBox.Location = New System.Drawing.Point(661, 5)
        Me.baudRateComboBox.Name = "baudRateComboBox"
        Me.baudRateComboBox.Size = New System.Drawing.Size(62, 21)
        Me.baudRateComboBox.TabIndex = 33
        Me.baudRateComboBox.Text = "9600"
        '
        'stopBitsComboBox
        '
        Me.stopBitsComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stopBitsComboBox.FormattingEnabled = True
        Me.stopBitsComboBox.Items.AddRange(New Object() {"1", "2"})
        Me.stopBitsComboBox.Location = New System.Drawing.Point(811, 30)
        Me.stopBitsComboBox.Name = "stopBitsComboBox"
        Me.stopBitsComboBox.Size = New System.Drawing.Size(62, 21)
        Me.stopBitsComboBox.TabIndex = 36
        Me.stopBitsComboBox.Text = "1"
        '
        'parityComboBox
        '
        Me.parityComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.parityComboBox.FormattingEnabled = True
        Me.parityComboBox.Items.AddRange(New Object() {"E", "O", "N"})
        Me.parityComboBox.Location = New System.Drawing.Point(661, 32)
        Me.parityComboBox.Name = "parityComboBox"
        Me.parityComboBox.Size = New System.Drawing.Size(62, 21)
        Me.parityComboBox.TabIndex = 34
        Me.parityComboBox.Text = "O"
        '
        'dataBitsComboBox
        '
        Me.dataBitsComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dataBitsComboBox.FormattingEnabled = True
        Me.dataBitsComboBox.Items.AddRange(New Object() {"7", "8"})
        Me.dataBitsComboBox.Location = New System.Drawing.Point(811, 3)
        Me.dataBitsComboBox.Name = "dataBitsComboBox"
        Me.dataBitsComboBox.Size = New System.Drawing.Size(62, 21)
        Me.dataBitsComboBox.TabIndex = 35
        Me.dataBitsComboBox.Text = "8"
        '
        'startStopButton
        '
        Me.startStopButton.BackColor = System.Drawing.Color.Lime
        Me.startStopButton.Font = New System.Drawing.Font("Arial monospaced for SAP", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.startStopButton.Location = New System.Drawing.Point(702, 95)
        Me.startStopButton.Name = "startStopButton"
        Me.startStopButton.Size = New System.Drawing.Size(171, 34)
        Me.startStopButton.TabIndex = 31
        Me.startStopButton.Text = "START"
        Me.startStopButton.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial monospaced for SAP", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(1, 522)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Rx"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial monospaced for SAP", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1, 494)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Tx"
        '
        'rxTextBox
        '
        Me.rxTextBox.Font = New System.Drawing.Font("Arial monospaced for SAP", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rxTextBox.Location = New System.Drawing.Point(23, 517)
        Me.rxTextBox.Name = "rxTextBox"
        Me.rxTextBox.Size = New System.Drawing.Size(850, 19)
        Me.rxTextBox.TabIndex = 8
        '
        'txTextBox
        '
        Me.txTextBox.Font = New System.Drawing.Font("Arial monospaced for SAP", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTextBox.Location = New System.Drawing.Point(23, 491)
        Me.txTextBox.Name = "txTextBox"
        Me.txTextBox.Size = New System.Drawing.Size(850, 19)
        Me.txTextBox.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial monospaced for SAP", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(438, 145)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Response Grid"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial monospaced for SAP", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Request Grid"
        '
        'clearButton
        '
        Me.clearButton.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.clearButton.Font = New System.Drawing.Font("Arial monospaced for SAP", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clearButton.Location = New System.Drawing.Point(191, 95)
        Me.clearButton.Name = "clearButton"
        Me.clearButton.Size = New System.Drawing.Size(185, 34)
        Me.clearButton.TabIndex = 4
        Me.clearButton.Text = "Clear Grids"
        Me.clearButton.UseVisualStyleBackColor = False
        '
        'sendButton
        '
        Me.sendButton.BackColor = System.Drawing.Color.Yellow
        Me.sendButton.Font = New System.Drawing.Font("Arial monospaced for SAP", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sendButton.Location = New System.Drawing.Point(3, 95)
        Me.sendButton.Name = "sendButton"
        Me.sendButton.Size = New System.Drawing.Size(182, 34)
        Me.sendButton.TabIndex = 3
        Me.sendButton.Text = "Send"
        Me.sendButton.UseVisualStyleBackColor = False
        '
        'responseDataGridView
        '
        Me.responseDataGridView.AllowUserToAddRows = False
        Me.responseDataGridView.AllowUserToDeleteRows = False
        Me.responseDataGridView.AllowUserToResizeColumns = False
        Me.responseDataGridView.AllowUserToResizeRows = False
        Me.responseDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.responseDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.responseDataGridView.Location = New System.Drawing.Point(439, 160)
        Me.responseDataGridView.Name = "responseDataGridView"
        Me.responseDataGridView.Size = New System.Drawing.Size(434, 325)
        Me.responseDataGridView.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 200
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 170
        '
        'requestDataGridView
        '
        Me.requestDataGridView.AllowUserToAddRows = False
        Me.requestDataGridView.AllowUserToDeleteRows = False
        Me.requestDataGridView.AllowUserToResizeColumns = False
        Me.requestDataGridView.AllowUserToResizeRows = False
        Me.requestDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.requestDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.requestDataGridView.Location = New System.Drawing.Point(3, 160)
        Me.requestDataGridView.Name = "requestDataGridView"
        Me.requestDataGridView.Size = New System.Drawing.Size(430, 325)
        Me.requestDataGridView.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.HeaderText = "Description"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 200
        '
        'Column2
        '
        Me.Column2.HeaderText = "Value"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 160
        '
        'cmdsListBox
        '
        Me.cmdsListBox.Enabled = False
        Me.cmdsListBox.Font = New System.Drawing.Font("Arial monospaced for SAP", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdsListBox.FormattingEnabled = True
        Me.cmdsListBox.ItemHeight = 14
        Me.cmdsListBox.Items.AddRange(New Object() {"1" & Global.Microsoft.VisualBasic.ChrW(9) & "Read Object", "2" & Global.Microsoft.VisualBasic.ChrW(9) & "Write Object", "3 " & Global.Microsoft.VisualBasic.ChrW(9) & "Read Memory", "4" & Global.Microsoft.VisualBasic.ChrW(9) & "Write Memory"})
        Me.cmdsListBox.Location = New System.Drawing.Point(0, 6)
        Me.cmdsListBox.Name = "cmdsListBox"
        Me.cmdsListBox.Size = New System.Drawing.Size(376, 74)
        Me.cmdsListBox.TabIndex = 0
        '
        'Timer
        '
        Me.Timer.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(889, 573)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Form1"
        Me.Text = "Service Port"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.responseDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.requestDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort
    Friend WithEvents cmdsListBox As System.Windows.Forms.ListBox
    Friend WithEvents requestDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents responseDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents sendButton As System.Windows.Forms.Button
    Friend WithEvents clearButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rxTextBox As System.Windows.Forms.TextBox
    Friend WithEvents txTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents comPortLabel As System.Windows.Forms.Label
    Friend WithEvents stopBitsLabel As System.Windows.Forms.Label
    Friend WithEvents baudRateLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents parityLabel As System.Windows.Forms.Label
    Friend WithEvents comPortNumComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents baudRateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents stopBitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents parityComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents dataBitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents startStopButton As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents deviceComboBox As System.Windows.Forms.ComboBox

End Class
