<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEditarEnlace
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEditarEnlace))
        Me.LabelNombre = New System.Windows.Forms.Label()
        Me.TextBoxNombre = New System.Windows.Forms.TextBox()
        Me.TextBoxEnlace = New System.Windows.Forms.TextBox()
        Me.LabelEnlace = New System.Windows.Forms.Label()
        Me.TextBoxParametros = New System.Windows.Forms.TextBox()
        Me.LabelPar = New System.Windows.Forms.Label()
        Me.ButtonAceptar = New System.Windows.Forms.Button()
        Me.ButtonEnlace = New System.Windows.Forms.Button()
        Me.TextBoxDir = New System.Windows.Forms.TextBox()
        Me.LabelDir = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelNecesario = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ButtonCerrar = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ShowInTaskbar = False
        Me.SuspendLayout()
        '
        'LabelNombre
        '
        Me.LabelNombre.BackColor = System.Drawing.Color.Gray
        Me.LabelNombre.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNombre.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelNombre.Location = New System.Drawing.Point(6, 32)
        Me.LabelNombre.Name = "LabelNombre"
        Me.LabelNombre.Size = New System.Drawing.Size(188, 20)
        Me.LabelNombre.TabIndex = 0
        Me.LabelNombre.Text = "Nombre *)"
        '
        'TextBoxNombre
        '
        Me.TextBoxNombre.Location = New System.Drawing.Point(196, 32)
        Me.TextBoxNombre.Name = "TextBoxNombre"
        Me.TextBoxNombre.Size = New System.Drawing.Size(358, 20)
        Me.TextBoxNombre.TabIndex = 1
        '
        'TextBoxEnlace
        '
        Me.TextBoxEnlace.Location = New System.Drawing.Point(196, 63)
        Me.TextBoxEnlace.Name = "TextBoxEnlace"
        Me.TextBoxEnlace.Size = New System.Drawing.Size(358, 20)
        Me.TextBoxEnlace.TabIndex = 2
        '
        'LabelEnlace
        '
        Me.LabelEnlace.BackColor = System.Drawing.Color.Gray
        Me.LabelEnlace.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEnlace.ForeColor = System.Drawing.Color.LightGray
        Me.LabelEnlace.Location = New System.Drawing.Point(6, 63)
        Me.LabelEnlace.Name = "LabelEnlace"
        Me.LabelEnlace.Size = New System.Drawing.Size(188, 20)
        Me.LabelEnlace.TabIndex = 2
        Me.LabelEnlace.Text = "Enlace"
        '
        'TextBoxParametros
        '
        Me.TextBoxParametros.Location = New System.Drawing.Point(196, 105)
        Me.TextBoxParametros.Name = "TextBoxParametros"
        Me.TextBoxParametros.Size = New System.Drawing.Size(358, 20)
        Me.TextBoxParametros.TabIndex = 4
        '
        'LabelPar
        '
        Me.LabelPar.BackColor = System.Drawing.Color.Gray
        Me.LabelPar.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPar.ForeColor = System.Drawing.Color.LightGray
        Me.LabelPar.Location = New System.Drawing.Point(6, 105)
        Me.LabelPar.Name = "LabelPar"
        Me.LabelPar.Size = New System.Drawing.Size(188, 20)
        Me.LabelPar.TabIndex = 4
        Me.LabelPar.Text = "Parámetros"
        '
        'ButtonAceptar
        '
        Me.ButtonAceptar.BackColor = System.Drawing.Color.LightGray
        Me.ButtonAceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonAceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAceptar.Location = New System.Drawing.Point(309, 132)
        Me.ButtonAceptar.Name = "ButtonAceptar"
        Me.ButtonAceptar.Size = New System.Drawing.Size(146, 23)
        Me.ButtonAceptar.TabIndex = 5
        Me.ButtonAceptar.Text = "ACEPTAR"
        Me.ButtonAceptar.UseVisualStyleBackColor = False
        '
        'ButtonEnlace
        '
        Me.ButtonEnlace.Image = My.Resources.Resources.folder
        Me.ButtonEnlace.Location = New System.Drawing.Point(560, 60)
        Me.ButtonEnlace.Name = "ButtonEnlace"
        Me.ButtonEnlace.Size = New System.Drawing.Size(28, 23)
        Me.ButtonEnlace.TabIndex = 9
        Me.ButtonEnlace.TabStop = False
        Me.ButtonEnlace.UseVisualStyleBackColor = True
        '
        'TextBoxDir
        '
        Me.TextBoxDir.Location = New System.Drawing.Point(196, 84)
        Me.TextBoxDir.Name = "TextBoxDir"
        Me.TextBoxDir.Size = New System.Drawing.Size(358, 20)
        Me.TextBoxDir.TabIndex = 3
        '
        'LabelDir
        '
        Me.LabelDir.BackColor = System.Drawing.Color.Gray
        Me.LabelDir.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDir.ForeColor = System.Drawing.Color.LightGray
        Me.LabelDir.Location = New System.Drawing.Point(6, 84)
        Me.LabelDir.Name = "LabelDir"
        Me.LabelDir.Size = New System.Drawing.Size(188, 20)
        Me.LabelDir.TabIndex = 11
        Me.LabelDir.Text = "Lugar"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox1.Image = My.Resources.Resources.help_es
        Me.PictureBox1.Location = New System.Drawing.Point(0, 161)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(598, 209)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LabelNecesario)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.ButtonCerrar)
        Me.Panel1.Controls.Add(Me.LabelNombre)
        Me.Panel1.Controls.Add(Me.TextBoxNombre)
        Me.Panel1.Controls.Add(Me.LabelEnlace)
        Me.Panel1.Controls.Add(Me.TextBoxEnlace)
        Me.Panel1.Controls.Add(Me.LabelPar)
        Me.Panel1.Controls.Add(Me.TextBoxParametros)
        Me.Panel1.Controls.Add(Me.ButtonAceptar)
        Me.Panel1.Controls.Add(Me.ButtonEnlace)
        Me.Panel1.Controls.Add(Me.LabelDir)
        Me.Panel1.Controls.Add(Me.TextBoxDir)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(598, 370)
        Me.Panel1.TabIndex = 16
        '
        'LabelNecesario
        '
        Me.LabelNecesario.AutoSize = True
        Me.LabelNecesario.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNecesario.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelNecesario.Location = New System.Drawing.Point(6, 132)
        Me.LabelNecesario.Name = "LabelNecesario"
        Me.LabelNecesario.Size = New System.Drawing.Size(89, 17)
        Me.LabelNecesario.TabIndex = 18
        Me.LabelNecesario.Text = "*) obligatorio"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = My.Resources.Resources.go2
        Me.PictureBox2.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
        '
        'ButtonCerrar
        '
        Me.ButtonCerrar.BackColor = System.Drawing.Color.DarkGray
        Me.ButtonCerrar.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.ButtonCerrar.FlatAppearance.BorderSize = 0
        Me.ButtonCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ButtonCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCerrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCerrar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ButtonCerrar.Image = My.Resources.Resources.cerrar
        Me.ButtonCerrar.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ButtonCerrar.Location = New System.Drawing.Point(25, 0)
        Me.ButtonCerrar.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.ButtonCerrar.Name = "ButtonCerrar"
        Me.ButtonCerrar.Size = New System.Drawing.Size(573, 23)
        Me.ButtonCerrar.TabIndex = 16
        Me.ButtonCerrar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.UseVisualStyleBackColor = False
        '
        'FormEditarEnlace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(606, 378)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormEditarEnlace"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ZENVIRIO"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelNombre As System.Windows.Forms.Label
    Friend WithEvents TextBoxNombre As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxEnlace As System.Windows.Forms.TextBox
    Friend WithEvents LabelEnlace As System.Windows.Forms.Label
    Friend WithEvents TextBoxParametros As System.Windows.Forms.TextBox
    Friend WithEvents LabelPar As System.Windows.Forms.Label
    Friend WithEvents ButtonAceptar As System.Windows.Forms.Button
    Friend WithEvents ButtonEnlace As System.Windows.Forms.Button
    Friend WithEvents TextBoxDir As System.Windows.Forms.TextBox
    Friend WithEvents LabelDir As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonCerrar As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelNecesario As System.Windows.Forms.Label
End Class
