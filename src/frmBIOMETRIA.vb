' Keeps fingerprint templates in step between the funcionarios_digitais table and a device reached
' through objREP, showing each side in its own grid. On load it first links digitais rows that
' have no employee and then lists the database side; the buttons list, receive, send and delete,
' with device calls run on a worker thread. While that thread runs, the UI thread waits in a
' DoEvents loop so Cancel stays clickable. The worker leaves its outcome in _retorno, Cancel sets
' _cancelado, and the UI reads both once the thread ends. MensagemProcesso shows the processing
' panel and disables the other controls, and must be called again with False to restore them.
Imports System.Threading
Imports System.Text
Imports Galnelia.DBA.ComandosBD
Imports Galnelia.DBA
Public Class frmBIOMETRIA

    ''' <summary>
    ''' WithEvents lets the device object's Progresso event reach objREP_Progresso; it is created in
    ''' Load, so every handler that uses it assumes Load has run.
    ''' </summary>
    Dim WithEvents objREP As clsIDDATA

    Private _recebendo As Boolean 'flag que permite que o download possa ser cancelado, só usa nele
    ''' <summary>
    ''' Written by a worker thread and read by the UI thread only after that thread's IsAlive turns
    ''' False, so the value read is the finished one.
    ''' </summary>
    Private _retorno As Boolean 'pega o resultado do metodos nas threading
    Private _cancelado As Boolean = False 'nos chamamentos dos processos, deixa info se o usuario clickou no cancelar

    ''' <summary>
    ''' Lets MensagemProcesso run pnlPROCESSANDO_Ativar on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub dlgPROCESSANDO_Ativar(ByVal visivel As Boolean, ByVal mensagem As String)

    ''' <summary>
    ''' SincronizarBanco must run before the listing: the list query keeps only digitais rows joined
    ''' to a visible employee, so rows linked by the sync show up in the same load.
    ''' </summary>
    Private Sub frmBIOMETRIA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        objREP = New clsIDDATA(cod_equipamento)
        ' Starts at the minimum size; the Resize handler recentres the processing panel whenever
        ' the size changes.
        Me.Size = Me.MinimumSize
        SincronizarBanco()
        ListaBiometriasSistema()

    End Sub

    ''' <summary>
    ''' Finds digitais rows with no employee, derives an identifier from the text after the first
    ''' three characters of template_codigo, and links the row to the employee with that
    ''' n_identificador. For example, a code of "id-00123" is matched as '00123'. A code shorter
    ''' than three characters, a NULL code included, makes Substring throw, and the Catch then ends
    ''' the whole pass.
    ''' </summary>
    Private Sub SincronizarBanco()

        Try
            Dim BD As New BancoDeDados
            Dim objCon As IDBConnection = BD.RetornaConexao()

            Dim sql As New StringBuilder
            sql.Append("SELECT fd.funcionario_id, fd.template_codigo")
            sql.Append(" FROM funcionarios_digitais fd")
            sql.Append(" WHERE fd.funcionario_id IS NULL")
            Dim DT_funcionarios_sem_funcionario_id As New DataTable

            objCon.PreparaSelectComando(sql.ToString, 0)
            DT_funcionarios_sem_funcionario_id = objCon.RetornaSelectComando

            Dim DT_funcionarios As New DataTable
            For i As Integer = 0 To DT_funcionarios_sem_funcionario_id.Rows.Count - 1
                sql.Length = 0
                sql.Append("SELECT f.id")
                sql.Append(" FROM funcionarios f")
                sql.Append(" WHERE f.n_identificador = '")
                ' Doubling single quotes keeps the value inside the SQL string literal.
                sql.Append(DT_funcionarios_sem_funcionario_id.Rows(i)("template_codigo").ToString.Substring(3).Replace("'", "''"))
                sql.Append("'")
                objCon.PreparaSelectComando(sql.ToString, 0)
                DT_funcionarios = objCon.RetornaSelectComando

                ' Only the first matching employee is used; with no match the row stays unlinked
                ' and will be tried again on the next load.
                If DT_funcionarios.Rows.Count > 0 Then
                    objCon.Inicia_Update("funcionarios_digitais")
                    objCon.Insere_Campo("funcionario_id", DT_funcionarios.Rows(0)("id"), TiposCampos.Int)
                    ' The update is keyed on template_codigo, so every unlinked row sharing that
                    ' code receives the same employee id.
                    objCon.Insere_Where("template_codigo", DT_funcionarios_sem_funcionario_id.Rows(i)("template_codigo").ToString, TiposCampos.VarChar, "=")
                    objCon.Atualiza()
                End If

            Next

        Catch ex As Exception
            MsgBox("Houve um erro ao abrir digitais do sistema" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            GravaErro(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the database side into dgvBIO_SISTEMA. It keeps one row per identifier among rows
    ''' whose code starts with "id".
    ''' </summary>
    Private Sub ListaBiometriasSistema()

        MensagemProcesso(True, String.Format("Listando biometrias"))

        Try
            Dim BD As New BancoDeDados
            Dim objCon As IDBConnection = BD.RetornaConexao()

            Dim sql As New StringBuilder
            sql.Append("SELECT f.id, f.n_identificador, fd.template_codigo, f.nome, fd.id as bio_id")
            sql.Append(" FROM funcionarios_digitais fd")
            sql.Append(" LEFT JOIN funcionarios f on f.id = fd.funcionario_id")
            ' Because the invisivel test is in the WHERE clause, rows whose LEFT JOIN found no
            ' employee are dropped too, since invisivel is NULL for them.
            sql.Append(" WHERE fd.template_codigo IS NOT NULL and f.invisivel = 0")
            ' Sorting by identifier puts equal identifiers next to each other, which the duplicate
            ' pass below relies on when it compares only against the last imported row.
            sql.Append(" ORDER BY n_identificador, dedo ASC")

            Dim dt As New DataTable
            objCon.PreparaSelectComando(sql.ToString, 0)
            dt = objCon.RetornaSelectComando

            ' criar uma tabela para armazenar somente as digitais com o n_identificador válido, ou seja começando com "id"
            dt.Columns("template_codigo").ReadOnly = False
            ' Clone copies the schema but no rows, so dto starts empty and receives only the rows
            ' imported below.
            Dim dto As DataTable = dt.Clone 'armazena somente os itens comaçando com 'id'
            For i As Integer = 0 To dt.Rows.Count - 1
                ' Rows whose code does not start with "id" are skipped. A NULL identifier becomes
                ' an empty string; otherwise the hidden template_codigo column is overwritten with
                ' the identifier.
                If dt.Rows(i)("template_codigo").ToString.StartsWith("id") Then
                    If IsDBNull(dt.Rows(i)("n_identificador")) Then
                        dt.Rows(i)("n_identificador") = ""
                    Else
                        dt.Rows(i)("template_codigo") = dt.Rows(i)("n_identificador").ToString
                    End If
                    dto.ImportRow(dt.Rows(i))
                End If

                ' After each import, any earlier row with the same identifier as the last row is
                ' removed, so the last row for an identifier survives. For example, importing
                ' A(123) and then B(123) leaves only B. Rows with an empty identifier are never
                ' removed.
                If dto.Rows.Count > 1 Then
                    For x As Integer = 0 To dto.Rows.Count - 2
                        If dto.Rows(x)("n_identificador") = "" Then Continue For
                        If dto.Rows(x)("n_identificador") = dto.Rows(dto.Rows.Count - 1)("n_identificador") Then
                            dto.Rows.RemoveAt(x)
                        End If
                    Next
                End If

            Next

            ' Columns are cleared before rebinding so they are regenerated from dto's schema; id,
            ' bio_id and template_codigo stay in the row for the send and delete handlers.
            With dgvBIO_SISTEMA
                .Columns.Clear()
                .DataSource = dto.DefaultView
                .Columns("id").Visible = False
                .Columns("bio_id").Visible = False
                .Columns("template_codigo").Visible = False
                .Columns("nome").HeaderText = "Nome"
                .Columns("nome").Width = 210
                .Columns("n_identificador").HeaderText = "Nº Identificador"
                .Columns("n_identificador").Width = 120
            End With

        Catch ex As Exception
            MsgBox("Houve um erro ao listar digitais do sistema" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            GravaErro(ex)
        End Try

        ' Runs whether or not the query failed, so the grid never starts with a row selected and
        ' the panel is always hidden again.
        dgvBIO_SISTEMA.ClearSelection()
        MensagemProcesso(False)

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The lambda passes its captured dt ByRef, so a table assigned to
    ''' dtDIGITAIS here is the one btnLISTAR binds after the thread ends.
    ''' </summary>
    Private Sub ListarBiometrias(ByRef dtDIGITAIS As DataTable)

        _retorno = objREP.ReceberBiometrias(dtDIGITAIS)

    End Sub

    ''' <summary>
    ''' The outcome is chosen in this order: on failure, cancellation is reported first, then a lost
    ''' connection, then a generic error; on success the device table is bound.
    ''' </summary>
    Private Sub btnLISTAR_BIO_EQUIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLISTAR.Click

        MensagemProcesso(True, String.Format("Listando biometrias"))

        Dim dt As DataTable = Nothing
        Dim TH As New Thread(Sub() ListarBiometrias(dt))

        TH.Start()

        'Aguardamos o fim do processo.
        While TH.IsAlive
            ' DoEvents keeps the form responsive so btnCANCELAR_Click can run during the wait; the
            ' 100 ms sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While

        'verificamos se retornou sem problemas

        If Not _retorno Then

            If _cancelado Then

                Mensagem("Processo Cancelado", MsgBoxStyle.Exclamation)
                MensagemProcesso(False)
                _cancelado = False

            Else

                ' Conectado separates a failed connection from any other failure of the device
                ' call.
                If Not objREP.Conectado Then
                    Mensagem("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
                Else
                    Mensagem("Houve um erro ao listar digitais do equipamento", MsgBoxStyle.Exclamation)
                End If
                MensagemProcesso(False)
            End If

        Else

            With dgvBIO_EQUIP
                .Columns.Clear()
                .DataSource = dt
                ' Mono's grid makes no column for a Byte() field, and btnRECEBER reads Biometria.
                If .Columns("Biometria") Is Nothing Then .Columns.Add(New DataGridViewImageColumn With {.Name = "Biometria", .DataPropertyName = "Biometria"})
                ' These columns are hidden but must exist: the delete handler reads PIS, and the
                ' receive handler reads Biometria, BioQuantidade and BioTamanho from the selected
                ' rows.
                .Columns("PIS").Visible = False
                .Columns("Biometria").Visible = False
                .Columns("BioQuantidade").Visible = False
                .Columns("BioTamanho").Visible = False
                .Columns("Nome").Width = 210
                .Columns("n_identificador").Width = 120
                .Columns("n_identificador").HeaderText = "Nº Identificador"

            End With
            dgvBIO_EQUIP.ClearSelection()

            MensagemProcesso(False)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected rows from the device by PIS. On success it removes the same rows from
    ''' the bound table, so the grid matches without listing again.
    ''' </summary>
    Private Sub btnAPAGAR_BIO_EQUIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAPAGAR_EQUIP.Click

        If dgvBIO_EQUIP.SelectedRows.Count = 0 Then Exit Sub

        If MsgBox("Tem certeza que deseja apagar as biometrias selecionadas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            MensagemProcesso(True, String.Format("Apagando biometrias"))

            Dim pis As New List(Of String)

            For i As Integer = 0 To dgvBIO_EQUIP.SelectedRows.Count - 1
                ' One PIS per selected row; the list is handed whole to the device call.
                pis.Add(dgvBIO_EQUIP.SelectedRows(i).Cells("PIS").Value.ToString)
            Next

            If pis.Count > 0 Then
                Dim TH As New Thread(Sub() ApagarBiometrias(pis))
                TH.Start()

                'Aguardamos o fim do processo.
                While TH.IsAlive

                    Application.DoEvents()
                    Threading.Thread.Sleep(100)

                End While

                'verificamos se retornou sem problemas
                If _retorno Then
                    ' The grid's source is the DataTable bound by btnLISTAR, so its rows can be
                    ' removed directly.
                    Dim dt As DataTable = CType(dgvBIO_EQUIP.DataSource, DataTable)

                    For i As Integer = 0 To pis.Count - 1
                        For x As Integer = 0 To dt.Rows.Count - 1
                            ' DataTable column lookup ignores case when there is no exact match,
                            ' so "pis" finds the PIS column. Exit For is needed because RemoveAt
                            ' shifts later rows while the loop bound stays fixed, and it removes
                            ' one row per PIS entry.
                            If dt.Rows(x)("pis").ToString.Equals(pis(i)) Then
                                dt.Rows.RemoveAt(x)
                                Exit For
                            End If
                        Next
                    Next

                ElseIf _cancelado Then
                    Mensagem("Processo Cancelado", MsgBoxStyle.Exclamation)
                    _cancelado = False
                Else
                    If Not objREP.Conectado Then
                        Mensagem("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
                    Else
                        Mensagem("Houve um erro ao apagar as digitais do equipamento", MsgBoxStyle.Exclamation)
                    End If
                End If

            End If
            ' Hides the panel on every outcome after a confirmed delete, including when cancelled
            ' or failed.
            MensagemProcesso(False)
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread; the device result is left in _retorno for the click handler.
    ''' </summary>
    Private Sub ApagarBiometrias(lista As List(Of String))

        _retorno = objREP.ApagarBiometrias(lista.ToArray)

    End Sub

    ''' <summary>
    ''' Selects every row sharing the clicked row's identifier and deselects the rest. A header
    ''' click gives RowIndex -1, which the range check turns away. A blank identifier leaves the
    ''' selection as the click made it.
    ''' </summary>
    Private Sub AgruparLista(ByRef Grade As DataGridView, ByVal Linha As Integer)

        If Not ((Linha >= 0) And (Linha < Grade.Rows.Count)) Then Exit Sub

        Dim i As Integer
        Dim n_identificador As Object


        With Grade

            'Tem dados?
            If (.Rows.Count = 0) Then
                Exit Sub
            End If

            'Busca o n_identificador
            n_identificador = .Rows(Linha).Cells("n_identificador").Value

            'Verifica se o valor está em branco
            If n_identificador.ToString.Length = 0 Then
                Exit Sub
            End If

            'Verifica se deve selecionar ou desselecionar
            For i = 0 To .Rows.Count - 1
                ' Equals compares the cell values as objects, so only values of the same type and
                ' value count as a match.
                If (.Rows(i).Cells("n_identificador").Value.Equals(n_identificador)) Then
                    .Rows(i).Selected = True
                Else
                    .Rows(i).Selected = False
                End If
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Writes the selected device templates into the database on the UI thread, without a worker.
    ''' Each row is matched to an employee, and that employee's digitais row is updated or inserted.
    ''' Calling DoEvents once per row lets a Cancel click clear _recebendo, which is checked before
    ''' the next row; rows already written stay written. At the end the database list is reloaded.
    ''' </summary>
    Private Sub btnRECEBER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRECEBER.Click

        If dgvBIO_EQUIP.SelectedRows.Count = 0 Then Exit Sub
        lblCONTADOR.Visible = True
        lblCONTADOR.Text = String.Empty

        _recebendo = True 'vamos inserindo dados no banco
        MensagemProcesso(True, String.Format("Recebendo biometrias"))

        Dim BD As New BancoDeDados
        ' One connection serves the whole loop; each row starts its own update or insert before
        ' setting fields.
        Dim objCon As IDBConnection = BD.RetornaConexao

        Dim i As Integer = 0
        For y As Integer = 0 To dgvBIO_EQUIP.SelectedRows.Count - 1

            ' When cancelled, the handler returns before the list is reloaded, so rows written so
            ' far show only after the next listing.
            If Not _recebendo Then 'verificamos se o click acontecei
                If _cancelado Then
                    Mensagem("Processo Cancelado", MsgBoxStyle.Exclamation)
                    MensagemProcesso(False)
                    Exit Sub
                Else
                    Exit Sub
                End If

            End If

            i += 1
            ' The progress handler is called directly here. With Passo as {0} and Total as {1},
            ' the third of five rows shows "Recebendo 3 de 5".
            objREP_Progresso("Recebendo {0} de {1}", dgvBIO_EQUIP.SelectedRows.Count, i)
            Application.DoEvents()

            Dim n_identificador As String = dgvBIO_EQUIP.SelectedRows(y).Cells("n_identificador").Value.ToString
            Dim funcionario_id As Integer = BuscaFuncionarioID(n_identificador)
            Dim template As Byte() = CType(dgvBIO_EQUIP.SelectedRows(y).Cells("Biometria").Value, Byte())
            Dim bioQuantidade As Byte = dgvBIO_EQUIP.SelectedRows(y).Cells("BioQuantidade").Value
            Dim bioTamanho As Integer = dgvBIO_EQUIP.SelectedRows(y).Cells("BioTamanho").Value

            ' A zero id means BuscaFuncionarioID found no employee; the row is reported and
            ' skipped, and the loop goes on.
            If funcionario_id = 0 Then
                Mensagem("Funcionário '" & TiraZerosEsquerda(n_identificador) & "' não encontrado no banco de dados", MsgBoxStyle.Critical)
            Else
                ' An update overwrites every existing digitais row of that employee, so if several
                ' selected rows share an identifier, the last one processed is what remains.
                If ExisteFuncionarioIDBiometrias(funcionario_id) Then
                    objCon.Inicia_Update("funcionarios_digitais")
                    objCon.Insere_Where("funcionario_id", funcionario_id, TiposCampos.Int, "=")
                Else
                    objCon.Inicia_Insert("funcionarios_digitais")
                    objCon.Insere_Campo("funcionario_id", funcionario_id, TiposCampos.Int)
                End If

                ' For identifier "123", quantity 2 and size 400, the code is "id-123-2-400";
                ' btnENVIAR splits it back on "-" to recover quantity and size.
                Dim template_codigo As String = "id-" & n_identificador & "-" & bioQuantidade.ToString & "-" & bioTamanho.ToString
                objCon.Insere_Campo("template_codigo", template_codigo, TiposCampos.VarChar)

                objCon.Insere_Campo("template", template, TiposCampos.Blob)
                objCon.Insere_Campo("dedo", 0, TiposCampos.Int)
                objCon.Insere_Campo("master", False, TiposCampos.Bit)

                objCon.Atualiza()
            End If
        Next

        ListaBiometriasSistema()


        MensagemProcesso(False)
        _recebendo = False


    End Sub

    ''' <summary>
    ''' Returns the id of the first employee with the given identifier, or 0 when none exists. CLng
    ''' throws when the identifier is not numeric.
    ''' </summary>
    Private Function BuscaFuncionarioID(ByVal n_identificador As String) As Integer
        Dim BD As New BancoDeDados
        Dim objConGalneliaDBA As IDBConnection = BD.RetornaConexao()
        Dim DT As New DataTable

        Dim sql As New StringBuilder
        Dim id As Integer = 0

        sql.Append("SELECT f.id")
        sql.Append(" FROM funcionarios f")
        sql.Append(" WHERE f.n_identificador = '")
        ' CLng drops leading zeros, so "00123" is searched as '123'. The identifier is the device's
        ' UInteger code, which a Long always holds.
        sql.Append(CLng(n_identificador))
        sql.Append("'")

        objConGalneliaDBA.PreparaSelectComando(sql.ToString, 0)
        DT = objConGalneliaDBA.RetornaSelectComando

        If DT.Rows.Count > 0 Then
            id = CInt(DT.Rows(0)("id").ToString)
        End If

        Return id

    End Function

    ''' <summary>
    ''' True when the employee already has at least one digitais row, which makes btnRECEBER update
    ''' instead of insert.
    ''' </summary>
    Private Function ExisteFuncionarioIDBiometrias(ByVal funcionarioID As Integer) As Boolean

        Dim BD As New BancoDeDados
        Dim objConGalneliaDBA As IDBConnection = BD.RetornaConexao()
        Dim DT As New DataTable

        Dim sql As New StringBuilder

        sql.Append("SELECT *")
        sql.Append(" FROM funcionarios_digitais")
        sql.Append(" WHERE funcionario_id = ")
        sql.Append(CStr(funcionarioID))

        objConGalneliaDBA.PreparaSelectComando(sql.ToString, 0)
        DT = objConGalneliaDBA.RetornaSelectComando

        If DT.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds one device record per selected database row and sends the batch on a worker thread.
    ''' Employees without an identifier are skipped, and their names are collected for a warning.
    ''' That warning appears only if nothing failed or was cancelled, or if no record was sent at
    ''' all.
    ''' </summary>
    Private Sub btnENVIAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnENVIAR.Click

        If dgvBIO_SISTEMA.SelectedRows.Count = 0 Then Exit Sub
        lblCONTADOR.Text = String.Empty
        lblCONTADOR.Visible = True

        MensagemProcesso(True, String.Format("Enviando biometrias"))

        Dim listaBios As New List(Of clsIDDATA.IDDataFuncionario)
        Dim nomesSemIdentificador As New StringBuilder
        Dim totalDigitaisNaoEncontradas As Integer
        Dim temFuncSemCodBarra As Boolean = False

        For i As Integer = 0 To dgvBIO_SISTEMA.SelectedRows.Count - 1
            ' The join can return several rows for one employee; only the first is used.
            Dim DTFuncionario As DataTable = BuscaDadosFuncionario(dgvBIO_SISTEMA.SelectedRows(i).Cells("id").Value.ToString)

            If DTFuncionario.Rows.Count > 0 Then
                Dim IDStructure As New clsIDDATA.IDDataFuncionario

                If IsDBNull(DTFuncionario.Rows(0)("n_identificador")) Then
                    ' The first ten names are listed and the eleventh adds "Entre outros, "; later
                    ' ones are only counted. With twelve missing, the message shows ten names and
                    ' "Entre outros, ".
                    If totalDigitaisNaoEncontradas < 10 Then
                        nomesSemIdentificador.Append(DTFuncionario.Rows(0)("nome"))
                        nomesSemIdentificador.Append(vbNewLine)
                        temFuncSemCodBarra = True
                    ElseIf totalDigitaisNaoEncontradas = 10 Then
                        nomesSemIdentificador.Append("Entre outros, ")
                    End If
                    totalDigitaisNaoEncontradas += 1
                Else
                    IDStructure.CodBarras = CStr(DTFuncionario.Rows(0)("n_identificador"))
                    IDStructure.Nome = CStr(DTFuncionario.Rows(0)("nome"))
                    ' These conversions expect non-NULL values; a NULL n_pis, nome or template
                    ' raises InvalidCastException.
                    IDStructure.Pis = CStr(DTFuncionario.Rows(0)("n_pis"))
                    IDStructure.BiometriaConcatenada = CType(DTFuncionario.Rows(0)("template"), Byte())
                    ' With "id-123-2-400" this gives {"id", "123", "2", "400"}: quantity is 2 and
                    ' size is 400. A code without them, such as "id-123", sends both as zero.
                    Dim array As String() = (DTFuncionario.Rows(0)("template_codigo").ToString).Split("-")
                    If array.Length > 3 Then
                        IDStructure.BiometriaQuantidade = CType(array(2), Byte)
                        IDStructure.BiometriaTamanho = CInt(array(3))
                    End If


                    listaBios.Add(IDStructure)
                End If
            End If
        Next

        If listaBios.Count > 0 Then
            Dim TH As New Thread(Sub() EnviarBiometrias(listaBios))
            TH.Start()

            'Aguardamos o fim do processo.
            While TH.IsAlive

                Application.DoEvents()
                Threading.Thread.Sleep(100)

            End While

            ' Any failure or cancel clears temFuncSemCodBarra, so at most one message follows a
            ' send.
            If _cancelado Then
                Mensagem("Processo Cancelado", MsgBoxStyle.Exclamation)
                _cancelado = False
                temFuncSemCodBarra = False
            Else
                If Not objREP.Conectado Then
                    Mensagem("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
                    temFuncSemCodBarra = False
                Else
                    If Not _retorno Then
                        Mensagem("Houve um erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        temFuncSemCodBarra = False
                    End If
                End If
            End If
        End If
        lblCONTADOR.Text = String.Empty
        ' Clears the progress left by the Progresso events before the panel is hidden.
        prbPROC.Value = 0

        MensagemProcesso(False)

        If temFuncSemCodBarra Then

            Dim msg As New StringBuilder
            msg.Append("Não foi possível enviar as digitais para as seguintes pessoas, pois não há N°Identificador vinculado à elas: ")
            msg.Append(vbNewLine)
            msg.Append(nomesSemIdentificador.ToString)

            Mensagem(msg.ToString, MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread; the device result is left in _retorno for the click handler.
    ''' </summary>
    Private Sub EnviarBiometrias(bios As List(Of clsIDDATA.IDDataFuncionario))

        _retorno = objREP.EnviarBiometrias(bios.ToArray)

    End Sub

    ''' <summary>
    ''' Returns the employee's identifier, PIS and name joined with each of its digitais rows, or
    ''' one row with NULL template fields when the employee has none. The id is appended as given,
    ''' so the caller passes the numeric id from the grid.
    ''' </summary>
    Private Function BuscaDadosFuncionario(ByVal funcionario_id As String) As DataTable
        Dim BD As New BancoDeDados
        Dim objConGalneliaDBA As IDBConnection = BD.RetornaConexao()
        Dim DT As New DataTable

        Dim sql As New StringBuilder

        sql.Append("SELECT  f.n_pis, fd.template, fd.template_codigo, f.nome, f.n_identificador ")
        sql.Append(" FROM (funcionarios f")
        sql.Append(" LEFT JOIN funcionarios_digitais fd on fd.funcionario_id = f.id)")
        sql.Append(" WHERE f.id = ")
        sql.Append(funcionario_id)

        objConGalneliaDBA.PreparaSelectComando(sql.ToString, 0)
        DT = objConGalneliaDBA.RetornaSelectComando

        Return DT

    End Function

    Private Sub btnAPAGAR_SIST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAPAGAR_SIST.Click

        If dgvBIO_SISTEMA.SelectedRows.Count = 0 Then Exit Sub

        If MsgBox("Tem certeza que deseja apagar as biometrias selecionadas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then


            Dim BD As New BancoDeDados
            Dim objCON As IDBConnection = BD.RetornaConexao()

            ' The loop runs backwards because deleting a bound row removes it from SelectedRows;
            ' going from the end keeps the lower indexes pointing at rows not yet handled.
            For i As Integer = dgvBIO_SISTEMA.SelectedRows.Count - 1 To 0 Step -1

                objCON.Inicia_Delete("funcionarios_digitais")
                ' Deletes by bio_id, the digitais row's own id, so only that template row is
                ' removed and the employee is untouched.
                objCON.Insere_Where("id", dgvBIO_SISTEMA.SelectedRows(i).Cells("bio_id").Value.ToString, TiposCampos.Int, "=")

                objCON.Atualiza()

                ' Deleting through the DataRowView removes the row from dto's DefaultView, and the
                ' grid drops it without reloading.
                CType(dgvBIO_SISTEMA.SelectedRows(i).DataBoundItem, DataRowView).Delete()

                If _cancelado Then
                    Mensagem("Processo Cancelado", MsgBoxStyle.Exclamation)
                    _cancelado = False
                    Exit For
                End If
            Next

        End If

    End Sub

    Private Sub btnMARCAR_SIST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMARCAR_SIST.Click

        dgvBIO_SISTEMA.SelectAll()

    End Sub

    Private Sub btnDESMARCAR_SIST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDESMARCAR_SIST.Click

        dgvBIO_SISTEMA.ClearSelection()

    End Sub

    Private Sub btnMARCAR_EQUIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMARCAR_EQUIP.Click

        dgvBIO_EQUIP.SelectAll()

    End Sub

    Private Sub btnDESMARCAR_EQUIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDESMARCAR_EQUIP.Click

        dgvBIO_EQUIP.ClearSelection()

    End Sub

    ''' <summary>
    ''' Goes through Invoke so worker code can call it too; called on the UI thread, Invoke runs the
    ''' delegate at once.
    ''' </summary>
    Private Sub MensagemProcesso(visivel As Boolean, Optional mensagem As String = "")
        Dim args() As Object = New Object() {visivel, mensagem}
        Invoke(New dlgPROCESSANDO_Ativar(AddressOf pnlPROCESSANDO_Ativar), args)
    End Sub

    Private Sub pnlPROCESSANDO_Ativar(ByVal visivel As Boolean, ByVal mensagem As String)
        ' Every show or hide resets the progress bar and counter and re-enables Cancel, so each
        ' process starts with a clean panel.
        pnlPROCESSANDO.Visible = visivel
        lblPROC_AVISO.Text = mensagem
        prbPROC.Value = 0
        btnCANCELAR.Enabled = True
        lblCONTADOR.Text = ""
        ' A process ends when its panel hides, so a cancel made during it is spent by then.
        If Not visivel Then _cancelado = False

        'Vamos mostrar a mensagem de aguarde ao usuário
        If visivel Then
            ' Cursor.Current changes the cursor only until the next message pump, so it marks the
            ' start and end of a process rather than holding through the wait.
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = Cursors.Default
        End If

        'Atualizamos a tela para mostrar a mensagem ao usuário
        Application.DoEvents()

        ' The other controls are disabled exactly while the panel is shown, so no second process
        ' can start during the first.
        AtivaDesativaComponentes(Not visivel)

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' btnCANCELAR is not in this list, so it stays usable while everything else is disabled.
    ''' </summary>
    Private Sub AtivaDesativaComponentes(ativar As Boolean)
        dgvBIO_SISTEMA.Enabled = ativar
        dgvBIO_EQUIP.Enabled = ativar
        btnMARCAR_SIST.Enabled = ativar
        btnMARCAR_EQUIP.Enabled = ativar
        btnDESMARCAR_SIST.Enabled = ativar
        btnDESMARCAR_EQUIP.Enabled = ativar
        btnENVIAR.Enabled = ativar
        btnAPAGAR_SIST.Enabled = ativar
        btnRECEBER.Enabled = ativar
        btnLISTAR.Enabled = ativar
        btnAPAGAR_EQUIP.Enabled = ativar

    End Sub

    Private Sub dgvBIO_SISTEMA_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBIO_SISTEMA.CellClick

        AgruparLista(dgvBIO_SISTEMA, e.RowIndex)

    End Sub

    Private Sub dgvBIO_SISTEMA_RowStateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs) Handles dgvBIO_SISTEMA.RowStateChanged
        ' Shows the total number of grid rows, not the selected count; it refreshes whenever any
        ' row's state changes, selection included.
        lblCONT_SISTEMA.Text = dgvBIO_SISTEMA.Rows.Count
    End Sub

    Private Sub dgvBIO_EQUIP_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBIO_EQUIP.CellClick
        AgruparLista(dgvBIO_EQUIP, e.RowIndex)
    End Sub

    Private Sub dgvBIO_EQUIP_RowStateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs) Handles dgvBIO_EQUIP.RowStateChanged
        lblCONT_EQUIP.Text = dgvBIO_EQUIP.Rows.Count
    End Sub

    Private Sub frmBIOMETRIA_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'não deixa fechar a forma com processo em andamento
        If pnlPROCESSANDO.Visible Then e.Cancel = True
    End Sub

    Private Sub btnCANCELAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCELAR.Click

        ' During a receive, clearing the flag is enough because that loop checks it on the UI
        ' thread; other processes are stopped through the device object.
        If _recebendo Then
            _recebendo = False
        Else
            If objREP IsNot Nothing Then
                objREP.CancelaExecucao()
            End If
        End If

        ' Read by the caller once its work ends, and cleared at the latest when the processing
        ' panel hides. Disabling the button prevents a second request.
        _cancelado = True
        btnCANCELAR.Enabled = False

        ' Lets the disabled Cancel button repaint before control returns to the waiting loop.
        Application.DoEvents()

    End Sub
    Private Sub frmBIOMETRIA_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        CentralizaObjeto(pnlPROCESSANDO, Me)
    End Sub

    ''' <summary>
    ''' Raised by the device object from the worker thread and also called directly by btnRECEBER,
    ''' so the UI work is marshalled with Invoke. Maximum is set before Value so the new step never
    ''' exceeds the bar's range.
    ''' </summary>
    Private Sub objREP_Progresso(ByVal Mensagem As String, ByVal Total As System.Int32, ByVal Passo As System.Int32) Handles objREP.Progresso
        Me.Invoke(Sub()
                      lblCONTADOR.Visible = True
                      lblCONTADOR.Text = String.Format(Mensagem, Passo, Total)
                      prbPROC.Maximum = Total
                      prbPROC.Value = Passo
                  End Sub)
    End Sub


End Class
