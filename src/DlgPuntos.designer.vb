<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgPuntos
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
        Me.LBPuntos = New System.Windows.Forms.Label
        Me.TBPuntos = New System.Windows.Forms.TextBox
        Me.LBNombre = New System.Windows.Forms.Label
        Me.TBNombre = New System.Windows.Forms.TextBox
        Me.LBUbicacion = New System.Windows.Forms.Label
        Me.TBUbicacion = New System.Windows.Forms.TextBox
        Me.CBAceptar = New System.Windows.Forms.Button
        Me.CBCancelar = New System.Windows.Forms.Button
        Me.Tool_Tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'LBPuntos
        '
        Me.LBPuntos.Location = New System.Drawing.Point(5, 3)
        Me.LBPuntos.Name = "LBPuntos"
        Me.LBPuntos.Size = New System.Drawing.Size(200, 19)
        Me.LBPuntos.TabIndex = 0
        Me.LBPuntos.Text = "&Puntuación obtenida"
        Me.LBPuntos.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TBPuntos
        '
        Me.TBPuntos.Location = New System.Drawing.Point(5, 20)
        Me.TBPuntos.Name = "TBPuntos"
        Me.TBPuntos.ReadOnly = True
        Me.TBPuntos.Size = New System.Drawing.Size(200, 26)
        Me.TBPuntos.TabIndex = 1
        Me.TBPuntos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Tool_Tip.SetToolTip(Me.TBPuntos, "La puntuación que ha obtenido y que se enviará")
        '
        'LBNombre
        '
        Me.LBNombre.Location = New System.Drawing.Point(5, 49)
        Me.LBNombre.Name = "LBNombre"
        Me.LBNombre.Size = New System.Drawing.Size(200, 19)
        Me.LBNombre.TabIndex = 2
        Me.LBNombre.Text = "&Nombre"
        Me.LBNombre.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TBNombre
        '
        Me.TBNombre.Location = New System.Drawing.Point(5, 66)
        Me.TBNombre.MaxLength = 20
        Me.TBNombre.Name = "TBNombre"
        Me.TBNombre.Size = New System.Drawing.Size(200, 26)
        Me.TBNombre.TabIndex = 3
        Me.TBNombre.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Tool_Tip.SetToolTip(Me.TBNombre, "Introduzca el nombre que desea enviar con su puntuación")
        '
        'LBUbicacion
        '
        Me.LBUbicacion.Location = New System.Drawing.Point(5, 95)
        Me.LBUbicacion.Name = "LBUbicacion"
        Me.LBUbicacion.Size = New System.Drawing.Size(200, 19)
        Me.LBUbicacion.TabIndex = 4
        Me.LBUbicacion.Text = "&Ubicación (Opcional)"
        Me.LBUbicacion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TBUbicacion
        '
        Me.TBUbicacion.Location = New System.Drawing.Point(5, 117)
        Me.TBUbicacion.MaxLength = 20
        Me.TBUbicacion.Name = "TBUbicacion"
        Me.TBUbicacion.Size = New System.Drawing.Size(200, 26)
        Me.TBUbicacion.TabIndex = 5
        Me.TBUbicacion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Tool_Tip.SetToolTip(Me.TBUbicacion, "Si lo desea, introduzca el lugar donde se encuentra. Esta información se mostrará" & _
                " entre paréntesis detrás de su nombre. ")
        '
        'CBAceptar
        '
        Me.CBAceptar.Location = New System.Drawing.Point(5, 153)
        Me.CBAceptar.Name = "CBAceptar"
        Me.CBAceptar.Size = New System.Drawing.Size(75, 23)
        Me.CBAceptar.TabIndex = 6
        Me.CBAceptar.Text = "&Aceptar"
        Me.Tool_Tip.SetToolTip(Me.CBAceptar, "Inicia el envío de sus datos.¡Asegúrese de tener conexión a internet antes de pul" & _
                "sar este botón!")
        Me.CBAceptar.UseVisualStyleBackColor = True
        '
        'CBCancelar
        '
        Me.CBCancelar.Location = New System.Drawing.Point(130, 153)
        Me.CBCancelar.Name = "CBCancelar"
        Me.CBCancelar.Size = New System.Drawing.Size(75, 23)
        Me.CBCancelar.TabIndex = 7
        Me.CBCancelar.Text = "&Cancelar"
        Me.Tool_Tip.SetToolTip(Me.CBCancelar, "Vuelve al menú principal sin enviar sus datos")
        Me.CBCancelar.UseVisualStyleBackColor = True
        '
        'Tool_Tip
        '
        Me.Tool_Tip.AutomaticDelay = 250
        Me.Tool_Tip.AutoPopDelay = 5000
        Me.Tool_Tip.InitialDelay = 250
        Me.Tool_Tip.ReshowDelay = 50
        '
        'DlgPuntos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(204, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.CBCancelar)
        Me.Controls.Add(Me.CBAceptar)
        Me.Controls.Add(Me.TBUbicacion)
        Me.Controls.Add(Me.LBUbicacion)
        Me.Controls.Add(Me.TBNombre)
        Me.Controls.Add(Me.LBNombre)
        Me.Controls.Add(Me.TBPuntos)
        Me.Controls.Add(Me.LBPuntos)
        Me.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.Name = "DlgPuntos"
        Me.Text = "Enviar puntuación al servidor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBPuntos As System.Windows.Forms.Label
    Friend WithEvents TBPuntos As System.Windows.Forms.TextBox
    Friend WithEvents LBNombre As System.Windows.Forms.Label
    Friend WithEvents TBNombre As System.Windows.Forms.TextBox
    Friend WithEvents LBUbicacion As System.Windows.Forms.Label
    Friend WithEvents TBUbicacion As System.Windows.Forms.TextBox
    Friend WithEvents CBAceptar As System.Windows.Forms.Button
    Friend WithEvents CBCancelar As System.Windows.Forms.Button
    Friend WithEvents Tool_Tip As System.Windows.Forms.ToolTip
End Class
