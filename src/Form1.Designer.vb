<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Bola0 = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TBDatos = New System.Windows.Forms.TextBox
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.TBPuntos = New System.Windows.Forms.TextBox
        Me.TBCursor = New System.Windows.Forms.TextBox
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Location = New System.Drawing.Point(300, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(284, 565)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Bola0
        '
        Me.Bola0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Bola0.BackColor = System.Drawing.Color.Red
        Me.Bola0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bola0.ForeColor = System.Drawing.Color.Red
        Me.Bola0.Location = New System.Drawing.Point(9, 412)
        Me.Bola0.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Bola0.Name = "Bola0"
        Me.Bola0.Size = New System.Drawing.Size(35, 19)
        Me.Bola0.TabIndex = 1
        Me.Bola0.TabStop = False
        Me.Bola0.Text = "O"
        Me.Bola0.UseVisualStyleBackColor = False
        Me.Bola0.Visible = False
        '
        'TBDatos
        '
        Me.TBDatos.BackColor = System.Drawing.SystemColors.Highlight
        Me.TBDatos.Cursor = System.Windows.Forms.Cursors.Default
        Me.TBDatos.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.TBDatos.HideSelection = False
        Me.TBDatos.Location = New System.Drawing.Point(400, 8)
        Me.TBDatos.Name = "TBDatos"
        Me.TBDatos.Size = New System.Drawing.Size(100, 21)
        Me.TBDatos.TabIndex = 2
        Me.TBDatos.TabStop = False
        Me.TBDatos.Visible = False
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 300
        '
        'TBPuntos
        '
        Me.TBPuntos.BackColor = System.Drawing.SystemColors.Highlight
        Me.TBPuntos.Cursor = System.Windows.Forms.Cursors.Default
        Me.TBPuntos.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.TBPuntos.HideSelection = False
        Me.TBPuntos.Location = New System.Drawing.Point(325, 220)
        Me.TBPuntos.Name = "TBPuntos"
        Me.TBPuntos.Size = New System.Drawing.Size(250, 21)
        Me.TBPuntos.TabIndex = 3
        Me.TBPuntos.TabStop = False
        Me.TBPuntos.Text = "0 puntos Fase 1"
        Me.TBPuntos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBCursor
        '
        Me.TBCursor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBCursor.Cursor = System.Windows.Forms.Cursors.No
        Me.TBCursor.Location = New System.Drawing.Point(500, 150)
        Me.TBCursor.Name = "TBCursor"
        Me.TBCursor.ReadOnly = True
        Me.TBCursor.Size = New System.Drawing.Size(50, 14)
        Me.TBCursor.TabIndex = 4
        '
        'Timer4
        '
        Me.Timer4.Enabled = True
        Me.Timer4.Interval = 50
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LimeGreen
        Me.ClientSize = New System.Drawing.Size(584, 565)
        Me.Controls.Add(Me.TBCursor)
        Me.Controls.Add(Me.TBPuntos)
        Me.Controls.Add(Me.TBDatos)
        Me.Controls.Add(Me.Bola0)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Iris"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Bola0 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TBDatos As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents TBPuntos As System.Windows.Forms.TextBox
    Friend WithEvents TBCursor As System.Windows.Forms.TextBox
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Bolas As System.Windows.Forms.Button

End Class
