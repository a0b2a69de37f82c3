Imports System.Reflection
Imports Mono.Data.Sqlite

''' <summary>
''' Fingerprints between the database and the device. The database holds Ana (101)
''' with a template, Bruno (102) with a template not yet linked to him, and Carlos (103) without
''' one; the device holds Ana without a template and Carlos with one.
''' </summary>
Public Class BiometriaTests

    ''' <summary>
    ''' Each template is 808 bytes built from the index, Ana's running 0 to 199 and Carlos's 255
    ''' down to 156 (Mod binds before the minus), so byte comparisons can always tell the two apart.
    ''' </summary>
    Public Shared ReadOnly TemplateAna As Byte() = Enumerable.Range(0, 808).Select(Function(i) CByte(i Mod 200)).ToArray
    Public Shared ReadOnly TemplateCarlos As Byte() = Enumerable.Range(0, 808).Select(Function(i) CByte(255 - i Mod 100)).ToArray

    ''' <summary>
    ''' The device gets Ana with no template and Carlos with one (size 404, count 1). The database
    ''' gets two rows that both hold TemplateAna: Ana's, coded 'id-101-1-404', and one with a NULL
    ''' funcionario_id coded 'id-102'. Tests change either side after this call and before showing a
    ''' form.
    ''' </summary>
    Public Shared Function PreparaBiometria() As SqliteConnection
        Prepara(<Memoria>
                    <Equipamento><Porta>7000</Porta></Equipamento>
                    <Usuarios><Pis>10000000016</Pis><Nome>Ana</Nome><Codigo>101</Codigo></Usuarios>
                    <Usuarios><Pis>10000000032</Pis><Nome>Carlos</Nome><Codigo>103</Codigo><TemplateTamanho>404</TemplateTamanho>
                        <TemplateQuantidade>1</TemplateQuantidade><Template><%= Convert.ToBase64String(TemplateCarlos) %></Template></Usuarios>
                </Memoria>)
        Dim conexao As SqliteConnection = CriaBanco()
        Executa(conexao, "INSERT INTO funcionarios (id, nome, n_identificador, n_pis) VALUES (1, 'Ana', '101', '10000000016'), (2, 'Bruno', '102', '10000000024'), (3, 'Carlos', '103', '10000000032')")
        Executa(conexao, "INSERT INTO funcionarios_digitais (funcionario_id, template_codigo, template, dedo, master) VALUES (1, 'id-101-1-404', @p0, 0, 0), (NULL, 'id-102', @p0, 1, 0)", TemplateAna)
        Return conexao
    End Function

    ''' <summary>
    ''' Single fails the test when no row, or more than one row, has that name. This finds a row
    ''' regardless of the grid's sort order.
    ''' </summary>
    Private Shared Function Linha(grade As DataGridView, nome As String) As DataGridViewRow
        Return grade.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("nome").Value) = nome)
    End Function

    <Fact>
    Public Sub ListaEReceber_GravaAsDigitaisDoEquipamentoNoBanco()
        ' Using disposes in reverse order: the dialog timer stops first, then the form closes,
        ' then the connection. Dialogos(OK) dismisses every message box the form opens during the
        ' run.
        Using conexao As SqliteConnection = PreparaBiometria(), frm As New frmBIOMETRIA, dialogos As New Dialogos(DialogResult.OK)
            ' Carlos's code is above the largest Integer, as a UInteger code can be.
            Executa(conexao, "UPDATE funcionarios SET n_identificador = '3000000000' WHERE id = 3")
            ' The memory file is rewritten before frm.Show, so the form reads Carlos under the new
            ' code.
            Dim memoria As XElement = Ambiente.Memoria
            ' Last is Carlos, the second Usuarios element in PreparaBiometria's memory.
            memoria.<Usuarios>.Last.<Codigo>.Value = "3000000000"
            memoria.Save(ArquivoMemoria)
            frm.Show()
            ' Only employees with a template in the database are listed: Ana, and Bruno through
            ' the 'id-102' row.
            Assert.Equal({"Ana", "Bruno"}, frm.dgvBIO_SISTEMA.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("nome").Value)).OrderBy(Function(n) n))
            ' Showing the form has already linked the orphan 'id-102' row to Bruno (id 2), whose
            ' n_identificador is 102.
            Assert.Equal(2L, Consulta(conexao, "SELECT funcionario_id FROM funcionarios_digitais WHERE template_codigo = 'id-102'").Rows(0)(0))

            frm.btnLISTAR.PerformClick()
            ' Only Carlos has a template on the device, so Ana is not listed.
            Assert.Equal(1, frm.dgvBIO_EQUIP.Rows.Count)
            Assert.Equal("3000000000", Linha(frm.dgvBIO_EQUIP, "Carlos").Cells("n_identificador").Value)

            ' Row 0 is Carlos, the only row.
            frm.dgvBIO_EQUIP.Rows(0).Selected = True
            frm.btnRECEBER.PerformClick()

            Dim recebida As DataTable = Consulta(conexao, "SELECT template_codigo, template FROM funcionarios_digitais WHERE funcionario_id = 3")
            ' The stored code is built from the device's code, count and size: 3000000000, 1 and
            ' 404 give 'id-3000000000-1-404'.
            Assert.Equal("id-3000000000-1-404", recebida.Rows(0)("template_codigo"))
            Assert.Equal(TemplateCarlos, recebida.Rows(0)("template"))
            ' Carlos now has a template in the database, so he joins Ana and Bruno in the system
            ' grid.
            Assert.Equal(3, frm.dgvBIO_SISTEMA.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Enviar_GravaADigitalDoBancoNoEquipamento()
        ' Selecting both rows sends both templates in one click.
        Using conexao As SqliteConnection = PreparaBiometria(), frm As New frmBIOMETRIA, dialogos As New Dialogos(DialogResult.OK)
            frm.Show()
            Linha(frm.dgvBIO_SISTEMA, "Ana").Selected = True
            Linha(frm.dgvBIO_SISTEMA, "Bruno").Selected = True
            frm.btnENVIAR.PerformClick()
        End Using
        ' Memory is read after the Using block, once the form has been disposed.
        Dim ana As XElement = Memoria.<Usuarios>.Single(Function(u) u.<Pis>.Value = "10000000016")
        Assert.Equal("404", ana.<TemplateTamanho>.Value)
        Assert.Equal("1", ana.<TemplateQuantidade>.Value)
        Assert.Equal(TemplateAna, Convert.FromBase64String(ana.<Template>.Value))
        Assert.Equal("Ana", ana.<Nome>.Value)
        ' Bruno's code "id-102" gives no count or size, so those go as zero.
        Dim bruno As XElement = Memoria.<Usuarios>.Single(Function(u) u.<Pis>.Value = "10000000024")
        ' Bruno was not on the device before, yet he is found by his PIS, so the send added him.
        Assert.Equal("0", bruno.<TemplateQuantidade>.Value)
        Assert.Equal(TemplateAna, Convert.FromBase64String(bruno.<Template>.Value))
    End Sub

    <Fact>
    Public Sub Apagar_TiraADigitalDoEquipamentoEDoBanco()
        ' Dialogos(Yes) confirms each deletion prompt.
        Using conexao As SqliteConnection = PreparaBiometria(), frm As New frmBIOMETRIA, dialogos As New Dialogos(DialogResult.Yes)
            ' Carlos gets a database template so he still appears in the system grid after the
            ' device deletion.
            Executa(conexao, "INSERT INTO funcionarios_digitais (funcionario_id, template_codigo, template, dedo, master) VALUES (3, 'id-103', @p0, 0, 0)", TemplateCarlos)
            frm.Show()
            frm.btnLISTAR.PerformClick()
            frm.dgvBIO_EQUIP.Rows(0).Selected = True
            frm.btnAPAGAR_EQUIP.PerformClick()
            ' The device grid is emptied after the deletion, not reloaded with Carlos.
            Assert.Equal(0, frm.dgvBIO_EQUIP.Rows.Count)
            Dim carlos As XElement = Memoria.<Usuarios>.Single(Function(u) u.<Pis>.Value = "10000000032")
            ' The device keeps the user and sets the template count to 0 rather than removing the
            ' entry.
            Assert.Equal("0", carlos.<TemplateQuantidade>.Value)
            Assert.Equal("Carlos", carlos.<Nome>.Value)

            Linha(frm.dgvBIO_SISTEMA, "Bruno").Selected = True
            frm.btnAPAGAR_SIST.PerformClick()
            ' Deleting from the device left Carlos's database row (103) untouched; only Bruno's
            ' row went.
            Assert.Equal({"101", "103"}, frm.dgvBIO_SISTEMA.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("n_identificador").Value)))
            Assert.Equal(0, Consulta(conexao, "SELECT * FROM funcionarios_digitais WHERE funcionario_id = 2").Rows.Count)
            ' One modal dialog is counted for each of the two deletions.
            Assert.Equal(2, dialogos.Vistos.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MarcarDesmarcarEClicar_EscolhemAsLinhas()
        Using conexao As SqliteConnection = PreparaBiometria(), frm As New frmBIOMETRIA, dialogos As New Dialogos(DialogResult.OK)
            frm.Show()
            frm.btnMARCAR_SIST.PerformClick()
            ' Marking selects every system row; there are two, Ana and Bruno.
            Assert.Equal(2, frm.dgvBIO_SISTEMA.SelectedRows.Count)
            frm.btnDESMARCAR_SIST.PerformClick()
            Assert.Equal(0, frm.dgvBIO_SISTEMA.SelectedRows.Count)

            frm.btnMARCAR_SIST.PerformClick()
            Dim bruno As DataGridViewRow = Linha(frm.dgvBIO_SISTEMA, "Bruno")
            ' OnCellClick is protected, so it is invoked through reflection, as Clica does for
            ' links. A cell click leaves only that row selected, dropping the marked ones.
            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.dgvBIO_SISTEMA, {New DataGridViewCellEventArgs(1, bruno.Index)})
            Assert.Equal({bruno}, frm.dgvBIO_SISTEMA.SelectedRows.Cast(Of DataGridViewRow))
        End Using
    End Sub

    <Fact>
    Public Sub Cancelar_InterrompeAListagem()
        ' The timer clicks Cancelar once lblCONTADOR shows text, that is, while the listing is
        ' under way. It can only tick during btnLISTAR's PerformClick if that handler pumps
        ' messages.
        Using conexao As SqliteConnection = PreparaBiometria(), frm As New frmBIOMETRIA, dialogos As New Dialogos(DialogResult.OK), cancela As New Timer With {.Interval = 50}
            AddHandler cancela.Tick, Sub()
                                         If frm.lblCONTADOR.Text <> "" Then
                                             cancela.Stop()
                                             frm.btnCANCELAR.PerformClick()
                                         End If
                                     End Sub
            frm.Show()
            cancela.Start()
            frm.btnLISTAR.PerformClick()
            ' A cancelled listing leaves the device grid empty.
            Assert.Equal(0, frm.dgvBIO_EQUIP.Rows.Count)
            Assert.False(frm.pnlPROCESSANDO.Visible)
        End Using
        ' The log is read after the form is disposed.
        Assert.Contains("Processo Cancelado", Log)
    End Sub

    <Fact>
    Public Sub Cancelar_NoRecebimentoNaoInterrompeOProximoProcesso()
        Using conexao As SqliteConnection = PreparaBiometria(), frm As New frmBIOMETRIA, dialogos As New Dialogos(DialogResult.Yes)
            Dim memoria As XElement = Ambiente.Memoria
            ' Giving Ana a device template makes two device rows, so a cancel during the first
            ' receive still has work left to stop.
            memoria.<Usuarios>.First.Add(<TemplateTamanho>404</TemplateTamanho>, <TemplateQuantidade>1</TemplateQuantidade>, <Template><%= Convert.ToBase64String(TemplateAna) %></Template>)
            memoria.Save(ArquivoMemoria)
            frm.Show()
            frm.btnLISTAR.PerformClick()
            frm.btnMARCAR_EQUIP.PerformClick()
            ' Cancelar is clicked while the first of the two templates is received.
            frm.BeginInvoke(New MethodInvoker(AddressOf frm.btnCANCELAR.PerformClick))
            frm.btnRECEBER.PerformClick()
            Assert.Contains("Processo Cancelado", Log)

            ' After a cancelled receive, the next process must run to the end. Marking and
            ' deleting all system rows with Yes must leave none.
            frm.btnMARCAR_SIST.PerformClick()
            frm.btnAPAGAR_SIST.PerformClick()
            Assert.Equal(0, frm.dgvBIO_SISTEMA.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Listar_FalhaQuandoOEquipamentoDeixaDeResponder()
        ' The timer watches for the count label, then empties the device's user list.
        Using conexao As SqliteConnection = PreparaBiometria(), frm As New frmBIOMETRIA, esvazia As New Timer With {.Interval = 50}
            ' Once the count is read, the device no longer has the users it counted.
            AddHandler esvazia.Tick, Sub()
                                         If frm.lblCONTADOR.Text <> "" Then
                                             esvazia.Stop()
                                             ' Call lets the statement begin with an XML literal.
                                             ' Saving a memory with only the port leaves no users
                                             ' to read.
                                             Call <Memoria><Equipamento><Porta>7000</Porta></Equipamento></Memoria>.Save(ArquivoMemoria)
                                         End If
                                     End Sub
            frm.Show()
            esvazia.Start()
            frm.btnLISTAR.PerformClick()
            ' The processing panel is hidden even when the listing fails.
            Assert.False(frm.pnlPROCESSANDO.Visible)
        End Using
        Assert.Contains("Houve um erro ao listar digitais do equipamento", Log)
    End Sub

End Class

''' <summary>frmFUNCIONARIO_DIGITAIS, one employee's fingerprint.</summary>
Public Class DigitaisTests

    ''' <summary>
    ''' FuncionarioIDBio is set before the form is created and shown, which is when the form can
    ''' read it.
    ''' </summary>
    Private Shared Function Abre(funcionario As Integer) As frmFUNCIONARIO_DIGITAIS
        FuncionarioIDBio = funcionario
        Dim frm As New frmFUNCIONARIO_DIGITAIS
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub Situacao_VemDoBanco()
        Using conexao As SqliteConnection = BiometriaTests.PreparaBiometria()
            ' Ana has a linked template, so she shows as registered and may be deleted.
            Using frm As frmFUNCIONARIO_DIGITAIS = Abre(1)
                Assert.Equal("Ana", frm.lblNOME.Text)
                Assert.Equal("Cadastrada", frm.lblSITUACAO.Text)
                Assert.True(frm.lnkEXCLUIR.Enabled)
            End Using
            ' Carlos has no database template, yet sending stays enabled.
            Using frm As frmFUNCIONARIO_DIGITAIS = Abre(3)
                Assert.Equal("Sem biometria", frm.lblSITUACAO.Text)
                Assert.False(frm.lnkEXCLUIR.Enabled)
                Assert.True(frm.lnkENVIAR.Enabled)
            End Using
            ' No employee 99 exists, so every action link is disabled.
            Using frm As frmFUNCIONARIO_DIGITAIS = Abre(99)
                Assert.False(frm.lnkENVIAR.Enabled Or frm.lnkCAPTURAR.Enabled Or frm.lnkEXCLUIR.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Enviar_GravaADigitalNoEquipamento()
        ' The lambda writes this flag. It stays True if the timer never fires, so the assertion at
        ' 362 also fails when the click never happened.
        Dim enviarHabilitado As Boolean = True
        Using conexao As SqliteConnection = BiometriaTests.PreparaBiometria(), frm As frmFUNCIONARIO_DIGITAIS = Abre(1), fecha As New Timer With {.Interval = 50}
            ' Fechar during the send leaves the form open, and the send link is off meanwhile.
            AddHandler fecha.Tick, Sub()
                                       If frm.lblCONTADOR.Text <> "" Then
                                           fecha.Stop()
                                           enviarHabilitado = frm.lnkENVIAR.Enabled
                                           frm.btnFECHAR.PerformClick()
                                       End If
                                   End Sub
            fecha.Start()
            ' Clica returns only after the send has finished.
            Clica(frm.lnkENVIAR)
            Assert.False(enviarHabilitado)
            ' Clicking Fechar during the send did not close the form.
            Assert.True(frm.Visible)
            ' The send link is enabled again once the send ends.
            Assert.True(frm.lnkENVIAR.Enabled)
        End Using
        Dim ana As XElement = Memoria.<Usuarios>.Single(Function(u) u.<Pis>.Value = "10000000016")
        Assert.Equal(BiometriaTests.TemplateAna, Convert.FromBase64String(ana.<Template>.Value))
        Assert.Equal("404", ana.<TemplateTamanho>.Value)
        Assert.Contains("Biomeria enviada com êxito", Log)
    End Sub

    <Fact>
    Public Sub Enviar_AcrescentaAoEquipamentoQuemNaoEstaNele()
        Using conexao As SqliteConnection = BiometriaTests.PreparaBiometria()
            ' Bruno gets a full code. He is absent from the device, so the send must add him.
            Executa(conexao, "UPDATE funcionarios_digitais SET funcionario_id = 2, template_codigo = 'id-102-1-404' WHERE template_codigo = 'id-102'")
            Using frm As frmFUNCIONARIO_DIGITAIS = Abre(2)
                Clica(frm.lnkENVIAR)
            End Using
            ' Name, template, count 1 and size 404 all come from the database and from
            ' 'id-102-1-404'.
            Dim bruno As XElement = Memoria.<Usuarios>.Single(Function(u) u.<Pis>.Value = "10000000024")
            Assert.Equal("Bruno", bruno.<Nome>.Value)
            Assert.Equal(BiometriaTests.TemplateAna, Convert.FromBase64String(bruno.<Template>.Value))
            Assert.Equal("1", bruno.<TemplateQuantidade>.Value)
            Assert.Equal("404", bruno.<TemplateTamanho>.Value)

            ' A code without count and size, such as "id-102", sends both as zero.
            Executa(conexao, "UPDATE funcionarios_digitais SET template_codigo = 'id-102' WHERE funcionario_id = 2")
            Using frm As frmFUNCIONARIO_DIGITAIS = Abre(2)
                Clica(frm.lnkENVIAR)
            End Using
            ' The same user is overwritten; Single shows Bruno was not added twice.
            Assert.Equal("0", Memoria.<Usuarios>.Single(Function(u) u.<Pis>.Value = "10000000024").<TemplateQuantidade>.Value)
        End Using
        Assert.Contains("Biomeria enviada com êxito", Log)
    End Sub

    <Fact>
    Public Sub Excluir_ApagaADigitalDoBanco()
        ' Dialogos comes before the form, so it is disposed after it and answers the confirmation
        ' with Yes.
        Using conexao As SqliteConnection = BiometriaTests.PreparaBiometria(), dialogos As New Dialogos(DialogResult.Yes), frm As frmFUNCIONARIO_DIGITAIS = Abre(1)
            Clica(frm.lnkEXCLUIR)
            ' The status label refreshes without reopening the form.
            Assert.Equal("Sem biometria", frm.lblSITUACAO.Text)
            Assert.Equal(0, Consulta(conexao, "SELECT * FROM funcionarios_digitais WHERE funcionario_id = 1").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Capturar_FalhaSemDedoNoLeitor()
        Using conexao As SqliteConnection = BiometriaTests.PreparaBiometria(), frm As frmFUNCIONARIO_DIGITAIS = Abre(1)
            ' The device memory has no LeitorTemplate, so this capture fails and logs an error.
            Clica(frm.lnkCAPTURAR)
            Assert.Contains("Houve um erro ao capturar biometria", Log)

            ' The log is deleted so that Log returns an empty string unless the next capture
            ' writes to it.
            File.Delete(CaminhoSistema & "log.txt")
            Dim memoria As XElement = Ambiente.Memoria
            ' The reader template goes into the Equipamento element, so the second capture has a
            ' finger to read.
            memoria.<Equipamento>.Single.Add(<LeitorTemplate><%= Convert.ToBase64String(BiometriaTests.TemplateAna) %></LeitorTemplate>)
            memoria.Save(ArquivoMemoria)
            Clica(frm.lnkCAPTURAR)
            ' A successful capture leaves the log empty.
            Assert.Equal("", Log)
        End Using
    End Sub

End Class
