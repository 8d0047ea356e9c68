<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Jaltetro
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Jaltetro))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Ir_Date = New System.Windows.Forms.TextBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 21)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Ir_Date
        '
        Me.Ir_Date.BackColor = System.Drawing.Color.White
        Me.Ir_Date.Location = New System.Drawing.Point(19, 1)
        Me.Ir_Date.Name = "Ir_Date"
        Me.Ir_Date.Size = New System.Drawing.Size(215, 20)
        Me.Ir_Date.TabIndex = 1
        Me.Ir_Date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Jaltetro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Ir_Date)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "Jaltetro"
        Me.Size = New System.Drawing.Size(238, 23)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Ir_Date As System.Windows.Forms.TextBox

End Class
