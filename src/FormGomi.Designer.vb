<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGomi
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormGomi))
        Me.NotifyIconGomi = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuStripAccesos = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemControl = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemActualizar = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemNuevo = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemOcultar = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemLang = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemDE = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemEN = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemES = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemNL = New Zenvirio.clsMyToolStripMenuItem()
        Me.ToolStripMenuItemCerrar = New Zenvirio.clsMyToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ProgDataSet = New System.Data.DataSet()
        Me.LanguagesDataSet = New System.Data.DataSet()
        Me.BackgroundWorkerHandShake = New System.ComponentModel.BackgroundWorker()
        Me.MenuStripAccesos.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.ProgDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguagesDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NotifyIconGomi
        '
        Me.NotifyIconGomi.Icon = CType(resources.GetObject("NotifyIconGomi.Icon"), System.Drawing.Icon)
        Me.NotifyIconGomi.Text = "Zenvirio"
        Me.NotifyIconGomi.Visible = True
        '
        'MenuStripAccesos
        '
        Me.MenuStripAccesos.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.MenuStripAccesos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MenuStripAccesos.Dock = System.Windows.Forms.DockStyle.Right
        Me.MenuStripAccesos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemControl})
        Me.MenuStripAccesos.Location = New System.Drawing.Point(158, 0)
        Me.MenuStripAccesos.Name = "MenuStripAccesos"
        Me.MenuStripAccesos.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.MenuStripAccesos.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MenuStripAccesos.Size = New System.Drawing.Size(142, 240)
        Me.MenuStripAccesos.Stretch = False
        Me.MenuStripAccesos.TabIndex = 2
        Me.MenuStripAccesos.Text = "MenuStripAccesos"
        '
        'ToolStripMenuItemControl
        '
        Me.ToolStripMenuItemControl.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripMenuItemControl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolStripMenuItemControl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemActualizar, Me.ToolStripMenuItemNuevo, Me.ToolStripMenuItemOcultar, Me.ToolStripMenuItemLang, Me.ToolStripMenuItemCerrar})
        Me.ToolStripMenuItemControl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripMenuItemControl.Image = My.Resources.Resources.go2
        Me.ToolStripMenuItemControl.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripMenuItemControl.Name = "ToolStripMenuItemControl"
        Me.ToolStripMenuItemControl.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripMenuItemControl.Size = New System.Drawing.Size(141, 24)
        Me.ToolStripMenuItemControl.Tag = "CONTROL"
        Me.ToolStripMenuItemControl.Text = "CONTROL                    "
        Me.ToolStripMenuItemControl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripMenuItemActualizar
        '
        Me.ToolStripMenuItemActualizar.Image = My.Resources.Resources.actualizar
        Me.ToolStripMenuItemActualizar.Name = "ToolStripMenuItemActualizar"
        Me.ToolStripMenuItemActualizar.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemActualizar.Size = New System.Drawing.Size(181, 24)
        Me.ToolStripMenuItemActualizar.Tag = "CONTROL"
        Me.ToolStripMenuItemActualizar.Text = "Reiniciar menu"
        '
        'ToolStripMenuItemNuevo
        '
        Me.ToolStripMenuItemNuevo.Image = My.Resources.Resources.nuevo
        Me.ToolStripMenuItemNuevo.Name = "ToolStripMenuItemNuevo"
        Me.ToolStripMenuItemNuevo.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemNuevo.Size = New System.Drawing.Size(181, 24)
        Me.ToolStripMenuItemNuevo.Tag = "CONTROL"
        Me.ToolStripMenuItemNuevo.Text = "Nuevo elemento"
        '
        'ToolStripMenuItemOcultar
        '
        Me.ToolStripMenuItemOcultar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripMenuItemOcultar.Image = My.Resources.Resources.hide
        Me.ToolStripMenuItemOcultar.Name = "ToolStripMenuItemOcultar"
        Me.ToolStripMenuItemOcultar.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemOcultar.Size = New System.Drawing.Size(181, 24)
        Me.ToolStripMenuItemOcultar.Tag = "CONTROL"
        Me.ToolStripMenuItemOcultar.Text = "Ocultar menu"
        '
        'ToolStripMenuItemLang
        '
        Me.ToolStripMenuItemLang.DropDownDirection = System.Windows.Forms.ToolStripDropDownDirection.Left
        Me.ToolStripMenuItemLang.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemDE, Me.ToolStripMenuItemEN, Me.ToolStripMenuItemES, Me.ToolStripMenuItemNL})
        Me.ToolStripMenuItemLang.Image = My.Resources.Resources.flag_es
        Me.ToolStripMenuItemLang.Name = "ToolStripMenuItemLang"
        Me.ToolStripMenuItemLang.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemLang.Size = New System.Drawing.Size(181, 24)
        Me.ToolStripMenuItemLang.Text = "ES"
        '
        'ToolStripMenuItemDE
        '
        Me.ToolStripMenuItemDE.Image = My.Resources.Resources.flag_de
        Me.ToolStripMenuItemDE.Name = "ToolStripMenuItemDE"
        Me.ToolStripMenuItemDE.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemDE.Size = New System.Drawing.Size(103, 24)
        Me.ToolStripMenuItemDE.Text = "DE"
        '
        'ToolStripMenuItemEN
        '
        Me.ToolStripMenuItemEN.Image = My.Resources.Resources.flag_en
        Me.ToolStripMenuItemEN.Name = "ToolStripMenuItemEN"
        Me.ToolStripMenuItemEN.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemEN.Size = New System.Drawing.Size(103, 24)
        Me.ToolStripMenuItemEN.Text = "EN"
        '
        'ToolStripMenuItemES
        '
        Me.ToolStripMenuItemES.Image = My.Resources.Resources.flag_es
        Me.ToolStripMenuItemES.Name = "ToolStripMenuItemES"
        Me.ToolStripMenuItemES.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemES.Size = New System.Drawing.Size(103, 24)
        Me.ToolStripMenuItemES.Text = "ES"
        '
        'ToolStripMenuItemNL
        '
        Me.ToolStripMenuItemNL.Image = My.Resources.Resources.flag_nl
        Me.ToolStripMenuItemNL.Name = "ToolStripMenuItemNL"
        Me.ToolStripMenuItemNL.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemNL.Size = New System.Drawing.Size(103, 24)
        Me.ToolStripMenuItemNL.Text = "NL"
        '
        'ToolStripMenuItemCerrar
        '
        Me.ToolStripMenuItemCerrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolStripMenuItemCerrar.Image = My.Resources.Resources.cerrar
        Me.ToolStripMenuItemCerrar.Name = "ToolStripMenuItemCerrar"
        Me.ToolStripMenuItemCerrar.Padding = New System.Windows.Forms.Padding(2)
        Me.ToolStripMenuItemCerrar.Size = New System.Drawing.Size(181, 24)
        Me.ToolStripMenuItemCerrar.Tag = "CONTROL"
        Me.ToolStripMenuItemCerrar.Text = "Cerrar Zenvirio"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(449, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel2.Controls.Add(Me.MenuStripAccesos)
        Me.SplitContainer1.Size = New System.Drawing.Size(300, 266)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 3
        '
        'ProgDataSet
        '
        Me.ProgDataSet.DataSetName = "ProgDataSet"
        '
        'LanguagesDataSet
        '
        Me.LanguagesDataSet.DataSetName = "LanguagesDataSet"
        '
        'BackgroundWorkerHandShake
        '
        '
        'FormGomi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Fuchsia
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(749, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormGomi"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "GOMI"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Fuchsia
        Me.MenuStripAccesos.ResumeLayout(False)
        Me.MenuStripAccesos.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.ProgDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguagesDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NotifyIconGomi As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuStripAccesos As System.Windows.Forms.MenuStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ProgDataSet As System.Data.DataSet
    Friend WithEvents LanguagesDataSet As System.Data.DataSet
    Friend WithEvents ToolStripMenuItemControl As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNuevo As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOcultar As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCerrar As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemActualizar As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLang As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDE As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEN As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemES As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNL As Zenvirio.clsMyToolStripMenuItem
    Friend WithEvents BackgroundWorkerHandShake As System.ComponentModel.BackgroundWorker

End Class
