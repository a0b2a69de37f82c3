' Sends data to a device through clsIDDATA: a company record, the employee list and the date and
' time. Each link handler disables the links, shows the progress panel and starts a worker thread.
' It then sleeps 50 ms and calls DoEvents in a loop until the thread ends, and restores the form.
' During the employee send, the Progresso event writes total and passo, and the UI loop copies
' them to the progress bar. In service mode the Shown handler calls the send methods directly and
' closes the form.
Imports System.IO
Imports System.Windows.Forms.Application

Public Class frmENVIO

    Private dados_config As New clsIDDATA.DadosConfig
    ''' <summary>
    ''' Written by cIDREP_Progresso as events arrive and read by the polling loop in
    ''' lnkFUNCIONARIOS_Click, which is the only way progress reaches the bar.
    ''' </summary>
    Private passo As Integer

    Private total As Integer

    Dim WithEvents cIDREP As clsIDDATA

    ''' <summary>
    ''' Only the employee send stores its thread here, so the cancel handler can test it; the other
    ''' two handlers declare a local t that hides this field.
    ''' </summary>
    Dim t As Threading.Thread
    ''' <summary>
    ''' Carries the EnviaDataHora result back to the UI thread; EnviaEmpresa and EnviaFuncionarios
    ''' use local variables of the same name instead.
    ''' </summary>
    Dim str_resposta As String

    Dim salvarComo As New FolderBrowserDialog
    ''' <summary>
    ''' Folder picked in the dialog and passed to EnviaFuncionarios; service mode sets it to
    ''' CaminhoSistema.
    ''' </summary>
    Dim caminho As String
    Dim Arquivo As String


    Private Sub btnCANCELAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFECHAR.Click
        Me.Close()
    End Sub

    Private Sub lnkEMPRESA_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEMPRESA.LinkClicked

        Me.BloqueiaLinks(False)
        ' Cancel is hidden because this send runs on a local thread, not on the field t that the
        ' cancel handler checks.
        btnCANCEL.Visible = False
        ProgressBar1.Style = ProgressBarStyle.Marquee
        pnlPROGRESSO.Visible = True

        Dim t As New Threading.Thread(AddressOf Me.EnviaEmpresa)
        t.Start()

        ' The handler does not return until the worker ends, while DoEvents keeps the form
        ' repainting.
        While t.IsAlive
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
        End While

        btnCANCEL.Visible = True
        pnlPROGRESSO.Visible = False
        Me.BloqueiaLinks(True)

    End Sub

    Private Sub EnviaEmpresa()

        Dim str_resposta As String

        Try

            ' A new instance is created for each send, built for cod_equipamento.
            cIDREP = New clsIDDATA(cod_equipamento)
            AddHandler cIDREP.Progresso, AddressOf Me.cIDREP_Progresso
            str_resposta = cIDREP.EnviaEmpresas()

        Finally
            ' Finally disposes the instance even if the send throws; the exception still
            ' propagates afterwards.
            cIDREP.Dispose()
        End Try

        ' An empty reply means success; any other text is taken as the error message.
        If str_resposta <> "" Then
            Mensagem(str_resposta, MsgBoxStyle.Critical)
            Exit Sub
        Else
            Mensagem("Empresa enviada com êxito", MsgBoxStyle.Information)
        End If

    End Sub

    Private Sub lnkFUNCIONARIOS_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkFUNCIONARIOS.LinkClicked

        ' With saving enabled, the user must pick a folder, and cancelling the dialog stops before
        ' anything is sent. With saving disabled, caminho keeps its previous value.
        If Me.chkSALVAR.Checked = True Then
            Dim retorno As DialogResult

            retorno = salvarComo.ShowDialog

            If retorno = Windows.Forms.DialogResult.OK Then
                caminho = salvarComo.SelectedPath
            Else
                Exit Sub
            End If
        End If

        pnlPROGRESSO.Visible = True
        Me.BloqueiaLinks(False)
        ProgressBar1.Style = ProgressBarStyle.Blocks
        ProgressBar1.Value = 0
        passo = 0
        total = 0

        t = New Threading.Thread(AddressOf Me.EnviaFuncionarios)
        t.Start()

        While t.IsAlive

            ' Maximum is refreshed each cycle because total only arrives through events. The check
            ' keeps Value within the range: for example, total 120 and passo 30 show 30 of 120.
            ProgressBar1.Maximum = total
            If passo <= total Then
                ProgressBar1.Value = passo
            End If

            System.Threading.Thread.Sleep(50)

            Application.DoEvents()

        End While

        ' Back to marquee, the style the other sends expect.
        ProgressBar1.Style = ProgressBarStyle.Marquee
        pnlPROGRESSO.Visible = False
        Me.BloqueiaLinks(True)

    End Sub

    Private Sub EnviaFuncionarios()

        Dim str_resposta As String = ""

        Try

            cIDREP = New clsIDDATA(cod_equipamento)
            AddHandler cIDREP.Progresso, AddressOf Me.cIDREP_Progresso
            str_resposta = cIDREP.EnviaFuncionarios(Me.chkSALVAR.Checked, caminho)

        Finally
            cIDREP.Dispose()
        End Try

        If str_resposta = "" Then
            Mensagem("Funcionários enviados com êxito", MsgBoxStyle.Information)
        Else

            ' This exact text counts as a user cancel and gets a warning icon instead of an error
            ' icon.
            If str_resposta = "Operação Cancelada" Then
                Mensagem(str_resposta, MsgBoxStyle.Exclamation)
            Else
                Mensagem(str_resposta, MsgBoxStyle.Critical)
            End If

        End If

    End Sub

    Private Sub btnCANCELA_EXEC(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click

        ' The request is only forwarded while the employee thread is alive; the worker stops on
        ' its own after CancelaExecucao.
        If t.IsAlive = False Then
            Exit Sub
        End If

        If Not cIDREP Is Nothing Then
            cIDREP.CancelaExecucao()
        End If
    End Sub

    ''' <summary>
    ''' Only stores the values; the polling loop on the UI thread applies them.
    ''' </summary>
    Private Sub cIDREP_Progresso(ByVal Mensagem As String, ByVal xTotal As Integer, ByVal xPasso As Integer) Handles cIDREP.Progresso

        total = xTotal

        passo = xPasso

    End Sub

    Private Sub lnkDATAHORA_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDATAHORA.LinkClicked

        Me.BloqueiaLinks(False)
        ProgressBar1.Style = ProgressBarStyle.Marquee
        btnCANCEL.Visible = False
        pnlPROGRESSO.Visible = True
        ' Lets the panel paint before the worker starts.
        Application.DoEvents()

        Dim t As New Threading.Thread(AddressOf Me.EnviaDataHora)
        t.Start()

        While t.IsAlive
            Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While

        If str_resposta <> "" Then
            Mensagem(str_resposta, MsgBoxStyle.Critical)
        Else
            Mensagem("Data e Hora enviados com êxito", MsgBoxStyle.Information)
        End If

        Me.BloqueiaLinks(True)
        btnCANCEL.Visible = True
        pnlPROGRESSO.Visible = False

    End Sub

    Private Sub EnviaDataHora()

        ' Using disposes the instance on exit, including on exceptions; no progress handler is
        ' attached because this send shows a marquee.
        Using logica As New clsIDDATA(cod_equipamento)
            str_resposta = logica.EnviaDataHora()
        End Using

    End Sub

    Private Sub frmENVIO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CentralizaObjeto(pnlPROGRESSO, Me)

        ' The name pads the equipment code to three digits, so code 7 gives config_arquivo007.ini.
        ' Only the first line counts: "0" turns saving off and anything else turns it on. If the
        ' file is absent, the checkbox keeps its designer value.
        If System.IO.File.Exists(modPRINCIPAL.CaminhoSistema & "config_arquivo" & cod_equipamento.ToString("000") & ".ini") Then
            Dim oLeitor As System.IO.StreamReader = New System.IO.StreamReader(modPRINCIPAL.CaminhoSistema & "config_arquivo" & cod_equipamento.ToString("000") & ".ini", True)

            Dim linha As String

            linha = oLeitor.ReadLine()

            If linha = "0" Then
                chkSALVAR.Checked = False
            Else
                chkSALVAR.Checked = True
            End If

            oLeitor.Close()
        End If

    End Sub

    Private Sub BloqueiaLinks(ByVal V As Boolean)
        Me.lnkDATAHORA.Enabled = V
        Me.lnkEMPRESA.Enabled = V
        Me.lnkFUNCIONARIOS.Enabled = V
    End Sub

    Private Sub frmENVIO_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'Rodando como serviço
        If modPRINCIPAL.RodandoServico = True Then

            ' Runs the sends directly on the UI thread, one after another, then closes the form
            ' without waiting for the user. Nobody chooses a folder here, so a save to file writes
            ' USERS.ubs in the exchange folder.
            If modPRINCIPAL.AgendDataHora Then
                EnviaDataHora()
            End If

            If modPRINCIPAL.AgendLista Then
                caminho = modPRINCIPAL.CaminhoSistema
                EnviaFuncionarios()
            End If

            ' The form closes whatever the send results were.
            Me.Close()

        End If

    End Sub

End Class
