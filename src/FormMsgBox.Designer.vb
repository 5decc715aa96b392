<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMsgBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMsgBox))
        Me.ButtonDefault = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonAlternative = New System.Windows.Forms.Button()
        Me.ButtonIcon = New System.Windows.Forms.Button()
        Me.LabelMsg = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ButtonCerrar = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonDefault
        '
        Me.ButtonDefault.BackColor = System.Drawing.Color.LightGray
        Me.ButtonDefault.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonDefault.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonDefault.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDefault.Location = New System.Drawing.Point(279, 139)
        Me.ButtonDefault.Name = "ButtonDefault"
        Me.ButtonDefault.Size = New System.Drawing.Size(146, 23)
        Me.ButtonDefault.TabIndex = 1
        Me.ButtonDefault.Text = "Default"
        Me.ButtonDefault.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.Panel1.Controls.Add(Me.ButtonAlternative)
        Me.Panel1.Controls.Add(Me.ButtonIcon)
        Me.Panel1.Controls.Add(Me.LabelMsg)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.ButtonCerrar)
        Me.Panel1.Controls.Add(Me.ButtonDefault)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(441, 176)
        Me.Panel1.TabIndex = 16
        '
        'ButtonAlternative
        '
        Me.ButtonAlternative.BackColor = System.Drawing.Color.LightGray
        Me.ButtonAlternative.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.ButtonAlternative.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonAlternative.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAlternative.Location = New System.Drawing.Point(86, 139)
        Me.ButtonAlternative.Name = "ButtonAlternative"
        Me.ButtonAlternative.Size = New System.Drawing.Size(146, 23)
        Me.ButtonAlternative.TabIndex = 2
        Me.ButtonAlternative.Text = "Alternative"
        Me.ButtonAlternative.UseVisualStyleBackColor = False
        '
        'ButtonIcon
        '
        Me.ButtonIcon.AutoSize = True
        Me.ButtonIcon.BackColor = System.Drawing.Color.Transparent
        Me.ButtonIcon.FlatAppearance.BorderSize = 0
        Me.ButtonIcon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonIcon.Image = CType(resources.GetObject("ButtonIcon.Image"), System.Drawing.Image)
        Me.ButtonIcon.Location = New System.Drawing.Point(3, 46)
        Me.ButtonIcon.Name = "ButtonIcon"
        Me.ButtonIcon.Size = New System.Drawing.Size(75, 66)
        Me.ButtonIcon.TabIndex = 20
        Me.ButtonIcon.TabStop = False
        Me.ButtonIcon.UseVisualStyleBackColor = False
        '
        'LabelMsg
        '
        Me.LabelMsg.BackColor = System.Drawing.Color.Transparent
        Me.LabelMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMsg.ForeColor = System.Drawing.Color.White
        Me.LabelMsg.Location = New System.Drawing.Point(84, 35)
        Me.LabelMsg.Name = "LabelMsg"
        Me.LabelMsg.Size = New System.Drawing.Size(342, 94)
        Me.LabelMsg.TabIndex = 0
        Me.LabelMsg.Text = "LabelMsg"
        Me.LabelMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = My.Resources.Resources.go2
        Me.PictureBox2.Location = New System.Drawing.Point(5, 4)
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
        Me.ButtonCerrar.Size = New System.Drawing.Size(416, 23)
        Me.ButtonCerrar.TabIndex = 16
        Me.ButtonCerrar.TabStop = False
        Me.ButtonCerrar.Text = "ZENVIRIO"
        Me.ButtonCerrar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrar.UseVisualStyleBackColor = False
        '
        'FormMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(449, 184)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMsgBox"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ZENVIRIO"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonCerrar As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelMsg As System.Windows.Forms.Label
    Friend WithEvents ButtonIcon As System.Windows.Forms.Button
    Friend WithEvents ButtonAlternative As System.Windows.Forms.Button
End Class
