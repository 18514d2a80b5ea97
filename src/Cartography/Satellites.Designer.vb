Namespace Cartography

Partial Class Satellites
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTip As System.Windows.Forms.Label

    'Componente che spara le coordinate quando la mouse passa sopra al pallino. 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTip = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTip
        '
        Me.lblTip.AutoSize = True
        Me.lblTip.BackColor = System.Drawing.Color.Yellow
        Me.lblTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTip.Location = New System.Drawing.Point(30, 80)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Size = New System.Drawing.Size(72, 15)
        Me.lblTip.TabIndex = 0
        Me.lblTip.Text = "                     "
        Me.lblTip.Visible = False
        '
        'Satellites
        '
        Me.Controls.Add(Me.lblTip)
        Me.Name = "Satellites"
        Me.Size = New System.Drawing.Size(150, 173)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

End Namespace
