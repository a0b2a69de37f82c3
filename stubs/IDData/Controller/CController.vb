' Stand-in for the time clock's SDK (IDData), which no package registry serves. It drives no
' device: the device's memory is one file, IDData.xml, beside the program, a DataSet written as
' XML that a user or a test writes before a run and reads after it. Every value that a Get gives
' comes from that file or from the caller. A request answers at once, so the connection never
' stays in enuConnection_WaitingResponse. Only the members that the program calls are here.
Imports System.Collections.Generic
Imports System.Data
Imports System.IO

Namespace Controller

    Public Class CController

        Private Shared ReadOnly ArquivoMemoria As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IDData.xml")

        Private _estado As enuConnectionState = enuConnectionState.enuConnection_Disconnected
        Private _registro As DataRow
        Private _usuario As DataRow
        Private _arquivoUbs As StreamWriter

#Region "Memória"

        Private Shared Sub Coluna(tabela As DataTable, nome As String, tipo As Type, Optional padrao As Object = Nothing)
            tabela.Columns.Add(nome, tipo).DefaultValue = If(padrao, DBNull.Value)
        End Sub

        ''' <summary>Reads the memory file, or gives an empty memory with the default port 7000.</summary>
        Private Shared Function LeMemoria() As DataSet
            Dim ds As New DataSet("Memoria")

            Dim eq As DataTable = ds.Tables.Add("Equipamento")
            For Each nome As String In {"IP", "Mascara", "Gateway", "Comunicacao", "EmpregadorIdentificacao", "EmpregadorCEI", "EmpregadorNome", "EmpregadorEndereco"}
                Coluna(eq, nome, GetType(String))
            Next
            Coluna(eq, "Porta", GetType(Integer), 7000)
            Coluna(eq, "DataHora", GetType(DateTime))
            For Each nome As String In {"EmpregadorTipo", "NivelSeguranca", "StatusCutter", "CortesCutter", "TicketsImpressos", "BobinaEstimativa", "BobinaImpressos", "ModuloBiometrico"}
                Coluna(eq, nome, GetType(Long), 0L)
            Next
            Coluna(eq, "LeitorTemplate", GetType(Byte()))

            Dim usuarios As DataTable = ds.Tables.Add("Usuarios")
            For Each nome As String In {"Pis", "Nome", "CodBarras"}
                Coluna(usuarios, nome, GetType(String), "")
            Next
            For Each nome As String In {"Codigo", "Cartao", "TemplateTamanho", "TemplateQuantidade"}
                Coluna(usuarios, nome, GetType(Long), 0L)
            Next
            Coluna(usuarios, "Template", GetType(Byte()))

            Dim registros As DataTable = ds.Tables.Add("Registros")
            Coluna(registros, "Tipo", GetType(Integer), 3)
            For Each nome As String In {"NSR", "Dia", "Mes", "Ano", "Hora", "Minuto"}
                Coluna(registros, nome, GetType(Long), 0L)
            Next
            Coluna(registros, "Pis", GetType(String), "")

            Dim alarmes As DataTable = ds.Tables.Add("Alarmes")
            Coluna(alarmes, "Nome", GetType(String))
            Coluna(alarmes, "DataHora", GetType(DateTime))

            If File.Exists(ArquivoMemoria) Then ds.ReadXml(ArquivoMemoria, XmlReadMode.IgnoreSchema)
            If eq.Rows.Count = 0 Then eq.Rows.Add(eq.NewRow)
            ' ReadXml leaves a value that the file omits empty; it takes its column's default.
            For Each tabela As DataTable In ds.Tables
                For Each linha As DataRow In tabela.Rows
                    For Each c As DataColumn In tabela.Columns
                        If IsDBNull(linha(c)) Then linha(c) = c.DefaultValue
                    Next
                Next
            Next
            Return ds
        End Function

        Private Shared Sub GravaMemoria(ds As DataSet)
            ds.WriteXml(ArquivoMemoria, XmlWriteMode.IgnoreSchema)
        End Sub

        Private Shared Function Equipamento(ds As DataSet) As DataRow
            Return ds.Tables("Equipamento").Rows(0)
        End Function

        ''' <summary>Gives one value of the device row when connected.</summary>
        Private Function LeContador(coluna As String, ByRef valor As UInteger) As Boolean
            If Not IsConnected() Then Return False
            valor = CUInt(Equipamento(LeMemoria())(coluna))
            Return True
        End Function

        ''' <summary>Stores the given columns of the device row when connected.</summary>
        Private Function GravaEquipamento(ParamArray colunasValores As Object()) As Boolean
            If Not IsConnected() Then Return False
            Dim ds As DataSet = LeMemoria()
            For i As Integer = 0 To colunasValores.Length - 1 Step 2
                Equipamento(ds)(CStr(colunasValores(i))) = colunasValores(i + 1)
            Next
            GravaMemoria(ds)
            Return True
        End Function

        Private Shared Function BuscaUsuario(ds As DataSet, pis As String) As DataRow
            For Each linha As DataRow In ds.Tables("Usuarios").Rows
                If CStr(linha("Pis")) = pis Then Return linha
            Next
            Return Nothing
        End Function

        Private Shared Sub PreencheUsuario(linha As DataRow, pis As String, nome As String, codigo As UInteger, codBarras As String, cartao As UInteger, tamanho As UShort, quantidade As Byte, template As Byte())
            linha("Pis") = pis
            linha("Nome") = nome
            linha("Codigo") = codigo
            linha("CodBarras") = codBarras
            linha("Cartao") = cartao
            linha("TemplateTamanho") = tamanho
            linha("TemplateQuantidade") = quantidade
            linha("Template") = If(template, CObj(DBNull.Value))
        End Sub

        Private Function ContaUsuarios(coluna As String, ByRef total As UInteger) As Boolean
            If Not IsConnected() Then Return False
            total = 0
            For Each linha As DataRow In LeMemoria().Tables("Usuarios").Rows
                If coluna = "" OrElse CLng(linha(coluna)) > 0 Then total += 1UI
            Next
            Return True
        End Function

#End Region

#Region "Conexão"

        Public Function LoadDLL(caminho As String) As Boolean
            Return File.Exists(caminho)
        End Function

        ''' <summary>Ready when the port is the device's port in memory, else NotAccessible.</summary>
        Public Function ConnectServer(tipo As enuTypeCom, ip As String, porta As Integer) As Boolean
            If porta = CInt(Equipamento(LeMemoria())("Porta")) Then
                _estado = enuConnectionState.enuConnection_Ready
            Else
                _estado = enuConnectionState.enuConnection_NotAccessible
            End If
            Return IsConnected()
        End Function

        Public Sub DisconnectServer()
            _estado = enuConnectionState.enuConnection_Disconnected
        End Sub

        Public Function GetConnectionState() As enuConnectionState
            Return _estado
        End Function

        Public Sub SetConnectionState(estado As enuConnectionState)
            _estado = estado
        End Sub

        Public Function IsConnected() As Boolean
            Return _estado = enuConnectionState.enuConnection_Ready
        End Function

#End Region

#Region "Contadores"

        Public Function RequestTotalNSR() As Boolean
            Return IsConnected()
        End Function

        ''' <summary>The highest NSR in memory.</summary>
        Public Function GetTotalNSR(ByRef total As UInteger) As Boolean
            If Not IsConnected() Then Return False
            total = 0
            For Each linha As DataRow In LeMemoria().Tables("Registros").Rows
                total = Math.Max(total, CUInt(linha("NSR")))
            Next
            Return True
        End Function

        Public Function RequestCutterStatus() As Boolean
            Return IsConnected()
        End Function

        Public Function GetCutterStatus(ByRef valor As UInteger) As Boolean
            Return LeContador("StatusCutter", valor)
        End Function

        Public Function RequestTotalCutterCuts() As Boolean
            Return IsConnected()
        End Function

        Public Function GetTotalCutterCuts(ByRef valor As UInteger) As Boolean
            Return LeContador("CortesCutter", valor)
        End Function

        Public Function RequestTotalPrinterTickets() As Boolean
            Return IsConnected()
        End Function

        Public Function GetTotalPrinterTickets(ByRef valor As UInteger) As Boolean
            Return LeContador("TicketsImpressos", valor)
        End Function

        Public Function RequestCurrentPaperRollEstimatedTickets() As Boolean
            Return IsConnected()
        End Function

        Public Function GetCurrentPaperRollEstimatedTickets(ByRef valor As UInteger) As Boolean
            Return LeContador("BobinaEstimativa", valor)
        End Function

        Public Function RequestCurrentPaperRollTicketsPrinted() As Boolean
            Return IsConnected()
        End Function

        Public Function GetCurrentPaperRollTicketsPrinted(ByRef valor As UInteger) As Boolean
            Return LeContador("BobinaImpressos", valor)
        End Function

        Public Function RequestBiometricModuleSize() As Boolean
            Return IsConnected()
        End Function

        Public Function GetBiometricModuleSize(ByRef valor As UInteger) As Boolean
            Return LeContador("ModuloBiometrico", valor)
        End Function

        Public Function RequestTotalUsers() As Boolean
            Return IsConnected()
        End Function

        Public Function GetTotalUsers(ByRef total As UInteger) As Boolean
            Return ContaUsuarios("", total)
        End Function

        Public Function RequestTotalBiometricUsers() As Boolean
            Return IsConnected()
        End Function

        Public Function GetTotalBiometricUsers(ByRef total As UInteger) As Boolean
            Return ContaUsuarios("TemplateQuantidade", total)
        End Function

        Public Function RequestTotalBarCardUsers() As Boolean
            Return IsConnected()
        End Function

        Public Function GetTotalBarCardUsers(ByRef total As UInteger) As Boolean
            Return ContaUsuarios("Cartao", total)
        End Function

#End Region

#Region "Registros"

        Public Function RequestEventByNSR(nsr As UInteger) As Boolean
            If Not IsConnected() Then Return False
            _registro = Nothing
            For Each linha As DataRow In LeMemoria().Tables("Registros").Rows
                If CUInt(linha("NSR")) = nsr Then _registro = linha
            Next
            Return True
        End Function

        ''' <summary>The record asked for by RequestEventByNSR; its type is 3 for a punch.</summary>
        Public Function GetLogType3(ByRef nsr As UInteger, ByRef tipo As Byte, ByRef dia As Byte, ByRef mes As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef pis As String) As Boolean
            If Not IsConnected() OrElse _registro Is Nothing Then Return False
            nsr = CUInt(_registro("NSR"))
            tipo = CByte(_registro("Tipo"))
            dia = CByte(_registro("Dia"))
            mes = CByte(_registro("Mes"))
            ano = CUShort(_registro("Ano"))
            hora = CByte(_registro("Hora"))
            minuto = CByte(_registro("Minuto"))
            pis = CStr(_registro("Pis"))
            Return True
        End Function

#End Region

#Region "Configurações"

        Public Function SetEmployer(tipo As Integer, identificacao As String, cei As String, nome As String, endereco As String) As Boolean
            Return GravaEquipamento("EmpregadorTipo", tipo, "EmpregadorIdentificacao", identificacao, "EmpregadorCEI", cei, "EmpregadorNome", nome, "EmpregadorEndereco", endereco)
        End Function

        Public Function SetDateTime(dia As Integer, mes As Integer, ano As Integer, hora As Integer, minuto As Integer, segundo As Integer) As Boolean
            Return GravaEquipamento("DataHora", New DateTime(ano, mes, dia, hora, minuto, segundo))
        End Function

        Public Function SetBiometricSecurity(nivel As Byte) As Boolean
            Return GravaEquipamento("NivelSeguranca", nivel)
        End Function

        ''' <summary>Stores the network settings; the values after the port are kept as given, joined by ";".</summary>
        Public Function SetREPCommunication(modo As Byte, ip As String, mascara As String, gateway As String, porta As Integer, ParamArray opcoes As Byte()) As Boolean
            Return GravaEquipamento("IP", ip, "Mascara", mascara, "Gateway", gateway, "Porta", porta, "Comunicacao", modo & ";" & String.Join(Of Byte)(";", opcoes))
        End Function

#End Region

#Region "Usuários"

        ''' <summary>Fails for a PIS that is already there.</summary>
        Public Function AddUser(pis As String, nome As String, codigo As UInteger, codBarras As String, opcao1 As Byte, cartao As UInteger, opcao2 As Byte, opcao3 As Byte, senha As String, dados As Stream, tamanho As UShort, quantidade As Byte, template As Byte()) As Boolean
            If Not IsConnected() Then Return False
            Dim ds As DataSet = LeMemoria()
            If BuscaUsuario(ds, pis) IsNot Nothing Then Return False
            Dim linha As DataRow = ds.Tables("Usuarios").NewRow
            PreencheUsuario(linha, pis, nome, codigo, codBarras, cartao, tamanho, quantidade, template)
            ds.Tables("Usuarios").Rows.Add(linha)
            GravaMemoria(ds)
            Return True
        End Function

        ''' <summary>Changes the user with pisAtual, and fails when there is none.</summary>
        Public Function ChangeUserData(pisAtual As String, pis As String, nome As String, codigo As UInteger, codBarras As String, opcao1 As Byte, cartao As UInteger, opcao2 As Byte, senha As String, dados As Stream, tamanho As UShort, quantidade As Byte, template As Byte()) As Boolean
            If Not IsConnected() Then Return False
            Dim ds As DataSet = LeMemoria()
            Dim linha As DataRow = BuscaUsuario(ds, pisAtual)
            If linha Is Nothing Then Return False
            PreencheUsuario(linha, pis, nome, codigo, codBarras, cartao, tamanho, quantidade, template)
            GravaMemoria(ds)
            Return True
        End Function

        Public Function DeleteUser(pis As String) As Boolean
            If Not IsConnected() Then Return False
            Dim ds As DataSet = LeMemoria()
            Dim linha As DataRow = BuscaUsuario(ds, pis)
            If linha Is Nothing Then Return False
            ds.Tables("Usuarios").Rows.Remove(linha)
            GravaMemoria(ds)
            Return True
        End Function

        ''' <summary>
        ''' A request to the device: True when connected. It selects the user with that PIS for
        ''' GetUserData or, when there is none, the device's empty record: a blank PIS and name,
        ''' zero codes and counts, and no template, so that GetUserData zeroes the template buffers.
        ''' </summary>
        Public Function ReadUserData(pis As String) As Boolean
            If Not IsConnected() Then Return False
            Dim usuarios As DataTable = LeMemoria().Tables("Usuarios")
            _usuario = If(BuscaUsuario(usuarios.DataSet, pis), usuarios.NewRow)
            Return True
        End Function

        ''' <summary>Selects the user at that position, counted from 1.</summary>
        Public Function RequestUserByIndex(indice As UInteger) As Boolean
            If Not IsConnected() Then Return False
            Dim usuarios As DataTable = LeMemoria().Tables("Usuarios")
            _usuario = If(indice >= 1 AndAlso indice <= usuarios.Rows.Count, usuarios.Rows(CInt(indice) - 1), Nothing)
            Return _usuario IsNot Nothing
        End Function

        ''' <summary>
        ''' Fills the outputs from the selected user. The template's first 404 bytes go into
        ''' templates1 and the next 404 into templates2.
        ''' </summary>
        Public Function GetUserData(ByRef pis As String, ByRef nome As String, ByRef codigo As UInteger, ByRef codBarras As String, ByRef opcao1 As Byte, ByRef cartao As UShort, ByRef opcao2 As Byte, ByRef senha As String, ByRef opcao3 As Byte, dados As Stream, ByRef tamanho As UShort, ByRef quantidade As Byte, templates1 As Byte(), templates2 As Byte()) As Boolean
            If Not IsConnected() OrElse _usuario Is Nothing Then Return False
            pis = CStr(_usuario("Pis"))
            nome = CStr(_usuario("Nome"))
            codigo = CUInt(_usuario("Codigo"))
            codBarras = CStr(_usuario("CodBarras"))
            cartao = CUShort(_usuario("Cartao"))
            tamanho = CUShort(_usuario("TemplateTamanho"))
            quantidade = CByte(_usuario("TemplateQuantidade"))
            Dim template As Byte() = If(IsDBNull(_usuario("Template")), New Byte() {}, CType(_usuario("Template"), Byte()))
            CopiaParte(template, 0, templates1)
            CopiaParte(template, templates1.Length, templates2)
            Return True
        End Function

        Private Shared Sub CopiaParte(origem As Byte(), inicio As Integer, destino As Byte())
            Array.Clear(destino, 0, destino.Length)
            If origem.Length > inicio Then Array.Copy(origem, inicio, destino, 0, Math.Min(destino.Length, origem.Length - inicio))
        End Sub

        ''' <summary>True, with the template waiting at the reader, when there is one.</summary>
        Public Function GetTemplates_FIM01(template As Byte(), ByRef numTemplatesFIM2 As Byte, ByRef numTemplatesFIM1 As Byte, ByRef quantidade As Byte, concatenada As Byte(), ByRef tamanho As Byte, ByRef aux1 As Byte, ByRef aux2 As Byte, ByRef leitorFIM01 As Boolean) As Boolean
            If Not IsConnected() Then Return False
            Dim leitor As Object = Equipamento(LeMemoria())("LeitorTemplate")
            If IsDBNull(leitor) OrElse CType(leitor, Byte()).Length = 0 Then Return False
            CopiaParte(CType(leitor, Byte()), 0, template)
            CopiaParte(CType(leitor, Byte()), 0, concatenada)
            numTemplatesFIM1 = 1
            quantidade = 1
            leitorFIM01 = True
            Return True
        End Function

#End Region

#Region "Arquivo USB"

        ''' <summary>Starts a plain text USERS.ubs: an employer header line, then FileClose ends it.</summary>
        Public Function CreateFile(caminho As String, total As UInteger, nome As String, identificacao As String, cei As String, endereco As String, texto As String) As Boolean
            _arquivoUbs = New StreamWriter(caminho, False)
            _arquivoUbs.WriteLine(String.Join(";", "EMPREGADOR", identificacao, cei, nome, endereco, total))
            Return True
        End Function

        ''' <summary>Writes one user line: PIS, name, code, barcode and card.</summary>
        Public Function ExportUbsUser(pis As String, nome As String, codigo As UInteger, codBarras As String, cartao As UInteger, opcao1 As Byte, senha As String, opcao2 As Byte, template As Byte(), tamanho As UInteger) As Boolean
            If _arquivoUbs Is Nothing Then Return False
            _arquivoUbs.WriteLine(String.Join(";", pis, nome, codigo, codBarras, cartao))
            Return True
        End Function

        Public Sub FileClose()
            If _arquivoUbs IsNot Nothing Then _arquivoUbs.Close()
            _arquivoUbs = Nothing
        End Sub

#End Region

#Region "Alarmes"

        ''' <summary>Month 0 when the alarm is not set; ndx is the alarm's place in the list.</summary>
        Private Function LeAlarme(alarme As String, ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            If Not IsConnected() Then Return False
            Dim alarmes As DataTable = LeMemoria().Tables("Alarmes")
            ndx = 0 : mes = 0 : dia = 0 : ano = 0 : hora = 0 : minuto = 0 : segundo = 0
            For i As Integer = 0 To alarmes.Rows.Count - 1
                If CStr(alarmes.Rows(i)("Nome")) = alarme Then
                    Dim dataHora As DateTime = CDate(alarmes.Rows(i)("DataHora"))
                    ndx = CByte(i) : mes = CByte(dataHora.Month) : dia = CByte(dataHora.Day) : ano = CUShort(dataHora.Year)
                    hora = CByte(dataHora.Hour) : minuto = CByte(dataHora.Minute) : segundo = CByte(dataHora.Second)
                End If
            Next
            Return True
        End Function

        Private Function ApagaAlarme(alarme As String) As Boolean
            If Not IsConnected() Then Return False
            Dim ds As DataSet = LeMemoria()
            For Each linha As DataRow In ds.Tables("Alarmes").Select("Nome = '" & alarme & "'")
                linha.Delete()
            Next
            GravaMemoria(ds)
            Return True
        End Function

        Public Function ReadAlarmData_24H_Pressed() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_24H_Pressed(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("24H_Pressed", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_24H_Pressed() As Boolean
            Return ApagaAlarme("24H_Pressed")
        End Function

        Public Function ReadAlarmData_USBFiscal() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_USBFiscal(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("USBFiscal", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_USBFiscal() As Boolean
            Return ApagaAlarme("USBFiscal")
        End Function

        Public Function ReadAlarmData_24H_Emitted() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_24H_Emitted(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("24H_Emitted", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_24H_Emitted() As Boolean
            Return ApagaAlarme("24H_Emitted")
        End Function

        Public Function ReadAlarmData_NoPaper() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_NoPaper(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("NoPaper", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_NoPaper() As Boolean
            Return ApagaAlarme("NoPaper")
        End Function

        Public Function ReadAlarmData_USBDados() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_USBDados(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("USBDados", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_USBDados() As Boolean
            Return ApagaAlarme("USBDados")
        End Function

        Public Function ReadAlarmData_GateOpened() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_GateOpened(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("GateOpened", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_GateOpened() As Boolean
            Return ApagaAlarme("GateOpened")
        End Function

        Public Function ReadAlarmData_PaperRoll_90() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_PaperRoll_90(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("PaperRoll_90", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_PaperRoll_90() As Boolean
            Return ApagaAlarme("PaperRoll_90")
        End Function

        Public Function ReadAlarmData_MPR_75() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_MPR_75(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("MPR_75", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_MPR_75() As Boolean
            Return ApagaAlarme("MPR_75")
        End Function

        Public Function ReadAlarmData_MPR_Full() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_MPR_Full(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("MPR_Full", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_MPR_Full() As Boolean
            Return ApagaAlarme("MPR_Full")
        End Function

        Public Function ReadAlarmData_MT_75() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_MT_75(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("MT_75", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_MT_75() As Boolean
            Return ApagaAlarme("MT_75")
        End Function

        Public Function ReadAlarmData_MT_Full() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_MT_Full(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("MT_Full", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_MT_Full() As Boolean
            Return ApagaAlarme("MT_Full")
        End Function

        Public Function ReadAlarmData_BatteryCriticalLevel() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_BatteryCriticalLevel(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("BatteryCriticalLevel", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_BatteryCriticalLevel() As Boolean
            Return ApagaAlarme("BatteryCriticalLevel")
        End Function

        Public Function ReadAlarmData_BlockViolation() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_BlockViolation(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("BlockViolation", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_BlockViolation() As Boolean
            Return ApagaAlarme("BlockViolation")
        End Function

        Public Function ReadAlarmData_UnblockSuccess() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_UnblockSuccess(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("UnblockSuccess", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_UnblockSuccess() As Boolean
            Return ApagaAlarme("UnblockSuccess")
        End Function

        Public Function ReadAlarmData_UnblockTried() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_UnblockTried(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("UnblockTried", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_UnblockTried() As Boolean
            Return ApagaAlarme("UnblockTried")
        End Function

        Public Function ReadAlarmData_Cutter_75() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_Cutter_75(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("Cutter_75", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_Cutter_75() As Boolean
            Return ApagaAlarme("Cutter_75")
        End Function

        Public Function ReadAlarmData_Cutter_Full() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_Cutter_Full(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("Cutter_Full", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_Cutter_Full() As Boolean
            Return ApagaAlarme("Cutter_Full")
        End Function

        Public Function ReadAlarmData_Printer_75() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_Printer_75(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("Printer_75", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_Printer_75() As Boolean
            Return ApagaAlarme("Printer_75")
        End Function

        Public Function ReadAlarmData_Printer_Full() As Boolean
            Return IsConnected()
        End Function
        Public Function GetAlarmData_Printer_Full(ByRef ndx As Byte, ByRef mes As Byte, ByRef dia As Byte, ByRef ano As UShort, ByRef hora As Byte, ByRef minuto As Byte, ByRef segundo As Byte) As Boolean
            Return LeAlarme("Printer_Full", ndx, mes, dia, ano, hora, minuto, segundo)
        End Function
        Public Function ClearAlarmData_Printer_Full() As Boolean
            Return ApagaAlarme("Printer_Full")
        End Function

#End Region

    End Class

End Namespace
