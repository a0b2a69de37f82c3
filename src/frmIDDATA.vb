''' <summary>
''' A Windows Forms screen that edits one device's stored settings (IP, port, NSR, validation mode,
''' biometric security level, ICMP option) and runs device queries through clsIDDATA for
''' cod_equipamento. On load it fills the validation combo, loads the saved values and then clears
''' the change flag. Concluir, the status query, sending the security level and the alarm check each
''' call SalvaConfiguracoes first, so device calls use the values on screen. Changing the validation
''' combo sets alterou_tela, which makes closing ask whether to save.
''' </summary>
Public Class frmIDDATA

    ''' <summary>
    ''' Set only by the validation combo's SelectedIndexChanged handler; AjustaTela clears it after
    ''' loading so filling the form does not count as a change.
    ''' </summary>
    Private alterou_tela As Boolean = False

    Private Sub frmIDREP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If alterou_tela Then
            ' Answering Yes keeps the form open when the data is refused or not saved.
            If MessageBox.Show("As configurações do equipamento foram alteradas. Deseja salvar?", "Aviso", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes AndAlso Not SalvaConfiguracoes() Then e.Cancel = True
        End If

    End Sub

    Private Sub frmIDREP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AjustaTela()
    End Sub

    Private Sub AjustaTela()
        ' The label's designer text is the format template; Major, Minor and Build fill its first
        ' three placeholders.
        lblVERSAO.Text = String.Format(lblVERSAO.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

        ' Must run before CarregaConfigs, which assigns cboVALIDACAO.SelectedIndex and needs the
        ' items to exist.
        EncheCombos()

        CarregaConfigs()

        ' Setting SelectedIndex while loading fires both SelectedIndexChanged handlers, so the
        ' flag and the warning label are reset afterwards.
        alterou_tela = False
        lblAVISO.Visible = False
        cboTIPOCOM.SelectedIndex = 0
        CentralizaObjeto(pnlPROGRESSO, Me)
    End Sub

    Private Sub CarregaConfigs()
        Dim rep As New clsIDDATA(cod_equipamento)

        Dim dadosConfig As clsIDDATA.DadosConfig = rep.CarregaConfigs(cod_equipamento)
        ' The object is only needed to read the settings, so it is disposed before the controls
        ' are filled.
        rep.Dispose()

        ' A Nothing IP means nothing was stored, and the controls keep their defaults.
        If dadosConfig.IP Is Nothing Then Exit Sub

        txtIP.Text = dadosConfig.IP
        ' Validacao is the index into the items added by EncheCombos: 0 Somente Teclado, 1 Teclado
        ' ou Barras, 2 Somente Barras.
        cboVALIDACAO.SelectedIndex = dadosConfig.Validacao
        txtPorta.Text = dadosConfig.Porta.ToString()
        txtNSR.Text = dadosConfig.NSR
        cboVALIDACAO.SelectedIndex = dadosConfig.Validacao
        numSEGURANCA.Value = dadosConfig.SegBio
        chkDESATIVAR_ICMP.Checked = dadosConfig.DesativarICMP
    End Sub

    Private Sub EncheCombos()
        cboVALIDACAO.Items.Clear()
        cboVALIDACAO.Items.Add("Somente Teclado")
        cboVALIDACAO.Items.Add("Teclado ou Barras")
        cboVALIDACAO.Items.Add("Somente Barras")
        cboVALIDACAO.SelectedIndex = 0
    End Sub

    Private Function ConsisteDados() As Boolean

        ' The IP is required only while its box is visible, and only emptiness is checked, not the
        ' address format.
        If txtIP.Visible AndAlso txtIP.Text.Trim = "" Then
            Mensagem("Preencha o IP corretamente", MsgBoxStyle.Exclamation)
            txtIP.Focus()
            Return False
        End If


        ' IsNumeric alone accepts "1e3"; UShort.TryParse also requires a whole port from 0 to 65535.
        If Not IsNumeric(txtPorta.Text) OrElse Not UShort.TryParse(txtPorta.Text, 0) Then
            Mensagem("Preencha a porta corretamente", MsgBoxStyle.Exclamation)
            txtPorta.Focus()
            Return False
        End If

        Dim nsr As String = txtNSR.Text
        Dim nsrUInt As UInt32 = 0

        ' NSR must be a whole number from 0 to 4294967295; "" or "-1" fails.
        If Not UInt32.TryParse(nsr, nsrUInt) Then
            Mensagem("Preencha o NSR corretamente", MsgBoxStyle.Exclamation)
            txtNSR.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub btnCONCLUIR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCONCLUIR.Click
        If Not SalvaConfiguracoes() Then Exit Sub
        ' Clearing the flag before Close keeps FormClosing from asking to save again.
        alterou_tela = False
        Me.Close()
    End Sub

    Private Function SalvaConfiguracoes() As Boolean

        If Not ConsisteDados() Then Return False

        ' A True from SalvaConfig returns at once without a message.
        If clsIDDATA.SalvaConfig(cod_equipamento, txtNSR.Text, txtIP.Text, txtPorta.Text, cboVALIDACAO.SelectedIndex, Convert.ToByte(numSEGURANCA.Value), chkDESATIVAR_ICMP.Checked.ToString) Then
            Return True
        End If

        ' When SalvaConfig returns False, the outcome depends on the ini file: for device 7 the
        ' path ends in "iddata_config007.ini". If the file is missing, False is returned;
        ' otherwise a message points to Enviar e Receber and True is returned.
        If Not System.IO.File.Exists(CaminhoSistema & "iddata_config" & cod_equipamento.ToString("000") & ".ini") Then
            Mensagem("Arquivo de configurações não encontrado", MsgBoxStyle.Critical)
            Return False
        End If

        Mensagem("Configurações salvas com êxito. Utilize o Enviar e Receber para atualizar o equipamento", MsgBoxStyle.Information)
        Return True

    End Function

    Private Sub btnCANCELAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCELAR.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Two handlers share this event: this one sets the change flag, and the overload below shows
    ''' lblAVISO.
    ''' </summary>
    Private Sub mudoucampos() Handles cboVALIDACAO.SelectedIndexChanged
        alterou_tela = True
    End Sub

    Private Sub lnkEnviarOpcoes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    End Sub

    Private Sub frmIDDATA_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        tabPanel.Focus()
    End Sub

    Private Sub mudoucampos(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVALIDACAO.SelectedIndexChanged
        lblAVISO.Visible = True
    End Sub

    Private Sub lnkREC_STATUS_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkREC_STATUS.LinkClicked
        ' The link stays disabled and the progress panel visible until the query ends, and both
        ' are restored on every exit path.
        lnkREC_STATUS.Enabled = False
        pnlPROGRESSO.Visible = True

        If Not SalvaConfiguracoes() Then
            pnlPROGRESSO.Visible = False
            lnkREC_STATUS.Enabled = True
            Exit Sub
        End If

        Dim dtSTATUS As DataTable = Nothing
        ' Clearing the grid first leaves it empty when the query fails.
        dgvGRADE.DataSource = Nothing

        Using rep As New clsIDDATA(cod_equipamento)

            ' ListaStatusREP fills dtSTATUS by reference, and the grid formatting expects at least
            ' two columns.
            If rep.ListaStatusREP(dtSTATUS) Then
                With dgvGRADE
                    .DataSource = dtSTATUS

                    .Columns(0).HeaderText = "Informação"
                    .Columns(0).Width = 270

                    .Columns(1).HeaderText = "Status"
                    .Columns(1).Width = 130

                End With
            Else
                Mensagem("Falha ao verificar status do equipamento", MsgBoxStyle.Critical)
            End If
        End Using

        pnlPROGRESSO.Visible = False

        lnkREC_STATUS.Enabled = True
    End Sub


    Private Sub cmdENVIAR_BIOMETRIA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdENVIAR_BIOMETRIA.Click
        cmdENVIAR_BIOMETRIA.Enabled = False

        If Not SalvaConfiguracoes() Then
            cmdENVIAR_BIOMETRIA.Enabled = True
            Exit Sub
        End If

        Using rep As New clsIDDATA(cod_equipamento)

            ' Convert.ToByte rounds the control's Decimal value, and the value must fit in 0 to
            ' 255.
            If rep.EnviaNivelSeguranca(Convert.ToByte(numSEGURANCA.Value)) Then
                Mensagem("Nível de segurança enviado com êxito", MsgBoxStyle.Information)
            Else
                Mensagem("Falha ao enviar o nível de segurança", MsgBoxStyle.Critical)
            End If

        End Using

        cmdENVIAR_BIOMETRIA.Enabled = True
    End Sub

    Private Sub lnkVerificarAlarmes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkVerificarAlarmes.LinkClicked
        lnkVerificarAlarmes.Enabled = False
        pnlPROGRESSO.Visible = True

        If Not SalvaConfiguracoes() Then
            pnlPROGRESSO.Visible = False
            lnkVerificarAlarmes.Enabled = True
            Exit Sub
        End If

        Dim ocorrencias As DataTable = Nothing

        Dim res As Boolean
        Using REP1 As New clsIDDATA(cod_equipamento)
            ' ocorrencias can come back filled even when res is False, so the rows are shown
            ' whenever there are any.
            res = REP1.RecebeAlarme(ocorrencias)

            If Not res Then Mensagem("Falha ao verificar status do equipamento", MsgBoxStyle.Critical)
            If ocorrencias IsNot Nothing Then
                If ocorrencias.Rows.Count = 0 Then
                    ' The "no occurrences" message appears only for a successful call with an
                    ' empty table.
                    If res Then Mensagem("Não houveram ocorrências desde a última verificação", MsgBoxStyle.Information)
                Else
                    ' The alarm list is shown modally and disposed after the user closes it.
                    Dim frmMostra As New frmALARMES
                    frmMostra.RecebeDados(ocorrencias)
                    frmMostra.ShowDialog()
                    frmMostra.Dispose()
                End If
            End If
        End Using

        pnlPROGRESSO.Visible = False

        lnkVerificarAlarmes.Enabled = True
    End Sub
End Class
