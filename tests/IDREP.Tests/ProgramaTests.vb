''' <summary>The start (Sub Main), the punch records, paper roll and network settings.</summary>
Public Class ProgramaTests

    <Theory>
    <InlineData("config 1", GetType(frmIDDATA))>
    <InlineData("envio 1", GetType(frmENVIO))>
    <InlineData("biometria 1", GetType(frmBIOMETRIA))>
    <InlineData("digitais 1 1", GetType(frmFUNCIONARIO_DIGITAIS))>
    <InlineData("digitais 1", Nothing)>
    Public Sub Main_AbreOFormularioDoComando(argumentos As String, formulario As Type)
        Prepara()
        ' Unattended, frmENVIO would close itself at once; without a form, the usage message is logged.
        RodandoServico = formulario Is Nothing
        CriaBanco().Dispose()
        Dim abertos As New List(Of Type)
        ' Every 200 ms the timer records and closes each open form, so Main returns instead of
        ' blocking.
        Using fecha As New Timer With {.Interval = 200}
            AddHandler fecha.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                           abertos.Add(f.GetType)
                                           f.Close()
                                       Next
                                   End Sub
            ' Pending messages are handled before the timer starts, so leftover events do not
            ' reach the new run.
            Application.DoEvents()
            fecha.Start()
            modPRINCIPAL.Main(argumentos.Split(" "c))
        End Using
        ' Distinct lets a form seen on more than one tick count once.
        Assert.Equal(If(formulario Is Nothing, New Type() {}, {formulario}), abertos.Distinct)
        ' The usage text is logged exactly when no form opens, as with digitais missing the
        ' employee id.
        Assert.Equal(formulario Is Nothing, Log.Contains("IDREP digitais <código do equipamento> <id do funcionário>"))
    End Sub

    <Fact>
    Public Sub Registros_AcrescentaOsPosterioresAoNSRSalvo()
        ' Each punch uses its NSR as the minute, so each line can be matched to its record.
        Dim registro = Function(nsr As Integer, pis As String) <Registros><NSR><%= nsr %></NSR><Tipo>3</Tipo><Dia>16</Dia><Mes>12</Mes><Ano>2026</Ano><Hora>8</Hora><Minuto><%= nsr %></Minuto><Pis><%= pis %></Pis></Registros>
        Dim memoria As XElement = <Memoria><Equipamento><Porta>7000</Porta></Equipamento></Memoria>
        ' The second PIS has only 10 digits.
        memoria.Add(registro(1, "12345678919"), registro(2, "2345678901"))
        Dim pasta As String = Prepara(memoria)

        modPRINCIPAL.Main({"registros", "1"})
        ' Each line has the 11-digit zero-padded PIS, the 10-digit NSR, the 3-digit type, the
        ' day-first date and the HH:mm time.
        Assert.Equal({"12345678919 0000000001 003 16/12/2026 08:01", "02345678901 0000000002 003 16/12/2026 08:02"}, File.ReadAllLines(pasta & "registros.txt"))
        ' The last NSR written is saved as the fourth ini line.
        Assert.Equal("2", File.ReadAllLines(pasta & "iddata_config001.ini")(3))

        ' A 12-digit PIS with a leading zero is cut to 11 digits when it is written.
        memoria.Add(registro(3, "012345678919"))
        memoria.Save(ArquivoMemoria)
        modPRINCIPAL.Main({"registros", "1"})
        ' Only records after the saved NSR 2 are appended, so the file grows to 3 lines.
        Assert.Equal(3, File.ReadAllLines(pasta & "registros.txt").Length)
        Assert.Equal("12345678919 0000000003 003 16/12/2026 08:03", File.ReadAllLines(pasta & "registros.txt")(2))
        Assert.Equal("3", File.ReadAllLines(pasta & "iddata_config001.ini")(3))
    End Sub

    <Fact>
    Public Sub Bobina_MostraAsContagensOuAFalha()
        Dim pasta As String = Prepara(<Memoria><Equipamento><Porta>7000</Porta><BobinaEstimativa>480</BobinaEstimativa><BobinaImpressos>20</BobinaImpressos></Equipamento></Memoria>)
        modPRINCIPAL.Main({"bobina", "1"})
        ' The remaining and printed counts are logged on two lines.
        Assert.Contains("Tickets restantes: 480" & vbNewLine & "Tickets impressos: 20", Log)

        ' Port 7001 makes the connection fail, and the failure is logged.
        File.WriteAllLines(pasta & "iddata_config001.ini", {"127.0.0.1", "7001", "1", "0", "50", "True"})
        modPRINCIPAL.Main({"bobina", "1"})
        Assert.Contains("Falha ao verificar status da bobina", Log)
    End Sub

    <Fact>
    Public Sub Comunicacao_EnviaAsConfiguracoesDeRede()
        Dim pasta As String = Prepara()
        modPRINCIPAL.Main({"comunicacao", "1"})
        Dim equipamento As XElement = Memoria.<Equipamento>.Single
        ' The network values are written into the device's Equipamento element.
        Assert.Equal("10.1.1.224", equipamento.<IP>.Value)
        Assert.Equal("255.255.255.0", equipamento.<Mascara>.Value)
        Assert.Equal("10.1.1.254", equipamento.<Gateway>.Value)
        Assert.Equal("7000", equipamento.<Porta>.Value)
        Assert.Contains("Configurações de comunicação enviadas com êxito", Log)

        ' An IP that is no address and no known name fails the connection.
        File.WriteAllLines(pasta & "iddata_config001.ini", {"192.168.0.256", "7000", "1", "0", "50", "False"})
        modPRINCIPAL.Main({"comunicacao", "1"})
        Assert.Contains("Falha ao enviar configurações de comunicação", Log)
    End Sub

End Class
