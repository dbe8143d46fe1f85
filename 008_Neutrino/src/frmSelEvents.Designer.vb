<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelEvents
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
        Me.clbEvents = New System.Windows.Forms.CheckedListBox
        Me.btnColour = New System.Windows.Forms.Button
        Me.lblColour = New System.Windows.Forms.Label
        Me.btnAll = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'clbEvents
        '
        Me.clbEvents.Location = New System.Drawing.Point(8, 8)
        Me.clbEvents.Size = New System.Drawing.Size(260, 300)
        Me.clbEvents.CheckOnClick = True
        Me.clbEvents.Name = "clbEvents"
        Me.clbEvents.TabIndex = 0
        '
        'btnColour
        '
        Me.btnColour.Location = New System.Drawing.Point(276, 8)
        Me.btnColour.Size = New System.Drawing.Size(80, 24)
        Me.btnColour.Text = "Colour..."
        Me.btnColour.UseVisualStyleBackColor = True
        Me.btnColour.Name = "btnColour"
        Me.btnColour.TabIndex = 1
        '
        'lblColour
        '
        Me.lblColour.Location = New System.Drawing.Point(276, 38)
        Me.lblColour.Size = New System.Drawing.Size(80, 20)
        Me.lblColour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColour.Name = "lblColour"
        Me.lblColour.TabIndex = 2
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(276, 66)
        Me.btnAll.Size = New System.Drawing.Size(80, 24)
        Me.btnAll.Text = "Select All"
        Me.btnAll.UseVisualStyleBackColor = True
        Me.btnAll.Name = "btnAll"
        Me.btnAll.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(276, 252)
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.Text = "OK"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(276, 282)
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 5
        '
        'frmSelEvents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 316)
        Me.Controls.Add(Me.clbEvents)
        Me.Controls.Add(Me.btnColour)
        Me.Controls.Add(Me.lblColour)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.KeyPreview = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmSelEvents"
        Me.Text = "Select Events"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents clbEvents As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnColour As System.Windows.Forms.Button
    Friend WithEvents lblColour As System.Windows.Forms.Label
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
