Namespace RoboTX_Ctrl_FENRATRA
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblResultNumber = New System.Windows.Forms.Label()
        Me.picModel = New System.Windows.Forms.PictureBox()
        Me.btnInfo = New System.Windows.Forms.Button()
        CType(Me.picModel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnMainOperation
        '
        Me.btnMainOperation.Enabled = False
        Me.btnMainOperation.Location = New System.Drawing.Point(801, 9)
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
        Me.lstbOperationLog.Location = New System.Drawing.Point(15, 178)
        Me.lstbOperationLog.Name = "lstbOperationLog"
        Me.lstbOperationLog.Size = New System.Drawing.Size(950, 186)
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
        Me.btnComConnect.Location = New System.Drawing.Point(480, 8)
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
        Me.cboComConnections.Size = New System.Drawing.Size(452, 21)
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
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(801, 60)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(161, 381)
        Me.TextBox1.TabIndex = 6
        '
        'lblError
        '
        Me.lblError.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblError.BackColor = System.Drawing.Color.Transparent
        Me.lblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(810, 223)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(143, 54)
        Me.lblError.TabIndex = 7
        Me.lblError.Text = "error"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblError.Visible = False
        '
        'lblResultNumber
        '
        Me.lblResultNumber.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblResultNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblResultNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 120.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultNumber.ForeColor = System.Drawing.Color.Black
        Me.lblResultNumber.Location = New System.Drawing.Point(814, 121)
        Me.lblResultNumber.Name = "lblResultNumber"
        Me.lblResultNumber.Size = New System.Drawing.Size(134, 258)
        Me.lblResultNumber.TabIndex = 8
        Me.lblResultNumber.Text = "8"
        Me.lblResultNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblResultNumber.Visible = False
        '
        'picModel
        '
        Me.picModel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picModel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picModel.Location = New System.Drawing.Point(12, 60)
        Me.picModel.Name = "picModel"
        Me.picModel.Size = New System.Drawing.Size(774, 381)
        Me.picModel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picModel.TabIndex = 9
        Me.picModel.TabStop = False
        '
        'btnInfo
        '
        Me.btnInfo.Location = New System.Drawing.Point(643, 8)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(143, 36)
        Me.btnInfo.TabIndex = 10
        Me.btnInfo.Text = "info ..."
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'frmHello
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(974, 468)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.lstbOperationLog)
        Me.Controls.Add(Me.picModel)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblResultNumber)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboComConnections)
        Me.Controls.Add(Me.btnComConnect)
        Me.Controls.Add(Me.chkShowOperationLog)
        Me.Controls.Add(Me.btnMainOperation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmHello"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picModel, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lblResultNumber As System.Windows.Forms.Label
    Friend WithEvents picModel As System.Windows.Forms.PictureBox
    Friend WithEvents btnInfo As System.Windows.Forms.Button

End Class
End Namespace
