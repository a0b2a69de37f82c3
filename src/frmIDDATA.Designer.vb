<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIDDATA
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIDDATA))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCANCELAR = New Galnelia.ControlsNet.secBOTAO()
        Me.btnCONCLUIR = New Galnelia.ControlsNet.secBOTAO()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lnkVerificarAlarmes = New System.Windows.Forms.LinkLabel()
        Me.cmdENVIAR_BIOMETRIA = New Galnelia.ControlsNet.secBOTAO()
        Me.numSEGURANCA = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cboTIPOCOM = New Galnelia.ControlsNet.secCOMBOBOX()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAVISO = New System.Windows.Forms.Label()
        Me.txtNSR = New Galnelia.ControlsNet.secTEXT()
        Me.txtPorta = New Galnelia.ControlsNet.secTEXT()
        Me.txtIP = New Galnelia.ControlsNet.secTEXT()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblPorta = New System.Windows.Forms.Label()
        Me.lblIP = New System.Windows.Forms.Label()
        Me.cboVALIDACAO = New Galnelia.ControlsNet.secCOMBOBOX()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tabPanel = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lnkREC_STATUS = New System.Windows.Forms.LinkLabel()
        Me.dgvGRADE = New System.Windows.Forms.DataGridView()
        Me.pnlPROGRESSO = New Galnelia.ControlsNet.secPANEL()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblVERSAO = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.chkDESATIVAR_ICMP = New System.Windows.Forms.CheckBox()
        Me.TabPage2.SuspendLayout()
        CType(Me.numSEGURANCA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.tabPanel.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvGRADE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPROGRESSO.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 18)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Configurações do Equipamento"
        '
        'btnCANCELAR
        '
        Me.btnCANCELAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCANCELAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANCELAR.Location = New System.Drawing.Point(100, 373)
        Me.btnCANCELAR.Name = "btnCANCELAR"
        Me.btnCANCELAR.Size = New System.Drawing.Size(84, 20)
        Me.btnCANCELAR.TabIndex = 6
        Me.btnCANCELAR.Text = "Cancelar"
        Me.btnCANCELAR.UseVisualStyleBackColor = True
        '
        'btnCONCLUIR
        '
        Me.btnCONCLUIR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCONCLUIR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCONCLUIR.Location = New System.Drawing.Point(12, 373)
        Me.btnCONCLUIR.Name = "btnCONCLUIR"
        Me.btnCONCLUIR.Size = New System.Drawing.Size(84, 20)
        Me.btnCONCLUIR.TabIndex = 5
        Me.btnCONCLUIR.Text = "Concluir"
        Me.btnCONCLUIR.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(23, 117)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(19, 13)
        Me.Label13.TabIndex = 96
        Me.Label13.Text = "IP"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.lnkVerificarAlarmes)
        Me.TabPage2.Controls.Add(Me.cmdENVIAR_BIOMETRIA)
        Me.TabPage2.Controls.Add(Me.numSEGURANCA)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(458, 267)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Outras Opções"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Info
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(28, 191)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(405, 49)
        Me.Label9.TabIndex = 131
        Me.Label9.Text = "O equipamento registra apenas uma data e hora por alarme." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Todos os alarmes são zer" & _
            "ados após esta verificação." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Este processo pode demorar algu" & _
            "ns segundos."
        '
        'lnkVerificarAlarmes
        '
        Me.lnkVerificarAlarmes.AutoSize = True
        Me.lnkVerificarAlarmes.Location = New System.Drawing.Point(25, 169)
        Me.lnkVerificarAlarmes.Name = "lnkVerificarAlarmes"
        Me.lnkVerificarAlarmes.Size = New System.Drawing.Size(105, 13)
        Me.lnkVerificarAlarmes.TabIndex = 130
        Me.lnkVerificarAlarmes.TabStop = True
        Me.lnkVerificarAlarmes.Text = "Verificar Alarmes"
        '
        'cmdENVIAR_BIOMETRIA
        '
        Me.cmdENVIAR_BIOMETRIA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdENVIAR_BIOMETRIA.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdENVIAR_BIOMETRIA.Location = New System.Drawing.Point(288, 62)
        Me.cmdENVIAR_BIOMETRIA.Name = "cmdENVIAR_BIOMETRIA"
        Me.cmdENVIAR_BIOMETRIA.Size = New System.Drawing.Size(84, 20)
        Me.cmdENVIAR_BIOMETRIA.TabIndex = 129
        Me.cmdENVIAR_BIOMETRIA.Text = "Enviar"
        Me.cmdENVIAR_BIOMETRIA.UseVisualStyleBackColor = True
        '
        'numSEGURANCA
        '
        Me.numSEGURANCA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.numSEGURANCA.Location = New System.Drawing.Point(182, 61)
        Me.numSEGURANCA.Name = "numSEGURANCA"
        Me.numSEGURANCA.Size = New System.Drawing.Size(67, 21)
        Me.numSEGURANCA.TabIndex = 127
        Me.numSEGURANCA.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(25, 69)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(133, 13)
        Me.Label8.TabIndex = 126
        Me.Label8.Text = "Segurança Biométrica"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(25, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 18)
        Me.Label7.TabIndex = 125
        Me.Label7.Text = "Outras Opções"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkDESATIVAR_ICMP)
        Me.TabPage1.Controls.Add(Me.cboTIPOCOM)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.lblAVISO)
        Me.TabPage1.Controls.Add(Me.txtNSR)
        Me.TabPage1.Controls.Add(Me.txtPorta)
        Me.TabPage1.Controls.Add(Me.txtIP)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.lblPorta)
        Me.TabPage1.Controls.Add(Me.lblIP)
        Me.TabPage1.Controls.Add(Me.cboVALIDACAO)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(458, 267)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Principal"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cboTIPOCOM
        '
        Me.cboTIPOCOM.DisplayMember = "1"
        Me.cboTIPOCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTIPOCOM.Enabled = False
        Me.cboTIPOCOM.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTIPOCOM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cboTIPOCOM.FormattingEnabled = True
        Me.cboTIPOCOM.Items.AddRange(New Object() {"TCP-IP", "Serial"})
        Me.cboTIPOCOM.Location = New System.Drawing.Point(173, 51)
        Me.cboTIPOCOM.Name = "cboTIPOCOM"
        Me.cboTIPOCOM.Size = New System.Drawing.Size(194, 21)
        Me.cboTIPOCOM.TabIndex = 122
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(24, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 13)
        Me.Label2.TabIndex = 123
        Me.Label2.Text = "Tipo de Comunicação"
        '
        'lblAVISO
        '
        Me.lblAVISO.BackColor = System.Drawing.SystemColors.Info
        Me.lblAVISO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAVISO.Location = New System.Drawing.Point(17, 218)
        Me.lblAVISO.Name = "lblAVISO"
        Me.lblAVISO.Size = New System.Drawing.Size(421, 34)
        Me.lblAVISO.TabIndex = 121
        Me.lblAVISO.Text = "Para aplicar a configuração dos leitores a lista de funcionários deverá ser envia" & _
            "da novamente"
        Me.lblAVISO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAVISO.Visible = False
        '
        'txtNSR
        '
        Me.txtNSR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNSR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtNSR.Location = New System.Drawing.Point(173, 158)
        Me.txtNSR.MaxLength = 10
        Me.txtNSR.Name = "txtNSR"
        Me.txtNSR.Size = New System.Drawing.Size(194, 21)
        Me.txtNSR.TabIndex = 113
        Me.txtNSR.Text = "0"
        '
        'txtPorta
        '
        Me.txtPorta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPorta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtPorta.Location = New System.Drawing.Point(173, 104)
        Me.txtPorta.MaxLength = 15
        Me.txtPorta.Name = "txtPorta"
        Me.txtPorta.Size = New System.Drawing.Size(194, 21)
        Me.txtPorta.TabIndex = 110
        Me.txtPorta.Text = "7000"
        '
        'txtIP
        '
        Me.txtIP.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtIP.Location = New System.Drawing.Point(173, 78)
        Me.txtIP.MaxLength = 100
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(194, 21)
        Me.txtIP.TabIndex = 109
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(24, 166)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 120
        Me.Label6.Text = "NSR"
        '
        'lblPorta
        '
        Me.lblPorta.AutoSize = True
        Me.lblPorta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPorta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblPorta.Location = New System.Drawing.Point(24, 112)
        Me.lblPorta.Name = "lblPorta"
        Me.lblPorta.Size = New System.Drawing.Size(37, 13)
        Me.lblPorta.TabIndex = 119
        Me.lblPorta.Text = "Porta"
        '
        'lblIP
        '
        Me.lblIP.AutoSize = True
        Me.lblIP.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblIP.Location = New System.Drawing.Point(24, 86)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(19, 13)
        Me.lblIP.TabIndex = 117
        Me.lblIP.Text = "IP"
        '
        'cboVALIDACAO
        '
        Me.cboVALIDACAO.DisplayMember = "1"
        Me.cboVALIDACAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVALIDACAO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVALIDACAO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cboVALIDACAO.FormattingEnabled = True
        Me.cboVALIDACAO.Location = New System.Drawing.Point(173, 131)
        Me.cboVALIDACAO.Name = "cboVALIDACAO"
        Me.cboVALIDACAO.Size = New System.Drawing.Size(194, 21)
        Me.cboVALIDACAO.TabIndex = 112
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(24, 139)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 115
        Me.Label5.Text = "Leitores"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(25, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(171, 18)
        Me.Label4.TabIndex = 114
        Me.Label4.Text = "Dados Equipamento"
        '
        'tabPanel
        '
        Me.tabPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabPanel.Controls.Add(Me.TabPage1)
        Me.tabPanel.Controls.Add(Me.TabPage2)
        Me.tabPanel.Controls.Add(Me.TabPage3)
        Me.tabPanel.Location = New System.Drawing.Point(12, 61)
        Me.tabPanel.Name = "tabPanel"
        Me.tabPanel.SelectedIndex = 0
        Me.tabPanel.Size = New System.Drawing.Size(466, 293)
        Me.tabPanel.TabIndex = 76
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lnkREC_STATUS)
        Me.TabPage3.Controls.Add(Me.dgvGRADE)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(458, 267)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Status"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lnkREC_STATUS
        '
        Me.lnkREC_STATUS.AutoSize = True
        Me.lnkREC_STATUS.Location = New System.Drawing.Point(348, 247)
        Me.lnkREC_STATUS.Name = "lnkREC_STATUS"
        Me.lnkREC_STATUS.Size = New System.Drawing.Size(94, 13)
        Me.lnkREC_STATUS.TabIndex = 129
        Me.lnkREC_STATUS.TabStop = True
        Me.lnkREC_STATUS.Text = "Receber Status"
        '
        'dgvGRADE
        '
        Me.dgvGRADE.AllowUserToAddRows = False
        Me.dgvGRADE.AllowUserToDeleteRows = False
        Me.dgvGRADE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvGRADE.BackgroundColor = System.Drawing.Color.White
        Me.dgvGRADE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvGRADE.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGRADE.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvGRADE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGRADE.Cursor = System.Windows.Forms.Cursors.Default
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvGRADE.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvGRADE.GridColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.dgvGRADE.Location = New System.Drawing.Point(14, 17)
        Me.dgvGRADE.MultiSelect = False
        Me.dgvGRADE.Name = "dgvGRADE"
        Me.dgvGRADE.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGRADE.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvGRADE.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvGRADE.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvGRADE.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvGRADE.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvGRADE.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGRADE.Size = New System.Drawing.Size(428, 224)
        Me.dgvGRADE.TabIndex = 1
        '
        'pnlPROGRESSO
        '
        Me.pnlPROGRESSO.Controls.Add(Me.Label3)
        Me.pnlPROGRESSO.Controls.Add(Me.ProgressBar1)
        Me.pnlPROGRESSO.Location = New System.Drawing.Point(468, 392)
        Me.pnlPROGRESSO.Name = "pnlPROGRESSO"
        Me.pnlPROGRESSO.Size = New System.Drawing.Size(237, 88)
        Me.pnlPROGRESSO.TabIndex = 77
        Me.pnlPROGRESSO.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(65, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Processando..."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 41)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(214, 18)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 0
        '
        'lblVERSAO
        '
        Me.lblVERSAO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVERSAO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblVERSAO.Location = New System.Drawing.Point(323, 373)
        Me.lblVERSAO.Name = "lblVERSAO"
        Me.lblVERSAO.Size = New System.Drawing.Size(155, 13)
        Me.lblVERSAO.TabIndex = 124
        Me.lblVERSAO.Text = "Versão {0}.{1}.{2}"
        Me.lblVERSAO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.iEQUIPS_G
        Me.PictureBox1.Location = New System.Drawing.Point(10, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 35
        Me.PictureBox1.TabStop = False
        '
        'chkDESATIVAR_ICMP
        '
        Me.chkDESATIVAR_ICMP.AutoSize = True
        Me.chkDESATIVAR_ICMP.Location = New System.Drawing.Point(173, 185)
        Me.chkDESATIVAR_ICMP.Name = "chkDESATIVAR_ICMP"
        Me.chkDESATIVAR_ICMP.Size = New System.Drawing.Size(181, 17)
        Me.chkDESATIVAR_ICMP.TabIndex = 124
        Me.chkDESATIVAR_ICMP.Text = "Desativar verificação ICMP"
        Me.chkDESATIVAR_ICMP.UseVisualStyleBackColor = True
        '
        'frmIDDATA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(490, 405)
        Me.Controls.Add(Me.lblVERSAO)
        Me.Controls.Add(Me.pnlPROGRESSO)
        Me.Controls.Add(Me.tabPanel)
        Me.Controls.Add(Me.btnCANCELAR)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnCONCLUIR)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmIDDATA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ID REP"
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.numSEGURANCA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.tabPanel.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dgvGRADE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPROGRESSO.ResumeLayout(False)
        Me.pnlPROGRESSO.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnCANCELAR As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents btnCONCLUIR As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents numSEGURANCA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtNSR As Galnelia.ControlsNet.secTEXT
    Friend WithEvents txtPorta As Galnelia.ControlsNet.secTEXT
    Friend WithEvents txtIP As Galnelia.ControlsNet.secTEXT
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblPorta As System.Windows.Forms.Label
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents cboVALIDACAO As Galnelia.ControlsNet.secCOMBOBOX
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tabPanel As System.Windows.Forms.TabControl
    Friend WithEvents lblAVISO As System.Windows.Forms.Label
    Friend WithEvents cboTIPOCOM As Galnelia.ControlsNet.secCOMBOBOX
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents lnkREC_STATUS As System.Windows.Forms.LinkLabel
    Friend WithEvents dgvGRADE As System.Windows.Forms.DataGridView
    Friend WithEvents pnlPROGRESSO As Galnelia.ControlsNet.secPANEL
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblVERSAO As System.Windows.Forms.Label
    Friend WithEvents cmdENVIAR_BIOMETRIA As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents lnkVerificarAlarmes As System.Windows.Forms.LinkLabel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkDESATIVAR_ICMP As System.Windows.Forms.CheckBox
End Class
