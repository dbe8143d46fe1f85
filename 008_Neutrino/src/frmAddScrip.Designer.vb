<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddScrip
    Inherits System.Windows.Forms.Form

    'Form overrides Dispose to clean up the component list.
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
        Me.tlsAddScrip = New System.Windows.Forms.ToolStrip
        Me.tscSegment = New System.Windows.Forms.ToolStripComboBox
        Me.tscNSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscBSEScrips = New System.Windows.Forms.ToolStripComboBox
        Me.tscSeries = New System.Windows.Forms.ToolStripComboBox
        Me.tscNMInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tscUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscICEXUnderlying = New System.Windows.Forms.ToolStripComboBox
        Me.tscInstType = New System.Windows.Forms.ToolStripComboBox
        Me.tscExpiry = New System.Windows.Forms.ToolStripComboBox
        Me.tscStrikePrice = New System.Windows.Forms.ToolStripComboBox
        Me.tlsAddScrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlsAddScrip
        '
        Me.tlsAddScrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscSegment, Me.tscNSEScrips, Me.tscBSEScrips, Me.tscSeries, Me.tscNMInstType, Me.tscUnderlying, Me.tscICEXUnderlying, Me.tscInstType, Me.tscExpiry, Me.tscStrikePrice})
        Me.tlsAddScrip.Location = New System.Drawing.Point(0, 0)
        Me.tlsAddScrip.Name = "tlsAddScrip"
        Me.tlsAddScrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlsAddScrip.Size = New System.Drawing.Size(1066, 25)
        Me.tlsAddScrip.TabIndex = 1
        Me.tlsAddScrip.Text = "ToolStrip1"
        '
        'tscSegment
        '
        Me.tscSegment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSegment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSegment.AutoSize = False
        Me.tscSegment.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscSegment.DropDownWidth = 110
        Me.tscSegment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSegment.Name = "tscSegment"
        Me.tscSegment.Size = New System.Drawing.Size(110, 23)
        '
        'tscNSEScrips
        '
        Me.tscNSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNSEScrips.AutoSize = False
        Me.tscNSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNSEScrips.Name = "tscNSEScrips"
        Me.tscNSEScrips.Size = New System.Drawing.Size(100, 23)
        Me.tscNSEScrips.Sorted = True
        Me.tscNSEScrips.Visible = False
        '
        'tscBSEScrips
        '
        Me.tscBSEScrips.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscBSEScrips.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscBSEScrips.AutoSize = False
        Me.tscBSEScrips.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscBSEScrips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscBSEScrips.Name = "tscBSEScrips"
        Me.tscBSEScrips.Size = New System.Drawing.Size(100, 23)
        Me.tscBSEScrips.Sorted = True
        Me.tscBSEScrips.Visible = False
        '
        'tscSeries
        '
        Me.tscSeries.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscSeries.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscSeries.AutoSize = False
        Me.tscSeries.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscSeries.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscSeries.Name = "tscSeries"
        Me.tscSeries.Size = New System.Drawing.Size(45, 23)
        Me.tscSeries.Visible = False
        '
        'tscNMInstType
        '
        Me.tscNMInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscNMInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscNMInstType.AutoSize = False
        Me.tscNMInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscNMInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscNMInstType.Name = "tscNMInstType"
        Me.tscNMInstType.Size = New System.Drawing.Size(84, 23)
        Me.tscNMInstType.Visible = False
        '
        'tscUnderlying
        '
        Me.tscUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscUnderlying.AutoSize = False
        Me.tscUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscUnderlying.Name = "tscUnderlying"
        Me.tscUnderlying.Size = New System.Drawing.Size(121, 23)
        Me.tscUnderlying.Sorted = True
        Me.tscUnderlying.Visible = False
        '
        'tscICEXUnderlying
        '
        Me.tscICEXUnderlying.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscICEXUnderlying.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscICEXUnderlying.AutoSize = False
        Me.tscICEXUnderlying.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscICEXUnderlying.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscICEXUnderlying.Name = "tscICEXUnderlying"
        Me.tscICEXUnderlying.Size = New System.Drawing.Size(121, 23)
        Me.tscICEXUnderlying.Sorted = True
        Me.tscICEXUnderlying.Visible = False
        '
        'tscInstType
        '
        Me.tscInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscInstType.AutoSize = False
        Me.tscInstType.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscInstType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscInstType.Name = "tscInstType"
        Me.tscInstType.Size = New System.Drawing.Size(84, 23)
        Me.tscInstType.Visible = False
        '
        'tscExpiry
        '
        Me.tscExpiry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscExpiry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscExpiry.AutoSize = False
        Me.tscExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscExpiry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscExpiry.Name = "tscExpiry"
        Me.tscExpiry.Size = New System.Drawing.Size(84, 23)
        Me.tscExpiry.Visible = False
        '
        'tscStrikePrice
        '
        Me.tscStrikePrice.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscStrikePrice.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscStrikePrice.AutoSize = False
        Me.tscStrikePrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tscStrikePrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tscStrikePrice.Name = "tscStrikePrice"
        Me.tscStrikePrice.Size = New System.Drawing.Size(84, 23)
        Me.tscStrikePrice.Visible = False
        '
        'frmAddScrip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1066, 22)
        Me.Controls.Add(Me.tlsAddScrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddScrip"
        Me.Text = "frmAddScrip"
        Me.tlsAddScrip.ResumeLayout(False)
        Me.tlsAddScrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscBSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscICEXUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscStrikePrice As System.Windows.Forms.ToolStripComboBox
End Class
