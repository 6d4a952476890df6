Namespace Label
Partial Class frmLabel

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents UcLabelPrinting1 As ucLabelPrinting.ucLabelPrinting
    Friend WithEvents ffLabelPrinting As ucLabelPrinting.ucLabelPrinting
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.UcLabelPrinting1 = New ucLabelPrinting.ucLabelPrinting
        Me.ffLabelPrinting = New ucLabelPrinting.ucLabelPrinting
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.Name = "pnlButton"
        '
        'lblHeader
        '
        Me.lblHeader.Name = "lblHeader"
        '
        'cmdReset
        '
        Me.cmdReset.Name = "cmdReset"
        '
        'UcLabelPrinting1
        '
        Me.UcLabelPrinting1.Location = New System.Drawing.Point(0, 0)
        Me.UcLabelPrinting1.Name = "UcLabelPrinting1"
        Me.UcLabelPrinting1.Size = New System.Drawing.Size(88, 32)
        Me.UcLabelPrinting1.TabIndex = 90
        '
        'ffLabelPrinting
        '
        Me.ffLabelPrinting.Location = New System.Drawing.Point(288, 128)
        Me.ffLabelPrinting.Name = "ffLabelPrinting"
        Me.ffLabelPrinting.Size = New System.Drawing.Size(88, 32)
        Me.ffLabelPrinting.TabIndex = 91
        '
        'frmLabel
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 20)
        Me.ClientSize = New System.Drawing.Size(680, 324)
        Me.Controls.Add(Me.ffLabelPrinting)
        Me.Controls.Add(Me.UcLabelPrinting1)
        Me.Name = "frmLabel"
        Me.Text = "frmLabel"
        Me.Controls.SetChildIndex(Me.UcLabelPrinting1, 0)
        Me.Controls.SetChildIndex(Me.ffLabelPrinting, 0)
        Me.Controls.SetChildIndex(Me.pnlButton, 0)
        Me.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
