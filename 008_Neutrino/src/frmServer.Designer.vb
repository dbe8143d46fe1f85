<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnStartListening = New System.Windows.Forms.Button
        Me.btnStopListening = New System.Windows.Forms.Button
        Me.xtbPort = New xtb.xtb(Me.components)
        Me.lblMsg = New System.Windows.Forms.Label
        Me.xtbMessages = New xtb.xtb(Me.components)
        Me.SuspendLayout()
        '
        'btnStartListening
        '
        Me.btnStartListening.BackColor = System.Drawing.Color.LightSkyBlue
        Me.btnStartListening.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btnStartListening.Location = New System.Drawing.Point(226, 11)
        Me.btnStartListening.Name = "btnStartListening"
        Me.btnStartListening.Size = New System.Drawing.Size(78, 23)
        Me.btnStartListening.TabIndex = 4
        Me.btnStartListening.Text = "Server Listen"
        Me.btnStartListening.UseVisualStyleBackColor = False
        '
        'btnStopListening
        '
        Me.btnStopListening.BackColor = System.Drawing.Color.LightSkyBlue
        Me.btnStopListening.Enabled = False
        Me.btnStopListening.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btnStopListening.Location = New System.Drawing.Point(310, 11)
        Me.btnStopListening.Name = "btnStopListening"
        Me.btnStopListening.Size = New System.Drawing.Size(63, 23)
        Me.btnStopListening.TabIndex = 5
        Me.btnStopListening.Text = "Stop"
        Me.btnStopListening.UseVisualStyleBackColor = False
        '
        'xtbPort
        '
        Me.xtbPort.Alignment = xtb.xtb.eTextAlign.Left
        Me.xtbPort.AllowNegative = False
        Me.xtbPort.AllowSpaces = True
        Me.xtbPort.AllowSplChars = False
        Me.xtbPort.Appearance = xtb.xtb.Appear.Flat
        Me.xtbPort.AssocCtl = ""
        Me.xtbPort.AutoCorrectDates = True
        Me.xtbPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPort.BorderStyle1 = xtb.xtb.ControlBorderStyle.Fixed3D
        Me.xtbPort.CaseType = xtb.xtb.eCaseType.AsIs
        Me.xtbPort.DataType = xtb.xtb.eDataType.xString
        Me.xtbPort.DateMask = "dd/mm/yyyy"
        Me.xtbPort.DecimalPlaces = CType(2, Short)
        Me.xtbPort.DefaultText = ""
        Me.xtbPort.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbPort.Editable = True
        Me.xtbPort.FieldName = ""
        Me.xtbPort.ForeColor = System.Drawing.Color.Black
        Me.xtbPort.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPort.InlineLabel = ""
        Me.xtbPort.Location = New System.Drawing.Point(143, 14)
        Me.xtbPort.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbPort.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPort.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbPort.MaintainState = True
        Me.xtbPort.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbPort.Name = "xtbPort"
        Me.xtbPort.Persist = False
        Me.xtbPort.RangeMax = 0
        Me.xtbPort.RangeMin = 0
        Me.xtbPort.Required = True
        Me.xtbPort.SaveData = True
        Me.xtbPort.Size = New System.Drawing.Size(66, 20)
        Me.xtbPort.TabIndex = 6
        Me.xtbPort.TabOnReturnKey = True
        Me.xtbPort.ValidData = False
        Me.xtbPort.ValidKeys = ""
        Me.xtbPort.ValidKeysData = Nothing
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(12, 40)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(0, 13)
        Me.lblMsg.TabIndex = 7
        '
        'xtbMessages
        '
        Me.xtbMessages.Alignment = xtb.xtb.eTextAlign.Left
        Me.xtbMessages.AllowNegative = False
        Me.xtbMessages.AllowSpaces = True
        Me.xtbMessages.AllowSplChars = False
        Me.xtbMessages.Appearance = xtb.xtb.Appear.Flat
        Me.xtbMessages.AssocCtl = ""
        Me.xtbMessages.AutoCorrectDates = True
        Me.xtbMessages.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMessages.BorderStyle1 = xtb.xtb.ControlBorderStyle.Fixed3D
        Me.xtbMessages.CaseType = xtb.xtb.eCaseType.AsIs
        Me.xtbMessages.DataType = xtb.xtb.eDataType.xString
        Me.xtbMessages.DateMask = "dd/mm/yyyy"
        Me.xtbMessages.DecimalPlaces = CType(2, Short)
        Me.xtbMessages.DefaultText = ""
        Me.xtbMessages.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.xtbMessages.Editable = True
        Me.xtbMessages.FieldName = ""
        Me.xtbMessages.ForeColor = System.Drawing.Color.Gray
        Me.xtbMessages.GotFocusColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMessages.InlineLabel = ""
        Me.xtbMessages.Location = New System.Drawing.Point(9, 40)
        Me.xtbMessages.LockedColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.xtbMessages.LockedForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMessages.LostFocusColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.xtbMessages.MaintainState = True
        Me.xtbMessages.Multiline = True
        Me.xtbMessages.MustFillColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xtbMessages.Name = "xtbMessages"
        Me.xtbMessages.Persist = False
        Me.xtbMessages.RangeMax = 0
        Me.xtbMessages.RangeMin = 0
        Me.xtbMessages.Required = False
        Me.xtbMessages.SaveData = True
        Me.xtbMessages.Size = New System.Drawing.Size(514, 156)
        Me.xtbMessages.TabIndex = 12
        Me.xtbMessages.TabOnReturnKey = True
        Me.xtbMessages.ValidData = True
        Me.xtbMessages.ValidKeys = ""
        Me.xtbMessages.ValidKeysData = Nothing
        '
        'frmServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 202)
        Me.Controls.Add(Me.xtbMessages)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.xtbPort)
        Me.Controls.Add(Me.btnStartListening)
        Me.Controls.Add(Me.btnStopListening)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmServer"
        Me.Text = "Server"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnStartListening As System.Windows.Forms.Button
    Friend WithEvents btnStopListening As System.Windows.Forms.Button
    Friend WithEvents xtbPort As xtb.xtb
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents xtbMessages As xtb.xtb
End Class
