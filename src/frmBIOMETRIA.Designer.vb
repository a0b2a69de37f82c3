<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBIOMETRIA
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBIOMETRIA))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgvBIO_SISTEMA = New System.Windows.Forms.DataGridView()
        Me.dgvBIO_EQUIP = New System.Windows.Forms.DataGridView()
        Me.btnRECEBER = New Galnelia.ControlsNet.secBOTAO()
        Me.btnLISTAR = New Galnelia.ControlsNet.secBOTAO()
        Me.btnAPAGAR_EQUIP = New Galnelia.ControlsNet.secBOTAO()
        Me.btnENVIAR = New Galnelia.ControlsNet.secBOTAO()
        Me.btnAPAGAR_SIST = New Galnelia.ControlsNet.secBOTAO()
        Me.btnDESMARCAR_SIST = New Galnelia.ControlsNet.secFLATBOTAO()
        Me.btnMARCAR_SIST = New Galnelia.ControlsNet.secFLATBOTAO()
        Me.btnDESMARCAR_EQUIP = New Galnelia.ControlsNet.secFLATBOTAO()
        Me.btnMARCAR_EQUIP = New Galnelia.ControlsNet.secFLATBOTAO()
        Me.lblCONT_SISTEMA = New System.Windows.Forms.Label()
        Me.lblCONT_EQUIP = New System.Windows.Forms.Label()
        Me.pnlPROCESSANDO = New Galnelia.ControlsNet.secPANEL()
        Me.lblCONTADOR = New System.Windows.Forms.Label()
        Me.btnCANCELAR = New Galnelia.ControlsNet.secBOTAO()
        Me.prbPROC = New System.Windows.Forms.ProgressBar()
        Me.lblPROC_AVISO = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBIO_SISTEMA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBIO_EQUIP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPROCESSANDO.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.iDIGITAL
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(50, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(206, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Manutenção das Digitais"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(452, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(164, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Biometrias do equipamento"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Biometrias do sistema"
        '
        'dgvBIO_SISTEMA
        '
        Me.dgvBIO_SISTEMA.AllowUserToAddRows = False
        Me.dgvBIO_SISTEMA.AllowUserToDeleteRows = False
        Me.dgvBIO_SISTEMA.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvBIO_SISTEMA.BackgroundColor = System.Drawing.Color.White
        Me.dgvBIO_SISTEMA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvBIO_SISTEMA.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBIO_SISTEMA.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvBIO_SISTEMA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBIO_SISTEMA.Cursor = System.Windows.Forms.Cursors.Default
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBIO_SISTEMA.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvBIO_SISTEMA.GridColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.dgvBIO_SISTEMA.Location = New System.Drawing.Point(15, 71)
        Me.dgvBIO_SISTEMA.Name = "dgvBIO_SISTEMA"
        Me.dgvBIO_SISTEMA.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBIO_SISTEMA.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvBIO_SISTEMA.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvBIO_SISTEMA.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvBIO_SISTEMA.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvBIO_SISTEMA.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvBIO_SISTEMA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBIO_SISTEMA.Size = New System.Drawing.Size(397, 338)
        Me.dgvBIO_SISTEMA.TabIndex = 2
        Me.dgvBIO_SISTEMA.TabStop = False
        '
        'dgvBIO_EQUIP
        '
        Me.dgvBIO_EQUIP.AllowUserToAddRows = False
        Me.dgvBIO_EQUIP.AllowUserToDeleteRows = False
        Me.dgvBIO_EQUIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvBIO_EQUIP.BackgroundColor = System.Drawing.Color.White
        Me.dgvBIO_EQUIP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvBIO_EQUIP.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Navy
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBIO_EQUIP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvBIO_EQUIP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBIO_EQUIP.Cursor = System.Windows.Forms.Cursors.Default
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBIO_EQUIP.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvBIO_EQUIP.GridColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.dgvBIO_EQUIP.Location = New System.Drawing.Point(455, 71)
        Me.dgvBIO_EQUIP.Name = "dgvBIO_EQUIP"
        Me.dgvBIO_EQUIP.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBIO_EQUIP.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvBIO_EQUIP.RowHeadersVisible = False
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvBIO_EQUIP.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvBIO_EQUIP.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvBIO_EQUIP.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvBIO_EQUIP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBIO_EQUIP.Size = New System.Drawing.Size(398, 338)
        Me.dgvBIO_EQUIP.TabIndex = 9
        Me.dgvBIO_EQUIP.TabStop = False
        '
        'btnRECEBER
        '
        Me.btnRECEBER.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRECEBER.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRECEBER.Location = New System.Drawing.Point(455, 415)
        Me.btnRECEBER.Name = "btnRECEBER"
        Me.btnRECEBER.Size = New System.Drawing.Size(81, 20)
        Me.btnRECEBER.TabIndex = 12
        Me.btnRECEBER.Text = "Receber"
        Me.btnRECEBER.UseVisualStyleBackColor = True
        '
        'btnLISTAR
        '
        Me.btnLISTAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLISTAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLISTAR.Location = New System.Drawing.Point(542, 415)
        Me.btnLISTAR.Name = "btnLISTAR"
        Me.btnLISTAR.Size = New System.Drawing.Size(81, 20)
        Me.btnLISTAR.TabIndex = 13
        Me.btnLISTAR.Text = "Listar"
        Me.btnLISTAR.UseVisualStyleBackColor = True
        '
        'btnAPAGAR_EQUIP
        '
        Me.btnAPAGAR_EQUIP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAPAGAR_EQUIP.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAPAGAR_EQUIP.Location = New System.Drawing.Point(629, 415)
        Me.btnAPAGAR_EQUIP.Name = "btnAPAGAR_EQUIP"
        Me.btnAPAGAR_EQUIP.Size = New System.Drawing.Size(81, 20)
        Me.btnAPAGAR_EQUIP.TabIndex = 14
        Me.btnAPAGAR_EQUIP.Text = "Apagar"
        Me.btnAPAGAR_EQUIP.UseVisualStyleBackColor = True
        '
        'btnENVIAR
        '
        Me.btnENVIAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnENVIAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnENVIAR.Location = New System.Drawing.Point(15, 415)
        Me.btnENVIAR.Name = "btnENVIAR"
        Me.btnENVIAR.Size = New System.Drawing.Size(84, 20)
        Me.btnENVIAR.TabIndex = 5
        Me.btnENVIAR.Text = "Enviar"
        Me.btnENVIAR.UseVisualStyleBackColor = True
        '
        'btnAPAGAR_SIST
        '
        Me.btnAPAGAR_SIST.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAPAGAR_SIST.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAPAGAR_SIST.Location = New System.Drawing.Point(105, 415)
        Me.btnAPAGAR_SIST.Name = "btnAPAGAR_SIST"
        Me.btnAPAGAR_SIST.Size = New System.Drawing.Size(84, 20)
        Me.btnAPAGAR_SIST.TabIndex = 6
        Me.btnAPAGAR_SIST.Text = "Apagar"
        Me.btnAPAGAR_SIST.UseVisualStyleBackColor = True
        '
        'btnDESMARCAR_SIST
        '
        Me.btnDESMARCAR_SIST.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDESMARCAR_SIST.BackgroundImage = My.Resources.Resources.desmarcar
        Me.btnDESMARCAR_SIST.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDESMARCAR_SIST.FlatAppearance.BorderSize = 0
        Me.btnDESMARCAR_SIST.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnDESMARCAR_SIST.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnDESMARCAR_SIST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDESMARCAR_SIST.Location = New System.Drawing.Point(418, 95)
        Me.btnDESMARCAR_SIST.Name = "btnDESMARCAR_SIST"
        Me.btnDESMARCAR_SIST.Size = New System.Drawing.Size(18, 18)
        Me.btnDESMARCAR_SIST.TabIndex = 4
        Me.btnDESMARCAR_SIST.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnDESMARCAR_SIST, "Desmarcar todos")
        Me.btnDESMARCAR_SIST.UseVisualStyleBackColor = True
        '
        'btnMARCAR_SIST
        '
        Me.btnMARCAR_SIST.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMARCAR_SIST.BackgroundImage = My.Resources.Resources.marcar
        Me.btnMARCAR_SIST.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnMARCAR_SIST.FlatAppearance.BorderSize = 0
        Me.btnMARCAR_SIST.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnMARCAR_SIST.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMARCAR_SIST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMARCAR_SIST.Location = New System.Drawing.Point(418, 71)
        Me.btnMARCAR_SIST.Name = "btnMARCAR_SIST"
        Me.btnMARCAR_SIST.Size = New System.Drawing.Size(18, 18)
        Me.btnMARCAR_SIST.TabIndex = 3
        Me.btnMARCAR_SIST.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMARCAR_SIST, "Marcar todos")
        Me.btnMARCAR_SIST.UseVisualStyleBackColor = True
        '
        'btnDESMARCAR_EQUIP
        '
        Me.btnDESMARCAR_EQUIP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDESMARCAR_EQUIP.BackgroundImage = My.Resources.Resources.desmarcar
        Me.btnDESMARCAR_EQUIP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDESMARCAR_EQUIP.FlatAppearance.BorderSize = 0
        Me.btnDESMARCAR_EQUIP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnDESMARCAR_EQUIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnDESMARCAR_EQUIP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDESMARCAR_EQUIP.Location = New System.Drawing.Point(859, 95)
        Me.btnDESMARCAR_EQUIP.Name = "btnDESMARCAR_EQUIP"
        Me.btnDESMARCAR_EQUIP.Size = New System.Drawing.Size(18, 18)
        Me.btnDESMARCAR_EQUIP.TabIndex = 11
        Me.btnDESMARCAR_EQUIP.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnDESMARCAR_EQUIP, "Desmarcar todos")
        Me.btnDESMARCAR_EQUIP.UseVisualStyleBackColor = True
        '
        'btnMARCAR_EQUIP
        '
        Me.btnMARCAR_EQUIP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMARCAR_EQUIP.BackgroundImage = My.Resources.Resources.marcar
        Me.btnMARCAR_EQUIP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnMARCAR_EQUIP.FlatAppearance.BorderSize = 0
        Me.btnMARCAR_EQUIP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnMARCAR_EQUIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMARCAR_EQUIP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMARCAR_EQUIP.Location = New System.Drawing.Point(859, 71)
        Me.btnMARCAR_EQUIP.Name = "btnMARCAR_EQUIP"
        Me.btnMARCAR_EQUIP.Size = New System.Drawing.Size(18, 18)
        Me.btnMARCAR_EQUIP.TabIndex = 10
        Me.btnMARCAR_EQUIP.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMARCAR_EQUIP, "Marcar todos")
        Me.btnMARCAR_EQUIP.UseVisualStyleBackColor = True
        '
        'lblCONT_SISTEMA
        '
        Me.lblCONT_SISTEMA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCONT_SISTEMA.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCONT_SISTEMA.Location = New System.Drawing.Point(339, 412)
        Me.lblCONT_SISTEMA.Name = "lblCONT_SISTEMA"
        Me.lblCONT_SISTEMA.Size = New System.Drawing.Size(73, 22)
        Me.lblCONT_SISTEMA.TabIndex = 7
        Me.lblCONT_SISTEMA.Text = "0"
        Me.lblCONT_SISTEMA.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCONT_EQUIP
        '
        Me.lblCONT_EQUIP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCONT_EQUIP.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCONT_EQUIP.Location = New System.Drawing.Point(780, 415)
        Me.lblCONT_EQUIP.Name = "lblCONT_EQUIP"
        Me.lblCONT_EQUIP.Size = New System.Drawing.Size(73, 22)
        Me.lblCONT_EQUIP.TabIndex = 15
        Me.lblCONT_EQUIP.Text = "0"
        Me.lblCONT_EQUIP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlPROCESSANDO
        '
        Me.pnlPROCESSANDO.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.pnlPROCESSANDO.Controls.Add(Me.lblCONTADOR)
        Me.pnlPROCESSANDO.Controls.Add(Me.btnCANCELAR)
        Me.pnlPROCESSANDO.Controls.Add(Me.prbPROC)
        Me.pnlPROCESSANDO.Controls.Add(Me.lblPROC_AVISO)
        Me.pnlPROCESSANDO.Location = New System.Drawing.Point(428, 201)
        Me.pnlPROCESSANDO.Name = "pnlPROCESSANDO"
        Me.pnlPROCESSANDO.Size = New System.Drawing.Size(305, 107)
        Me.pnlPROCESSANDO.TabIndex = 16
        Me.pnlPROCESSANDO.Visible = False
        '
        'lblCONTADOR
        '
        Me.lblCONTADOR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCONTADOR.Location = New System.Drawing.Point(3, 32)
        Me.lblCONTADOR.Name = "lblCONTADOR"
        Me.lblCONTADOR.Size = New System.Drawing.Size(299, 20)
        Me.lblCONTADOR.TabIndex = 16
        Me.lblCONTADOR.Text = "_"
        Me.lblCONTADOR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCANCELAR
        '
        Me.btnCANCELAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCANCELAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANCELAR.Location = New System.Drawing.Point(110, 78)
        Me.btnCANCELAR.Name = "btnCANCELAR"
        Me.btnCANCELAR.Size = New System.Drawing.Size(84, 20)
        Me.btnCANCELAR.TabIndex = 14
        Me.btnCANCELAR.Text = "Cancelar"
        Me.btnCANCELAR.UseVisualStyleBackColor = True
        '
        'prbPROC
        '
        Me.prbPROC.Location = New System.Drawing.Point(31, 54)
        Me.prbPROC.MarqueeAnimationSpeed = 50
        Me.prbPROC.Name = "prbPROC"
        Me.prbPROC.Size = New System.Drawing.Size(245, 16)
        Me.prbPROC.Step = 1
        Me.prbPROC.TabIndex = 13
        '
        'lblPROC_AVISO
        '
        Me.lblPROC_AVISO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPROC_AVISO.Location = New System.Drawing.Point(3, 10)
        Me.lblPROC_AVISO.Name = "lblPROC_AVISO"
        Me.lblPROC_AVISO.Size = New System.Drawing.Size(299, 22)
        Me.lblPROC_AVISO.TabIndex = 12
        Me.lblPROC_AVISO.Text = "Enviando dados"
        Me.lblPROC_AVISO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmBIOMETRIA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(889, 449)
        Me.Controls.Add(Me.pnlPROCESSANDO)
        Me.Controls.Add(Me.lblCONT_EQUIP)
        Me.Controls.Add(Me.lblCONT_SISTEMA)
        Me.Controls.Add(Me.btnDESMARCAR_EQUIP)
        Me.Controls.Add(Me.btnMARCAR_EQUIP)
        Me.Controls.Add(Me.btnDESMARCAR_SIST)
        Me.Controls.Add(Me.btnMARCAR_SIST)
        Me.Controls.Add(Me.btnRECEBER)
        Me.Controls.Add(Me.btnLISTAR)
        Me.Controls.Add(Me.btnAPAGAR_EQUIP)
        Me.Controls.Add(Me.btnENVIAR)
        Me.Controls.Add(Me.btnAPAGAR_SIST)
        Me.Controls.Add(Me.dgvBIO_EQUIP)
        Me.Controls.Add(Me.dgvBIO_SISTEMA)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(905, 487)
        Me.Name = "frmBIOMETRIA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manutenção das Digitais"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBIO_SISTEMA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBIO_EQUIP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPROCESSANDO.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dgvBIO_SISTEMA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvBIO_EQUIP As System.Windows.Forms.DataGridView
    Friend WithEvents btnRECEBER As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents btnLISTAR As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents btnAPAGAR_EQUIP As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents btnENVIAR As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents btnAPAGAR_SIST As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents btnDESMARCAR_SIST As Galnelia.ControlsNet.secFLATBOTAO
    Friend WithEvents btnMARCAR_SIST As Galnelia.ControlsNet.secFLATBOTAO
    Friend WithEvents btnDESMARCAR_EQUIP As Galnelia.ControlsNet.secFLATBOTAO
    Friend WithEvents btnMARCAR_EQUIP As Galnelia.ControlsNet.secFLATBOTAO
    Friend WithEvents lblCONT_SISTEMA As System.Windows.Forms.Label
    Friend WithEvents lblCONT_EQUIP As System.Windows.Forms.Label
    Friend WithEvents pnlPROCESSANDO As Galnelia.ControlsNet.secPANEL
    Friend WithEvents prbPROC As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPROC_AVISO As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnCANCELAR As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents lblCONTADOR As System.Windows.Forms.Label
End Class
