Namespace RoboTX_MelvoVex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHello
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHello))
        Me.btnMainOperation = New System.Windows.Forms.Button()
        Me.lstbOperationLog = New System.Windows.Forms.ListBox()
        Me.chkShowOperationLog = New System.Windows.Forms.CheckBox()
        Me.tmrWorkingCycle001 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrWorkingCycle002 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrWorkingCycle003 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFlash = New System.Windows.Forms.Timer(Me.components)
        Me.btnComConnect = New System.Windows.Forms.Button()
        Me.cboComConnections = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.picLogikDiagramScrollBar = New System.Windows.Forms.HScrollBar()
        Me.txtLD_info1 = New System.Windows.Forms.TextBox()
        Me.txtLD_info2 = New System.Windows.Forms.TextBox()
        Me.txtLD_info3 = New System.Windows.Forms.TextBox()
        Me.txtLD_info4 = New System.Windows.Forms.TextBox()
        Me.txtLD_info5 = New System.Windows.Forms.TextBox()
        Me.cboDrawRate = New System.Windows.Forms.ComboBox()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.picLogikDiagram = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.picLogikDiagram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnMainOperation
        '
        Me.btnMainOperation.Enabled = False
        Me.btnMainOperation.Location = New System.Drawing.Point(851, 10)
        Me.btnMainOperation.Name = "btnMainOperation"
        Me.btnMainOperation.Size = New System.Drawing.Size(161, 37)
        Me.btnMainOperation.TabIndex = 0
        Me.btnMainOperation.Text = "process stopped"
        Me.btnMainOperation.UseVisualStyleBackColor = True
        '
        'lstbOperationLog
        '
        Me.lstbOperationLog.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstbOperationLog.FormattingEnabled = True
        Me.lstbOperationLog.ItemHeight = 14
        Me.lstbOperationLog.Location = New System.Drawing.Point(12, 255)
        Me.lstbOperationLog.Name = "lstbOperationLog"
        Me.lstbOperationLog.Size = New System.Drawing.Size(1000, 186)
        Me.lstbOperationLog.TabIndex = 1
        Me.lstbOperationLog.Visible = False
        '
        'chkShowOperationLog
        '
        Me.chkShowOperationLog.AutoSize = True
        Me.chkShowOperationLog.Location = New System.Drawing.Point(12, 447)
        Me.chkShowOperationLog.Name = "chkShowOperationLog"
        Me.chkShowOperationLog.Size = New System.Drawing.Size(115, 17)
        Me.chkShowOperationLog.TabIndex = 2
        Me.chkShowOperationLog.Text = "show operation log"
        Me.chkShowOperationLog.UseVisualStyleBackColor = True
        '
        'tmrWorkingCycle001
        '
        Me.tmrWorkingCycle001.Interval = 1000
        '
        'tmrWorkingCycle002
        '
        Me.tmrWorkingCycle002.Interval = 1000
        '
        'tmrWorkingCycle003
        '
        Me.tmrWorkingCycle003.Interval = 1000
        '
        'tmrFlash
        '
        Me.tmrFlash.Interval = 700
        '
        'btnComConnect
        '
        Me.btnComConnect.Enabled = False
        Me.btnComConnect.Location = New System.Drawing.Point(530, 10)
        Me.btnComConnect.Name = "btnComConnect"
        Me.btnComConnect.Size = New System.Drawing.Size(147, 37)
        Me.btnComConnect.TabIndex = 3
        Me.btnComConnect.Text = "connect"
        Me.btnComConnect.UseVisualStyleBackColor = True
        '
        'cboComConnections
        '
        Me.cboComConnections.BackColor = System.Drawing.SystemColors.Control
        Me.cboComConnections.FormattingEnabled = True
        Me.cboComConnections.Location = New System.Drawing.Point(12, 25)
        Me.cboComConnections.Name = "cboComConnections"
        Me.cboComConnections.Size = New System.Drawing.Size(501, 21)
        Me.cboComConnections.Sorted = True
        Me.cboComConnections.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(236, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "RoboTX Controller connection channel selection"
        '
        'lblError
        '
        Me.lblError.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblError.BackColor = System.Drawing.Color.Transparent
        Me.lblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(833, 223)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(143, 54)
        Me.lblError.TabIndex = 7
        Me.lblError.Text = "error"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblError.Visible = False
        '
        'btnInfo
        '
        Me.btnInfo.Location = New System.Drawing.Point(693, 10)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(143, 36)
        Me.btnInfo.TabIndex = 10
        Me.btnInfo.Text = "info ..."
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'picLogikDiagramScrollBar
        '
        Me.picLogikDiagramScrollBar.Enabled = False
        Me.picLogikDiagramScrollBar.Location = New System.Drawing.Point(12, 350)
        Me.picLogikDiagramScrollBar.Maximum = 109
        Me.picLogikDiagramScrollBar.Minimum = 1
        Me.picLogikDiagramScrollBar.Name = "picLogikDiagramScrollBar"
        Me.picLogikDiagramScrollBar.Size = New System.Drawing.Size(1000, 20)
        Me.picLogikDiagramScrollBar.TabIndex = 13
        Me.picLogikDiagramScrollBar.Value = 1
        '
        'txtLD_info1
        '
        Me.txtLD_info1.BackColor = System.Drawing.Color.LightGray
        Me.txtLD_info1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLD_info1.Location = New System.Drawing.Point(14, 316)
        Me.txtLD_info1.Name = "txtLD_info1"
        Me.txtLD_info1.ReadOnly = True
        Me.txtLD_info1.Size = New System.Drawing.Size(96, 20)
        Me.txtLD_info1.TabIndex = 14
        '
        'txtLD_info2
        '
        Me.txtLD_info2.BackColor = System.Drawing.Color.LightGray
        Me.txtLD_info2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLD_info2.Location = New System.Drawing.Point(262, 316)
        Me.txtLD_info2.Name = "txtLD_info2"
        Me.txtLD_info2.ReadOnly = True
        Me.txtLD_info2.Size = New System.Drawing.Size(96, 20)
        Me.txtLD_info2.TabIndex = 15
        '
        'txtLD_info3
        '
        Me.txtLD_info3.BackColor = System.Drawing.Color.LightGray
        Me.txtLD_info3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLD_info3.Location = New System.Drawing.Point(511, 316)
        Me.txtLD_info3.Name = "txtLD_info3"
        Me.txtLD_info3.ReadOnly = True
        Me.txtLD_info3.Size = New System.Drawing.Size(96, 20)
        Me.txtLD_info3.TabIndex = 16
        '
        'txtLD_info4
        '
        Me.txtLD_info4.BackColor = System.Drawing.Color.LightGray
        Me.txtLD_info4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLD_info4.Location = New System.Drawing.Point(759, 316)
        Me.txtLD_info4.Name = "txtLD_info4"
        Me.txtLD_info4.ReadOnly = True
        Me.txtLD_info4.Size = New System.Drawing.Size(96, 20)
        Me.txtLD_info4.TabIndex = 17
        '
        'txtLD_info5
        '
        Me.txtLD_info5.BackColor = System.Drawing.Color.LightGray
        Me.txtLD_info5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLD_info5.Location = New System.Drawing.Point(914, 316)
        Me.txtLD_info5.Name = "txtLD_info5"
        Me.txtLD_info5.ReadOnly = True
        Me.txtLD_info5.Size = New System.Drawing.Size(96, 20)
        Me.txtLD_info5.TabIndex = 18
        '
        'cboDrawRate
        '
        Me.cboDrawRate.BackColor = System.Drawing.SystemColors.Control
        Me.cboDrawRate.FormattingEnabled = True
        Me.cboDrawRate.Items.AddRange(New Object() {"25ms", "50ms", "100ms", "250ms", "500ms", "1s", "2s", "5s", "10s"})
        Me.cboDrawRate.Location = New System.Drawing.Point(12, 397)
        Me.cboDrawRate.MaxDropDownItems = 15
        Me.cboDrawRate.Name = "cboDrawRate"
        Me.cboDrawRate.Size = New System.Drawing.Size(82, 21)
        Me.cboDrawRate.TabIndex = 19
        Me.cboDrawRate.Text = "1s"
        '
        'cmdStart
        '
        Me.cmdStart.Enabled = False
        Me.cmdStart.Location = New System.Drawing.Point(117, 382)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(147, 37)
        Me.cmdStart.TabIndex = 20
        Me.cmdStart.Text = "start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Enabled = False
        Me.cmdStop.Location = New System.Drawing.Point(279, 382)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(147, 37)
        Me.cmdStop.TabIndex = 21
        Me.cmdStop.Text = "stop"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Enabled = False
        Me.cmdClear.Location = New System.Drawing.Point(440, 382)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(147, 37)
        Me.cmdClear.TabIndex = 22
        Me.cmdClear.Text = "clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'picLogikDiagram
        '
        Me.picLogikDiagram.BackColor = System.Drawing.Color.White
        Me.picLogikDiagram.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picLogikDiagram.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picLogikDiagram.Image = My.Resources.Resources.BackPic
        Me.picLogikDiagram.Location = New System.Drawing.Point(12, 68)
        Me.picLogikDiagram.Name = "picLogikDiagram"
        Me.picLogikDiagram.Size = New System.Drawing.Size(1000, 279)
        Me.picLogikDiagram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogikDiagram.TabIndex = 11
        Me.picLogikDiagram.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 382)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "interval"
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(604, 382)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(147, 37)
        Me.cmdSave.TabIndex = 24
        Me.cmdSave.Text = "save ..."
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'frmHello
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 468)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.cboDrawRate)
        Me.Controls.Add(Me.txtLD_info5)
        Me.Controls.Add(Me.txtLD_info4)
        Me.Controls.Add(Me.txtLD_info3)
        Me.Controls.Add(Me.txtLD_info2)
        Me.Controls.Add(Me.txtLD_info1)
        Me.Controls.Add(Me.picLogikDiagramScrollBar)
        Me.Controls.Add(Me.picLogikDiagram)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.lstbOperationLog)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboComConnections)
        Me.Controls.Add(Me.btnComConnect)
        Me.Controls.Add(Me.chkShowOperationLog)
        Me.Controls.Add(Me.btnMainOperation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmHello"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picLogikDiagram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnMainOperation As System.Windows.Forms.Button
    Friend WithEvents lstbOperationLog As System.Windows.Forms.ListBox
    Friend WithEvents chkShowOperationLog As System.Windows.Forms.CheckBox
    Friend WithEvents tmrWorkingCycle001 As System.Windows.Forms.Timer
    Friend WithEvents tmrWorkingCycle002 As System.Windows.Forms.Timer
    Friend WithEvents tmrWorkingCycle003 As System.Windows.Forms.Timer
    Friend WithEvents tmrFlash As System.Windows.Forms.Timer
    Friend WithEvents btnComConnect As System.Windows.Forms.Button
    Friend WithEvents cboComConnections As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents picLogikDiagram As System.Windows.Forms.PictureBox
    Friend WithEvents picLogikDiagramScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents txtLD_info1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLD_info2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLD_info3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLD_info4 As System.Windows.Forms.TextBox
    Friend WithEvents txtLD_info5 As System.Windows.Forms.TextBox
    Friend WithEvents cboDrawRate As System.Windows.Forms.ComboBox
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

End Class
End Namespace
