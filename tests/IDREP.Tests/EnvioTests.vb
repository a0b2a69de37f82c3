Imports System.Reflection

''' <summary>frmENVIO sends the employer, the date and time and the employees.</summary>
Public Class EnvioTests

    ''' <summary>
    ''' A fixed byte pattern is stored as a user's template, so the alteration can be checked byte
    ''' for byte to prove the template survives.
    ''' </summary>
    Private Shared ReadOnly Template As Byte() = Enumerable.Range(0, 808).Select(Function(i) CByte(i Mod 251)).ToArray

    ''' <summary>A device that holds one user to change and one to delete.</summary>
    Private Shared Function MemoriaComUsuarios() As XElement
        ' The first user is altered by the send and keeps a template; the second is deleted.
        Return <Memoria>
                   <Equipamento><Porta>7000</Porta></Equipamento>
                   <Usuarios><Pis>98765432103</Pis><Nome>Antigo</Nome><Codigo>2</Codigo>
                       <TemplateTamanho>404</TemplateTamanho><TemplateQuantidade>1</TemplateQuantidade><Template><%= Convert.ToBase64String(Template) %></Template></Usuarios>
                   <Usuarios><Pis>11122233390</Pis><Nome>Saindo</Nome></Usuarios>
               </Memoria>
    End Function

    Private Shared Function Usuario(pis As String) As XElement
        ' SingleOrDefault returns Nothing once a user is gone, which the deletion checks depend
        ' on.
        Return Memoria.<Usuarios>.SingleOrDefault(Function(u) u.<Pis>.Value = pis)
    End Function

    <Fact>
    Public Sub EnviarEmpresa_GravaOEmpregadorNoEquipamento()
        Prepara()
        ' With RodandoServico False the form runs interactively and stays open, instead of closing
        ' itself as in an unattended run.
        RodandoServico = False
        EscreveEmpresa()
        Using frm As New frmENVIO, dialogos As New Dialogos(DialogResult.OK)
            frm.Show()
            Clica(frm.lnkEMPRESA)
            ' Exactly one dialog, the result message, is shown for the send.
            Assert.Single(dialogos.Vistos)
        End Using
        Dim equipamento As XElement = Memoria.<Equipamento>.Single
        Assert.Equal("0", equipamento.<EmpregadorTipo>.Value)
        Assert.Equal("12345678000195", equipamento.<EmpregadorIdentificacao>.Value)
        ' The CEI keeps its leading zero, so it is stored as text rather than as a number.
        Assert.Equal("012345", equipamento.<EmpregadorCEI>.Value)
        Assert.Equal("Empresa Exemplo Ltda", equipamento.<EmpregadorNome>.Value)
        Assert.Equal("Rua das Flores, 100", equipamento.<EmpregadorEndereco>.Value)
    End Sub

    <Fact>
    Public Sub EnviaEmpresas_CPFEArquivoAusente()
        Prepara()
        ' The same instance is used before and after the file is written, so EnviaEmpresas reads
        ' emp_sai.txt again on each call.
        Using rep As New clsIDDATA(1)
            Assert.Equal("Arquivo de empresa não encontrado", rep.EnviaEmpresas())
            ' This is a type 1 employer whose 14-digit identification is zero-padded.
            EscreveArquivo("emp_sai.txt", Linha(436, 0, "1", 1, "00012345678909", 286, "Pessoa Física"))
            Assert.Equal("", rep.EnviaEmpresas())
        End Using
        Assert.Equal("1", Memoria.<Equipamento>.<EmpregadorTipo>.Value)
        ' For type 1 the identification is trimmed to its last 11 digits, and the CEI becomes 0.
        Assert.Equal("12345678909", Memoria.<Equipamento>.<EmpregadorIdentificacao>.Value)
        Assert.Equal("0", Memoria.<Equipamento>.<EmpregadorCEI>.Value)
    End Sub

    <Fact>
    Public Sub EnviarDataHora_AcertaORelogio()
        Prepara()
        RodandoServico = False
        Using frm As New frmENVIO, dialogos As New Dialogos(DialogResult.OK)
            frm.Show()
            Clica(frm.lnkDATAHORA)
        End Using
        ' The device clock is set to the current time, so its value must fall within the last
        ' minute.
        Assert.InRange(Date.Parse(Memoria.<Equipamento>.<DataHora>.Value), Now.AddMinutes(-1), Now)
    End Sub

    <Fact>
    Public Sub EnviaDataHora_FalhaSemConexao()
        Dim pasta As String = Prepara()
        ' With port 7001 the connection fails, the method returns the failure text, and no
        ' DataHora element is created.
        File.WriteAllLines(pasta & "iddata_config001.ini", {"127.0.0.1", "7001", "1", "0", "50", "True"})
        Using rep As New clsIDDATA(1)
            Assert.Equal("Falha ao enviar data e Hora", rep.EnviaDataHora())
        End Using
        Assert.Empty(Memoria.<Equipamento>.<DataHora>)
    End Sub

    <Fact>
    Public Sub EnviarFuncionarios_IncluiAlteraEExclui()
        Dim pasta As String = Prepara(MemoriaComUsuarios)
        RodandoServico = False
        EscreveEmpresa()
        ' The file covers an insertion, an alteration, a deletion and an insertion with a PIS that
        ' fails validation.
        EscreveArquivo("fun_sai.txt",
                       Funcionario("123", "José da Conceição", "01234567897", "I"),
                       Funcionario("456", "Novo Nome", "98765432103", "A"),
                       Funcionario("", "Saindo", "11122233390", "E"),
                       Funcionario("789", "PIS Errado", "11111111112", "I"))
        Using frm As New frmENVIO, dialogos As New Dialogos(DialogResult.OK)
            frm.Show()
            Clica(frm.lnkFUNCIONARIOS)
            Assert.Single(dialogos.Vistos)
        End Using

        Dim incluido As XElement = Usuario("01234567897")
        ' Accents are stripped from the name before it is stored.
        Assert.Equal("Jose da Conceicao", incluido.<Nome>.Value)
        Assert.Equal("123", incluido.<Codigo>.Value)
        ' Under the starting validation setting, the code also becomes the bar code.
        Assert.Equal("123", incluido.<CodBarras>.Value)
        Dim alterado As XElement = Usuario("98765432103")
        Assert.Equal("Novo Nome", alterado.<Nome>.Value)
        ' The alteration replaces the name and code but keeps the stored template.
        Assert.Equal("1", alterado.<TemplateQuantidade>.Value)
        Assert.Equal(Template, Convert.FromBase64String(alterado.<Template>.Value))
        Assert.Null(Usuario("11122233390"))
        ' The invalid PIS is neither stored nor listed, while the other three operations still go
        ' through.
        Assert.Null(Usuario("11111111112"))
        ' The list holds each PIS without leading zeros, so 01234567897 appears as 1234567897, in
        ' file order.
        Assert.Equal({"1234567897", "98765432103", "11122233390"}, File.ReadAllLines(pasta & "envio_ok.txt"))
        ' 0 records that saving to a file was off for this run.
        Assert.Equal("0", File.ReadAllText(pasta & "config_arquivo001.ini").Trim)
    End Sub

    <Fact>
    Public Sub EnviaFuncionarios_LeitoresDecidemCodigoEBarras()
        Dim pasta As String = Prepara()
        EscreveEmpresa()
        EscreveArquivo("fun_sai.txt", Funcionario("123", "Ana", "12345678919", "I"))
        ' Validation index 2 stores code 0 and puts the employee code in the bar code.
        File.WriteAllLines(pasta & "iddata_config001.ini", {"127.0.0.1", "7000", "2", "0", "50", "False"})
        Using rep As New clsIDDATA(1)
            Assert.Equal("", rep.EnviaFuncionarios(False, ""))
        End Using
        Assert.Equal("0", Usuario("12345678919").<Codigo>.Value)
        Assert.Equal("123", Usuario("12345678919").<CodBarras>.Value)

        Dim vazia As XElement = <Memoria><Equipamento><Porta>7000</Porta></Equipamento></Memoria>
        ' The device memory is emptied so the same employee is inserted again under the new
        ' setting.
        vazia.Save(ArquivoMemoria)
        File.WriteAllLines(pasta & "iddata_config001.ini", {"127.0.0.1", "7000", "0", "0", "50", "False"})
        Using rep As New clsIDDATA(1)
            Assert.Equal("", rep.EnviaFuncionarios(False, ""))
        End Using
        ' Validation index 0 stores the employee code and leaves the bar code empty.
        Assert.Equal("123", Usuario("12345678919").<Codigo>.Value)
        Assert.Equal("", Usuario("12345678919").<CodBarras>.Value)
    End Sub

    <Fact>
    Public Sub EnviaFuncionarios_ParaNoDecimoErro()
        Prepara()
        EscreveEmpresa()
        ' Ten rejected lines come before a valid eleventh one.
        EscreveArquivo("fun_sai.txt", Enumerable.Repeat(Funcionario("1", "PIS Errado", "11111111112", "I"), 10).Concat({Funcionario("2", "Último", "12345678919", "I")}).ToArray)
        Dim resposta As String
        Using rep As New clsIDDATA(1)
            resposta = rep.EnviaFuncionarios(False, "")
        End Using
        ' At the tenth error the send stops and ends the response with this notice.
        Assert.EndsWith("Outros erros foram encontrados. Corrija os erros acima e tente novamente", resposta.TrimEnd)
        ' Nothing is stored, not even the valid eleventh employee, so the file is checked before
        ' any write.
        Assert.Empty(Memoria.<Usuarios>)
    End Sub

    <Fact>
    Public Sub EnviaFuncionarios_SemArquivoDeEmpresaDevolveOErro()
        Prepara()
        EscreveArquivo("fun_sai.txt", Funcionario("123", "Ana", "12345678919", "I"))
        Using rep As New clsIDDATA(1)
            ' Without emp_sai.txt the response names the missing file, and no employee is sent.
            Assert.Contains("emp_sai.txt", rep.EnviaFuncionarios(False, ""))
        End Using
        Assert.Empty(Memoria.<Usuarios>)
    End Sub

    <Fact>
    Public Sub Cancelar_InterrompeOEnvio()
        Dim pasta As String = Prepara()
        RodandoServico = False
        EscreveEmpresa()
        ' Each PIS passes validation, so all six would be sent if the run were not cancelled.
        EscreveArquivo("fun_sai.txt", {"10000000016", "10000000024", "10000000032", "10000000040", "10000000059", "10000000067"}.Select(Function(pis) Funcionario("1", "Funcionário", pis, "I")).ToArray)
        Dim enviados As Integer = 6
        Using frm As New frmENVIO, dialogos As New Dialogos(DialogResult.OK), cancela As New Timer With {.Interval = 50}
            AddHandler cancela.Tick, Sub()
                                         ' Cancel is pressed only after the progress bar shows
                                         ' that at least one employee was sent.
                                         If frm.ProgressBar1.Value >= 1 Then
                                             cancela.Stop()
                                             frm.btnCANCEL.PerformClick()
                                         End If
                                     End Sub
            frm.Show()
            cancela.Start()
            Clica(frm.lnkFUNCIONARIOS)
        End Using
        ' At least one employee and fewer than all six reach the list.
        Assert.InRange(File.ReadAllLines(pasta & "envio_ok.txt").Length, 1, enviados - 1)
        ' The success list and the device agree after cancellation, so each listed employee was
        ' stored.
        Assert.Equal(File.ReadAllLines(pasta & "envio_ok.txt").Length, Memoria.<Usuarios>.Count)
    End Sub

    <Fact>
    Public Sub SalvarEmArquivo_GravaUSERSubsNaPastaEscolhida()
        Dim pasta As String = Prepara()
        RodandoServico = False
        EscreveEmpresa()
        EscreveArquivo("fun_sai.txt",
                       Funcionario("123", "Ana", "12345678919", "I"),
                       Funcionario("456", "Bruno", "98765432103", "A"),
                       Funcionario("", "Saindo", "11122233390", "E"))
        Dim destino As String = Directory.CreateDirectory(pasta & "usb").FullName
        Using frm As New frmENVIO, dialogos As New Dialogos(DialogResult.OK)
            frm.Show()
            frm.chkSALVAR.Checked = True
            ' Reflection presets the form's private folder dialog, so the chosen destination is
            ' known to the test.
            CType(GetType(frmENVIO).GetField("salvarComo", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), FolderBrowserDialog).SelectedPath = destino
            Clica(frm.lnkFUNCIONARIOS)
        End Using
        Dim linhas As String() = File.ReadAllLines(Path.Combine(destino, "USERS.ubs"))
        ' The file holds the employer line plus one line per inserted or altered employee; the
        ' deleted one gets no line.
        Assert.Equal(3, linhas.Length)
        Assert.StartsWith("EMPREGADOR;12345678000195;012345;Empresa Exemplo Ltda", linhas(0))
        ' Each employee line starts with PIS, name, code and bar code, separated by semicolons.
        Assert.StartsWith("12345678919;Ana;123;123", linhas(1))
        Assert.StartsWith("98765432103;Bruno;456;456", linhas(2))
        Assert.Equal({"12345678919", "98765432103"}, File.ReadAllLines(pasta & "envio_ok.txt"))
        ' -1 is the Integer form of True, recording that the checkbox was on.
        Assert.Equal("-1", File.ReadAllText(pasta & "config_arquivo001.ini").Trim)
        ' When saving to a file, nothing is written to the device.
        Assert.Empty(Memoria.<Usuarios>)
    End Sub

    <Fact>
    Public Sub Servico_EnviaDataHoraEListaEFecha()
        Dim pasta As String = Prepara(MemoriaComUsuarios)
        EscreveEmpresa()
        EscreveArquivo("fun_sai.txt", Funcionario("123", "Ana", "12345678919", "I"))
        ' Arguments after the device code pick the steps, here the clock and then the employee
        ' list.
        modPRINCIPAL.Main({"servico", "1", "datahora", "lista"})
        ' The servico argument sets RodandoServico.
        Assert.True(RodandoServico)
        Assert.NotEmpty(Memoria.<Equipamento>.<DataHora>)
        Assert.NotNull(Usuario("12345678919"))
        Assert.Contains("Funcionários enviados com êxito", Log)
        ' Unattended, frmENVIO closes itself once the steps finish.
        Assert.Empty(Application.OpenForms.OfType(Of frmENVIO))

        ' With "Salvar dados em arquivo" saved, the unattended run writes USERS.ubs in its folder.
        File.WriteAllText(pasta & "config_arquivo001.ini", "-1")
        modPRINCIPAL.Main({"servico", "1", "lista"})
        Assert.StartsWith("12345678919;Ana;123", File.ReadAllLines(pasta & "USERS.ubs")(1))
    End Sub

End Class
