''' <summary>frmIDDATA's settings, status, security level and alarms.</summary>
Public Class ConfiguracoesTests

    <Fact>
    Public Sub Concluir_SalvaOQueFoiEditado()
        ' Prepara returns the test folder as a prefix, so file names are appended straight onto
        ' it.
        Dim pasta As String = Prepara()
        Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.No)
            frm.Show()
            ' The form loads the saved settings on Show, so these checks read the starting values.
            Assert.Equal("127.0.0.1", frm.txtIP.Text)
            ' The validation combo starts at index 1, which the ini stores as its third line.
            Assert.Equal(1, frm.cboVALIDACAO.SelectedIndex)

            frm.txtPorta.Text = "7001"
            frm.txtNSR.Text = "42"
            frm.cboVALIDACAO.SelectedIndex = 2
            frm.numSEGURANCA.Value = 80
            frm.chkDESATIVAR_ICMP.Checked = True
            ' Answering No to any dialog would still pass, because the assertion below requires
            ' that no dialog was shown at all.
            frm.btnCONCLUIR.PerformClick()

            Assert.False(frm.Visible)
            Assert.Empty(dialogos.Vistos)
        End Using
        ' The ini holds one value per line in this order: IP, port, validation index, NSR,
        ' security level, and the ICMP checkbox as its Boolean text.
        Assert.Equal({"127.0.0.1", "7001", "2", "42", "80", "True"}, File.ReadAllLines(pasta & "iddata_config001.ini"))
    End Sub

    <Fact>
    Public Sub Concluir_RecusaIPVazioPortaENSRInvalidos()
        Dim pasta As String = Prepara()
        ' The whole file is kept so the end of the test can prove that no refused attempt wrote
        ' anything.
        Dim original As String = File.ReadAllText(pasta & "iddata_config001.ini")
        Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.No)
            frm.Show()
            ' A blank space counts as an empty IP.
            frm.txtIP.Text = " "
            frm.btnCONCLUIR.PerformClick()
            Assert.Contains("Preencha o IP corretamente", Log)

            frm.txtIP.Text = "127.0.0.1"
            ' Exponent notation is refused even though it names a whole number, so the port must
            ' be plain digits.
            frm.txtPorta.Text = "1e3"
            frm.btnCONCLUIR.PerformClick()
            Assert.Contains("Preencha a porta corretamente", Log)

            frm.txtPorta.Text = "7000"
            ' This is one more than the largest unsigned 32-bit value, so the NSR is held to that
            ' range.
            frm.txtNSR.Text = "4294967296"
            frm.btnCONCLUIR.PerformClick()
            Assert.Contains("Preencha o NSR corretamente", Log)

            ' Each refusal logs its message and leaves the form open.
            Assert.True(frm.Visible)
        End Using
        Assert.Equal(original, File.ReadAllText(pasta & "iddata_config001.ini"))
    End Sub

    <Fact>
    Public Sub Fechar_PerguntaSoQuandoOsLeitoresMudaram()
        Dim pasta As String = Prepara()
        Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.Yes)
            frm.Show()
            frm.txtNSR.Text = "5"
            frm.btnCANCELAR.PerformClick()
            Assert.Empty(dialogos.Vistos)
        End Using
        Assert.Equal("0", File.ReadAllLines(pasta & "iddata_config001.ini")(3))

        Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.Yes)
            frm.Show()
            ' Changing the validation mode shows the warning label and makes Cancel ask whether to
            ' save.
            frm.cboVALIDACAO.SelectedIndex = 0
            Assert.True(frm.lblAVISO.Visible)
            frm.txtNSR.Text = "5"
            frm.btnCANCELAR.PerformClick()
            ' The Yes answer saves every field, including the NSR edited with it, as the next
            ' assertion shows.
            Assert.Single(dialogos.Vistos)
        End Using
        Assert.Equal({"127.0.0.1", "7000", "0", "5", "50", "False"}, File.ReadAllLines(pasta & "iddata_config001.ini"))

        ' Yes with a port that is refused keeps the form open and the file as it was.
        Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.Yes)
            frm.Show()
            frm.cboVALIDACAO.SelectedIndex = 2
            frm.txtPorta.Text = "porta"
            frm.btnCANCELAR.PerformClick()
            Assert.True(frm.Visible)
            Assert.Contains("Preencha a porta corretamente", Log)
        End Using
        Assert.Equal("0", File.ReadAllLines(pasta & "iddata_config001.ini")(2))
    End Sub

    <Fact>
    Public Sub ReceberStatus_EncheAGradeComOsContadores()
        Prepara(<Memoria>
                    <Equipamento><Porta>7000</Porta><StatusCutter>1</StatusCutter><CortesCutter>12</CortesCutter><TicketsImpressos>300</TicketsImpressos>
                        <BobinaEstimativa>450</BobinaEstimativa><BobinaImpressos>50</BobinaImpressos><ModuloBiometrico>1000</ModuloBiometrico></Equipamento>
                    <Usuarios><Pis>12345678919</Pis><Cartao>5</Cartao><TemplateQuantidade>1</TemplateQuantidade></Usuarios>
                    <Usuarios><Pis>98765432103</Pis></Usuarios>
                    <Registros><NSR>7</NSR></Registros>
                </Memoria>)
        Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.No)
            frm.Show()
            ' The status links sit on the third tab.
            frm.tabPanel.SelectedIndex = 2
            Clica(frm.lnkREC_STATUS)

            ' The grid has one row per counter: column 0 holds the label and column 1 the value,
            ' keyed here by label.
            Dim status = frm.dgvGRADE.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) CStr(r.Cells(1).Value))
            Assert.Equal("Habilitado", status("Cutter status"))
            Assert.Equal("12", status("Total de cortes do cutter"))
            Assert.Equal("300", status("Total de tickets impressos"))
            Assert.Equal("7", status("Total de eventos registrados"))
            ' Users are counted as Usuarios elements, so the second user with only a PIS also
            ' counts.
            Assert.Equal("2", status("Total de usuários cadastrados"))
            Assert.Equal("1", status("Total de usuários com biometria"))
            ' Free biometric slots are the module capacity minus users with templates: 1000 minus
            ' 1 gives 999.
            Assert.Equal("999", status("Disponíveis para cadastro biométrico"))
            ' Only the first user has a Cartao, so one user counts as having a card.
            Assert.Equal("1", status("Total de usuários com cartão"))
            Assert.Equal("450", status("Estimativa tickets disponíveis"))
            Assert.Equal("50", status("Tickets impressos da bobina atual"))
        End Using
    End Sub

    <Fact>
    Public Sub EnviarNivelSeguranca_GravaNoEquipamento()
        Prepara()
        Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.No)
            frm.Show()
            frm.tabPanel.SelectedIndex = 1
            frm.numSEGURANCA.Value = 70
            ' The level is written into the device's NivelSeguranca element, and a success message
            ' is logged.
            frm.cmdENVIAR_BIOMETRIA.PerformClick()
        End Using
        Assert.Equal("70", Memoria.<Equipamento>.<NivelSeguranca>.Value)
        Assert.Contains("Nível de segurança enviado com êxito", Log)
    End Sub

    <Fact>
    Public Sub VerificarAlarmes_MostraEZeraOsAlarmes()
        Prepara(<Memoria>
                    <Equipamento><Porta>7000</Porta></Equipamento>
                    <Alarmes><Nome>NoPaper</Nome><DataHora>2026-03-04T05:06:07</DataHora></Alarmes>
                    <Alarmes><Nome>Cutter_75</Nome><DataHora>2026-03-05T10:00:00</DataHora></Alarmes>
                </Memoria>)
        ' The dates read the same under a day-first culture.
        Dim cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under pt-BR the alarm time must come out day-first, so a month-first format would fail
        ' the check.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Try
            Using frm As New frmIDDATA, dialogos As New Dialogos(DialogResult.OK)
                frm.Show()
                frm.tabPanel.SelectedIndex = 1
                Clica(frm.lnkVerificarAlarmes)

                ' The alarms dialog is caught by Dialogos, and its grid is bound to a DataTable
                ' with Alarme and DataHora columns.
                Dim alarmes As DataTable = dialogos.Vistos.OfType(Of frmALARMES).Single.dgvALARMES.DataSource
                ' Each alarm code is turned into a Portuguese description, and the order of the
                ' device's list is kept.
                Assert.Equal({"Impressora sem papel", "Vida útil do Cutter atingiu 75%"}, alarmes.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Alarme"))))
                Assert.Equal("04/03/2026 05:06:07", alarmes.Rows(0)("DataHora"))
                ' Reading the alarms clears them on the device.
                Assert.Empty(Memoria.<Alarmes>)

                ' Because the first read cleared the list, a second read finds nothing and logs
                ' that there were no new events.
                Clica(frm.lnkVerificarAlarmes)
                Assert.Contains("Não houveram ocorrências desde a última verificação", Log)
            End Using
        Finally
            ' The thread culture is restored in Finally so that later tests on the thread keep
            ' their own formatting.
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

End Class
