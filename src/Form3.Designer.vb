<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        'TextBox1
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "0 = CTF flag spawn" & vbCrLf & "1 = CTF flag return" & vbCrLf & "2 = Assault bomb spawn" & vbCrLf & _
            "3 = Assault bomb return" & vbCrLf & "4 = Oddball spawn" & vbCrLf & "5 = unused" & vbCrLf & _
            "6 = Race checkpoint" & vbCrLf & "7 = Teleporter (src)" & vbCrLf & "8 = Teleporter (dest)" & vbCrLf & _
            "9 = Headhunter bin" & vbCrLf & "10 = Territories flag" & vbCrLf & "11 = King Hill 0" & vbCrLf & _
            "12 = King Hill 1" & vbCrLf & "13 = King Hill 2" & vbCrLf & "14 = King Hill 3" & vbCrLf & _
            "15 = King Hill 4" & vbCrLf & "16 = King Hill 5" & vbCrLf & "17 = King Hill 6" & vbCrLf & "18 = King Hill 7"
        'Form3
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 270)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "Form3"
        Me.Text = "Trigger list"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
