' Shows one employee's stored fingerprint record and lets the user capture, send or delete it. On
' load the record is read into a shared table, whose first row the send and delete handlers later
' use. Only after that load is the clsIDDATA object created. Sending runs that object on a worker
' thread while the UI thread pumps messages; the worker leaves its result in a shared flag.
' Progress events are marshalled back onto the form's thread.
Imports System.Threading

Public Class frmFUNCIONARIO_DIGITAIS

    Private WithEvents objREP As clsIDDATA

    Private dtDIGITAL As DataTable
    Private retorno As Boolean

    ''' <summary>
    ''' Fills dtDIGITAL, which lnkENVIAR and lnkEXCLUIR read as Rows(0). The links are re-enabled
    ''' first so that a reload after a delete starts from a clean state.
    ''' </summary>
    Private Sub CarregaFuncionario()

        lblNOME.Text = ""
        lblSITUACAO.Text = ""

        lnkCAPTURAR.Enabled = True
        lnkENVIAR.Enabled = True
        lnkEXCLUIR.Enabled = True

        Dim BD As New BancoDeDados
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("select f.nome, f.n_identificador, f.n_pis, d.* ")
        SQL.Append("from funcionarios f ")
        ' The left join still yields the employee row when no fingerprint row exists; the d
        ' columns then come back as DBNull.
        SQL.Append("left join funcionarios_digitais d on (f.id = d.funcionario_id) where (f.id = ")
        SQL.Append(IDREP.modPRINCIPAL.FuncionarioIDBio)
        SQL.Append(")")

        dtDIGITAL = BD.RetornaTabela(SQL.ToString)

        ' With no row for the id, all three links are disabled, so no handler can index Rows(0) of
        ' an empty table.
        If dtDIGITAL.Rows.Count <> 0 Then

            lblNOME.Text = CStr(dtDIGITAL.Rows(0)("nome"))

            ' A null template_codigo is read as "no fingerprint", and delete is turned off because
            ' there is no row id to remove.
            If IsDBNull(dtDIGITAL.Rows(0)("template_codigo")) Then

                lblSITUACAO.Text = "Sem biometria"
                lblSITUACAO.ForeColor = Color.DarkRed
                lnkEXCLUIR.Enabled = False

            Else

                lblSITUACAO.Text = "Cadastrada"
                lblSITUACAO.ForeColor = Color.DarkGreen

            End If

        Else

            lnkCAPTURAR.Enabled = False
            lnkEXCLUIR.Enabled = False
            lnkENVIAR.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' objREP is created after the table is loaded, and capture and send depend on both.
    ''' </summary>
    Private Sub frmPESSOA_DIGITAIS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CarregaFuncionario()
        objREP = New clsIDDATA(IDREP.modPRINCIPAL.cod_equipamento)

    End Sub

    Private Sub frmFUNCIONARIO_DIGITAIS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The send's thread reports to this form, so it stays open while the send runs.
        If pnlPROCESSANDO.Visible Then e.Cancel = True

    End Sub

    Private Sub btnFECHAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFECHAR.Click

        Me.Close()

    End Sub

    Private Sub lnkEXCLUIR_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEXCLUIR.LinkClicked

        Dim msg As MsgBoxResult = MsgBox("Tem certeza que deseja apagar a biometria?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)

        If msg = MsgBoxResult.Yes Then

            Dim BD As New BancoDeDados
            Dim Tabela As Galnelia.DBA.IDBConnection = BD.RetornaConexao

            Tabela.Inicia_Delete("funcionarios_digitais")
            ' "id" here comes from d.*, the fingerprint row, because the query selects no employee
            ' id.
            Tabela.Insere_Where("id", dtDIGITAL.Rows(0)("id").ToString, Galnelia.DBA.TiposCampos.Numerico, "=")
            Tabela.Atualiza()

            ' The reload refreshes the status label and disables delete again once the row is
            ' gone.
            Call CarregaFuncionario()

        End If

    End Sub

    Private Sub PreparaProcessar(ByVal Mensagem As String, ByVal ativar As Boolean)

        lblCONTADOR.Text = String.Empty
        lblPROC_AVISO.Text = Mensagem

        ' The panel is centred before it is shown, and its progress bar is reset so a new send
        ' starts at zero.
        IDREP.modPRINCIPAL.CentralizaObjeto(Me.pnlPROCESSANDO, Me)
        prbPROC.Value = 0
        Me.pnlPROCESSANDO.Visible = ativar
        btnCANCELAR.Enabled = True
        ' One send at a time: the link comes back when the panel is hidden.
        lnkENVIAR.Enabled = Not ativar

    End Sub

    Private Sub lnkENVIAR_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkENVIAR.LinkClicked

        PreparaProcessar("Enviando biometria", True)

        Dim lista As New List(Of clsIDDATA.IDDataFuncionario)

        Dim funcionario As New clsIDDATA.IDDataFuncionario
        funcionario.Nome = CStr(dtDIGITAL.Rows(0)("nome"))
        funcionario.CodBarras = CStr(dtDIGITAL.Rows(0)("n_identificador"))
        funcionario.Pis = CStr(dtDIGITAL.Rows(0)("n_pis"))

        If IsDBNull(dtDIGITAL.Rows(0)("template")) Then
            ' A missing template is sent as a zeroed 808-byte array rather than as Nothing.
            funcionario.BiometriaConcatenada = New Byte(807) {}
        Else
            funcionario.BiometriaConcatenada = CType(dtDIGITAL.Rows(0)("template"), Byte())
        End If

        If Not IsDBNull(dtDIGITAL.Rows(0)("template_codigo")) Then

            Dim template As String = dtDIGITAL.Rows(0)("template_codigo").ToString
            ' The third dash-separated field is the count and the fourth the size, so "a-b-2-404"
            ' gives 2 and 404. With fewer than four fields both stay zero; a count above 255
            ' throws.
            Dim q_separados() As String = template.Split("-"c)

            If q_separados.Length > 3 Then
                funcionario.BiometriaQuantidade = CByte(q_separados(2))
                funcionario.BiometriaTamanho = CInt(q_separados(3))
            End If

        End If

        lista.Add(funcionario)

        Dim p1 As New Thread(Sub()
                                 Call EnviarBiometrias(lista)
                             End Sub)
        p1.Start()

        ' The UI thread keeps pumping messages so the panel repaints and objREP_Progresso's Invoke
        ' calls can run. A blocking wait here would stall the worker inside Invoke.
        Do While p1.IsAlive

            Application.DoEvents()
            Thread.Sleep(100)

        Loop

        ' retorno is read only after the worker has finished, so it holds that send's result.
        If retorno Then
            IDREP.modPRINCIPAL.Mensagem("Biomeria enviada com êxito", MsgBoxStyle.Information)
        Else
            IDREP.modPRINCIPAL.Mensagem("Houve um erro ao enviar biometria", MsgBoxStyle.Exclamation)
        End If

        ' Hiding the panel re-enables sending and lets the form close again.
        PreparaProcessar("", False)

    End Sub

    Private Sub EnviarBiometrias(ByVal bios As List(Of clsIDDATA.IDDataFuncionario))

        ' Runs on the worker thread; the result is handed back through the retorno field.
        retorno = objREP.EnviarBiometrias(bios.ToArray)

    End Sub

    Private Sub objREP_Progresso(ByVal Mensagem As String, ByVal Total As Integer, ByVal Passo As Integer) Handles objREP.Progresso

        ' During a send this event arrives on the worker thread, so the controls are updated
        ' through Invoke. Mensagem is a format string with {0} as Passo and {1} as Total.
        Me.Invoke(New MethodInvoker(Sub()

                                        lblCONTADOR.Text = String.Format(Mensagem, Passo, Total)
                                        ' Maximum is set before Value because a Value above the
                                        ' current Maximum would throw.
                                        prbPROC.Maximum = Total
                                        prbPROC.Value = Passo

                                    End Sub))

    End Sub

    Private Sub lnkCAPTURAR_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCAPTURAR.LinkClicked

        ' Capture runs on the UI thread and does not reload the status labels afterwards.
        If Not objREP.CapturaDigital Then
            IDREP.modPRINCIPAL.Mensagem("Houve um erro ao capturar biometria", MsgBoxStyle.Exclamation)
        End If


    End Sub


End Class
