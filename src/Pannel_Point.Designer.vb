<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pannel_Point
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Aucun = New System.Windows.Forms.Label
        Me.Point_1 = New System.Windows.Forms.Label
        Me.Point_2 = New System.Windows.Forms.Label
        Me.Point_3 = New System.Windows.Forms.Label
        Me.Point_4 = New System.Windows.Forms.Label
        Me.Point_5 = New System.Windows.Forms.Label
        Me.Point_6 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Aucun
        '
        Me.Aucun.AutoSize = True
        Me.Aucun.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Aucun.Location = New System.Drawing.Point(3, 0)
        Me.Aucun.Name = "Aucun"
        Me.Aucun.Size = New System.Drawing.Size(48, 17)
        Me.Aucun.TabIndex = 0
        Me.Aucun.Text = "Aucun"
        '
        'Point_1
        '
        Me.Point_1.AutoSize = True
        Me.Point_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point_1.Location = New System.Drawing.Point(24, 22)
        Me.Point_1.Name = "Point_1"
        Me.Point_1.Size = New System.Drawing.Size(52, 17)
        Me.Point_1.TabIndex = 1
        Me.Point_1.Text = "Point 1"
        '
        'Point_2
        '
        Me.Point_2.AutoSize = True
        Me.Point_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point_2.Location = New System.Drawing.Point(48, 44)
        Me.Point_2.Name = "Point_2"
        Me.Point_2.Size = New System.Drawing.Size(52, 17)
        Me.Point_2.TabIndex = 2
        Me.Point_2.Text = "Point 2"
        '
        'Point_3
        '
        Me.Point_3.AutoSize = True
        Me.Point_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point_3.Location = New System.Drawing.Point(72, 66)
        Me.Point_3.Name = "Point_3"
        Me.Point_3.Size = New System.Drawing.Size(52, 17)
        Me.Point_3.TabIndex = 3
        Me.Point_3.Text = "Point 3"
        '
        'Point_4
        '
        Me.Point_4.AutoSize = True
        Me.Point_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point_4.Location = New System.Drawing.Point(96, 88)
        Me.Point_4.Name = "Point_4"
        Me.Point_4.Size = New System.Drawing.Size(52, 17)
        Me.Point_4.TabIndex = 4
        Me.Point_4.Text = "Point 4"
        '
        'Point_5
        '
        Me.Point_5.AutoSize = True
        Me.Point_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point_5.Location = New System.Drawing.Point(120, 110)
        Me.Point_5.Name = "Point_5"
        Me.Point_5.Size = New System.Drawing.Size(52, 17)
        Me.Point_5.TabIndex = 5
        Me.Point_5.Text = "Point 5"
        '
        'Point_6
        '
        Me.Point_6.AutoSize = True
        Me.Point_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point_6.Location = New System.Drawing.Point(144, 132)
        Me.Point_6.Name = "Point_6"
        Me.Point_6.Size = New System.Drawing.Size(52, 17)
        Me.Point_6.TabIndex = 6
        Me.Point_6.Text = "Point 6"
        '
        'Pannel_Point
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(214, 160)
        Me.ControlBox = False
        Me.Controls.Add(Me.Point_6)
        Me.Controls.Add(Me.Point_5)
        Me.Controls.Add(Me.Point_4)
        Me.Controls.Add(Me.Point_3)
        Me.Controls.Add(Me.Point_2)
        Me.Controls.Add(Me.Point_1)
        Me.Controls.Add(Me.Aucun)
        Me.Cursor = System.Windows.Forms.Cursors.Help
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Pannel_Point"
        Me.Opacity = 0.5
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Aucun As System.Windows.Forms.Label
    Friend WithEvents Point_1 As System.Windows.Forms.Label
    Friend WithEvents Point_2 As System.Windows.Forms.Label
    Friend WithEvents Point_3 As System.Windows.Forms.Label
    Friend WithEvents Point_4 As System.Windows.Forms.Label
    Friend WithEvents Point_5 As System.Windows.Forms.Label
    Friend WithEvents Point_6 As System.Windows.Forms.Label
End Class
