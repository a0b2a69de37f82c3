<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFUNCIONARIO_DIGITAIS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFUNCIONARIO_DIGITAIS))
        Me.lblNOME = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnFECHAR = New Galnelia.ControlsNet.secBOTAO()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSITUACAO = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lnkCAPTURAR = New System.Windows.Forms.LinkLabel()
        Me.lnkEXCLUIR = New System.Windows.Forms.LinkLabel()
        Me.lnkENVIAR = New System.Windows.Forms.LinkLabel()
        Me.pnlPROCESSANDO = New Galnelia.ControlsNet.secPANEL()
        Me.lblCONTADOR = New System.Windows.Forms.Label()
        Me.btnCANCELAR = New Galnelia.ControlsNet.secBOTAO()
        Me.prbPROC = New System.Windows.Forms.ProgressBar()
        Me.lblPROC_AVISO = New System.Windows.Forms.Label()
        Me.pnlPROCESSANDO.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNOME
        '
        Me.lblNOME.AutoSize = True
        Me.lblNOME.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNOME.Location = New System.Drawing.Point(89, 20)
        Me.lblNOME.Name = "lblNOME"
        Me.lblNOME.Size = New System.Drawing.Size(15, 13)
        Me.lblNOME.TabIndex = 10
        Me.lblNOME.Text = "_"
        '
        'btnFECHAR
        '
        Me.btnFECHAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFECHAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFECHAR.Location = New System.Drawing.Point(280, 198)
        Me.btnFECHAR.Name = "btnFECHAR"
        Me.btnFECHAR.Size = New System.Drawing.Size(81, 20)
        Me.btnFECHAR.TabIndex = 96
        Me.btnFECHAR.Text = "Fechar"
        Me.btnFECHAR.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 97
        Me.Label1.Text = "Situação"
        '
        'lblSITUACAO
        '
        Me.lblSITUACAO.AutoSize = True
        Me.lblSITUACAO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSITUACAO.Location = New System.Drawing.Point(89, 60)
        Me.lblSITUACAO.Name = "lblSITUACAO"
        Me.lblSITUACAO.Size = New System.Drawing.Size(81, 13)
        Me.lblSITUACAO.TabIndex = 98
        Me.lblSITUACAO.Text = "Cadastrada"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 99
        Me.Label2.Text = "Nome"
        '
        'lnkCAPTURAR
        '
        Me.lnkCAPTURAR.AutoSize = True
        Me.lnkCAPTURAR.Location = New System.Drawing.Point(89, 99)
        Me.lnkCAPTURAR.Name = "lnkCAPTURAR"
        Me.lnkCAPTURAR.Size = New System.Drawing.Size(169, 13)
        Me.lnkCAPTURAR.TabIndex = 101
        Me.lnkCAPTURAR.TabStop = True
        Me.lnkCAPTURAR.Text = "Capturar nova com hamster"
        '
        'lnkEXCLUIR
        '
        Me.lnkEXCLUIR.AutoSize = True
        Me.lnkEXCLUIR.Location = New System.Drawing.Point(89, 149)
        Me.lnkEXCLUIR.Name = "lnkEXCLUIR"
        Me.lnkEXCLUIR.Size = New System.Drawing.Size(149, 13)
        Me.lnkEXCLUIR.TabIndex = 102
        Me.lnkEXCLUIR.TabStop = True
        Me.lnkEXCLUIR.Text = "Excluir digital do sistema"
        '
        'lnkENVIAR
        '
        Me.lnkENVIAR.AutoSize = True
        Me.lnkENVIAR.Location = New System.Drawing.Point(89, 124)
        Me.lnkENVIAR.Name = "lnkENVIAR"
        Me.lnkENVIAR.Size = New System.Drawing.Size(162, 13)
        Me.lnkENVIAR.TabIndex = 103
        Me.lnkENVIAR.TabStop = True
        Me.lnkENVIAR.Text = "Enviar para o equipamento"
        '
        'pnlPROCESSANDO
        '
        Me.pnlPROCESSANDO.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.pnlPROCESSANDO.Controls.Add(Me.lblCONTADOR)
        Me.pnlPROCESSANDO.Controls.Add(Me.btnCANCELAR)
        Me.pnlPROCESSANDO.Controls.Add(Me.prbPROC)
        Me.pnlPROCESSANDO.Controls.Add(Me.lblPROC_AVISO)
        Me.pnlPROCESSANDO.Location = New System.Drawing.Point(351, 55)
        Me.pnlPROCESSANDO.Name = "pnlPROCESSANDO"
        Me.pnlPROCESSANDO.Size = New System.Drawing.Size(305, 107)
        Me.pnlPROCESSANDO.TabIndex = 104
        Me.pnlPROCESSANDO.Visible = False
        '
        'lblCONTADOR
        '
        Me.lblCONTADOR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCONTADOR.Location = New System.Drawing.Point(3, 26)
        Me.lblCONTADOR.Name = "lblCONTADOR"
        Me.lblCONTADOR.Size = New System.Drawing.Size(299, 26)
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
        'frmFUNCIONARIO_DIGITAIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(373, 230)
        Me.Controls.Add(Me.pnlPROCESSANDO)
        Me.Controls.Add(Me.lnkENVIAR)
        Me.Controls.Add(Me.lnkEXCLUIR)
        Me.Controls.Add(Me.lnkCAPTURAR)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSITUACAO)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblNOME)
        Me.Controls.Add(Me.btnFECHAR)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFUNCIONARIO_DIGITAIS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Biometrias"
        Me.pnlPROCESSANDO.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNOME As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnFECHAR As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSITUACAO As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lnkCAPTURAR As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEXCLUIR As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkENVIAR As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlPROCESSANDO As Galnelia.ControlsNet.secPANEL
    Friend WithEvents lblCONTADOR As System.Windows.Forms.Label
    Friend WithEvents btnCANCELAR As Galnelia.ControlsNet.secBOTAO
    Friend WithEvents prbPROC As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPROC_AVISO As System.Windows.Forms.Label
End Class
