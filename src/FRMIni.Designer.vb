<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMIni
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
        Me.CBNueva = New System.Windows.Forms.Button
        Me.CBCargar = New System.Windows.Forms.Button
        Me.CBPuntuaciones = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CBNueva
        '
        Me.CBNueva.Location = New System.Drawing.Point(5, 5)
        Me.CBNueva.Name = "CBNueva"
        Me.CBNueva.Size = New System.Drawing.Size(200, 30)
        Me.CBNueva.TabIndex = 0
        Me.CBNueva.Text = "&Nueva partida"
        Me.CBNueva.UseVisualStyleBackColor = True
        '
        'CBCargar
        '
        Me.CBCargar.Location = New System.Drawing.Point(5, 40)
        Me.CBCargar.Name = "CBCargar"
        Me.CBCargar.Size = New System.Drawing.Size(200, 30)
        Me.CBCargar.TabIndex = 1
        Me.CBCargar.Text = "&Cargar partida"
        Me.CBCargar.UseVisualStyleBackColor = True
        '
        'CBPuntuaciones
        '
        Me.CBPuntuaciones.Location = New System.Drawing.Point(5, 75)
        Me.CBPuntuaciones.Name = "CBPuntuaciones"
        Me.CBPuntuaciones.Size = New System.Drawing.Size(200, 30)
        Me.CBPuntuaciones.TabIndex = 2
        Me.CBPuntuaciones.Text = "&Mejores puntuaciones"
        Me.CBPuntuaciones.UseVisualStyleBackColor = True
        '
        'FRMIni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(210, 110)
        Me.Controls.Add(Me.CBPuntuaciones)
        Me.Controls.Add(Me.CBCargar)
        Me.Controls.Add(Me.CBNueva)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMIni"
        Me.Text = "Iris"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBNueva As System.Windows.Forms.Button
    Friend WithEvents CBCargar As System.Windows.Forms.Button
    Friend WithEvents CBPuntuaciones As System.Windows.Forms.Button
End Class
