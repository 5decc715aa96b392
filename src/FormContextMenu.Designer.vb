<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormContextMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStripContext = New System.Windows.Forms.MenuStrip()
        Me.CmCerrar = New Zenvirio.clsMyToolStripMenuItem()
        Me.CmModificar = New Zenvirio.clsMyToolStripMenuItem()
        Me.CmNuevo = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmEliminar = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmMoveUp = New Zenvirio.clsMyToolStripMenuItem()
        Me.CmMoverA = New Zenvirio.clsMyToolStripMenuItem()
        Me.CmMoverDown = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.MenuStripContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStripContext
        '
        Me.MenuStripContext.BackColor = System.Drawing.Color.FromArgb(Convert.ToInt32("FF747474", 16))
        Me.MenuStripContext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MenuStripContext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStripContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmCerrar, Me.CmModificar, Me.CmNuevo, Me.ToolStripMenuItem2, Me.CmEliminar, Me.ToolStripMenuItem1, Me.CmMoveUp, Me.CmMoverA, Me.CmMoverDown})
        Me.MenuStripContext.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.MenuStripContext.Location = New System.Drawing.Point(1, 1)
        Me.MenuStripContext.Name = "MenuStripContext"
        Me.MenuStripContext.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStripContext.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MenuStripContext.ShowItemToolTips = True
        Me.MenuStripContext.Size = New System.Drawing.Size(137, 231)
        Me.MenuStripContext.TabIndex = 3
        '
        'CmCerrar
        '
        Me.CmCerrar.Image = My.Resources.Resources.cerrar
        Me.CmCerrar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmCerrar.Name = "CmCerrar"
        Me.CmCerrar.Padding = New System.Windows.Forms.Padding(2)
        Me.CmCerrar.Size = New System.Drawing.Size(133, 24)
        Me.CmCerrar.Tag = "do not change during rendering"
        Me.CmCerrar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmCerrar.ForeColor = System.Drawing.Color.White
        Me.CmCerrar.ToolTipText = ""
        Me.CmCerrar.Font = New System.Drawing.Font(CmCerrar.Font.FontFamily, Me.Font.Size, Drawing.FontStyle.Bold)
        '
        'CmModificar
        '
        Me.CmModificar.Image = My.Resources.Resources.item_modificar
        Me.CmModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmModificar.Name = "CmModificar"
        Me.CmModificar.Padding = New System.Windows.Forms.Padding(2)
        Me.CmModificar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmModificar.Size = New System.Drawing.Size(133, 24)
        Me.CmModificar.Text = "Modificar"
        Me.CmModificar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmModificar.Tag = ""
        '
        'CmNuevo
        '
        Me.CmNuevo.Image = My.Resources.Resources.item_nuevo
        Me.CmNuevo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmNuevo.Name = "CmNuevo"
        Me.CmNuevo.Padding = New System.Windows.Forms.Padding(2)
        Me.CmNuevo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmNuevo.Size = New System.Drawing.Size(133, 24)
        Me.CmNuevo.Text = "Nuevo"
        Me.CmNuevo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmNuevo.Tag = ""
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Enabled = False
        Me.ToolStripMenuItem2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Strikeout)
        Me.ToolStripMenuItem2.ForeColor = System.Drawing.Color.Green
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(133, 17)
        Me.ToolStripMenuItem2.Text = "                                        "
        Me.ToolStripMenuItem2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmEliminar
        '
        Me.CmEliminar.Image = My.Resources.Resources.item_eliminar
        Me.CmEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmEliminar.Name = "CmEliminar"
        Me.CmEliminar.Padding = New System.Windows.Forms.Padding(2)
        Me.CmEliminar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmEliminar.Size = New System.Drawing.Size(133, 24)
        Me.CmEliminar.Text = "Eliminar"
        Me.CmEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmEliminar.Tag = ""
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Enabled = False
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Strikeout)
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.Color.Green
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(133, 17)
        Me.ToolStripMenuItem1.Text = "                                        "
        Me.ToolStripMenuItem1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmMoveUp
        '
        Me.CmMoveUp.Image = My.Resources.Resources.item_up
        Me.CmMoveUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmMoveUp.Name = "CmMoveUp"
        Me.CmMoveUp.Padding = New System.Windows.Forms.Padding(2)
        Me.CmMoveUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmMoveUp.Size = New System.Drawing.Size(133, 24)
        Me.CmMoveUp.Text = "Mover encima de..."
        Me.CmMoveUp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmMoveUp.ToolTipText = ""
        Me.CmMoveUp.Tag = ""
        '
        'CmMoverA
        '
        Me.CmMoverA.Image = My.Resources.Resources.item_right
        Me.CmMoverA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmMoverA.Name = "CmMoverA"
        Me.CmMoverA.Padding = New System.Windows.Forms.Padding(2)
        Me.CmMoverA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmMoverA.Size = New System.Drawing.Size(133, 24)
        Me.CmMoverA.Text = "Mover a..."
        Me.CmMoverA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmMoverA.ToolTipText = ""
        Me.CmMoverA.Tag = ""
        '
        'CmMoverDown
        '
        Me.CmMoverDown.Image = My.Resources.Resources.item_down
        Me.CmMoverDown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmMoverDown.Name = "CmMoverDown"
        Me.CmMoverDown.Padding = New System.Windows.Forms.Padding(2)
        Me.CmMoverDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmMoverDown.Size = New System.Drawing.Size(133, 24)
        Me.CmMoverDown.Text = "Mover debajo de..."
        Me.CmMoverDown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmMoverDown.ToolTipText = ""
        Me.CmMoverDown.Tag = ""
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(182, 21)
        Me.ToolStripTextBox1.Text = "-"
        '
        'FormContextMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(142, 218)
        Me.ControlBox = False
        Me.Controls.Add(Me.MenuStripContext)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormContextMenu"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.MenuStripContext.ResumeLayout(False)
        Me.MenuStripContext.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStripContext As System.Windows.Forms.MenuStrip
    Friend WithEvents CmCerrar As clsMyToolStripMenuItem
    Friend WithEvents CmModificar As clsMyToolStripMenuItem
    Friend WithEvents CmNuevo As clsMyToolStripMenuItem
    Friend WithEvents CmEliminar As clsMyToolStripMenuItem
    Friend WithEvents CmMoveUp As clsMyToolStripMenuItem
    Friend WithEvents CmMoverA As clsMyToolStripMenuItem
    Friend WithEvents CmMoverDown As clsMyToolStripMenuItem
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
