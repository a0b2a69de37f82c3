' Talks to a device through IDData.Controller.CController. It loads per-device settings from
' iddata_config files, turns the fixed-column emp_sai.txt and fun_sai.txt exports into company and
' employee structures, and sends them to the device over the network or into a USERS.ubs file.
' Each network operation first calls Conecta, which reloads the settings, checks the address and
' pumps messages until the tmrVerifyCommand Tick handler ends the wait from the controller's
' connection state; device requests are then paired with a Get call, with AguardaRetorno or
' SleepComDoEvents between them. meuCONFIGS, _bConnected, _conclui_conexao and cancelou are shared
' by all methods, and CancelaExecucao sets cancelou for the long loops to test between items.
' RecebeAFD reads the records after the stored NSR, appends them to registros.txt and stores the
' new NSR through SalvaConfig, while the Progresso event reports item counts to the caller.
Imports System.IO
Imports System.Threading
Imports System.Text
Imports IDData

''' <summary>
''' Owns one controller and one Windows Forms timer for its whole life, so a caller should Dispose
''' it to stop the timer and disconnect. The timer ticks only on the thread that pumps messages, so
''' the methods that connect are meant to run on a thread with a message loop.
''' </summary>
Public Class clsIDDATA
    Implements IDisposable

    ''' <summary>
    ''' One device's settings. CarregaConfigs reads them from the ini lines in the order IP, Porta,
    ''' Validacao, NSR, SegBio, DesativarICMP, and SalvaConfig writes them back in that same order.
    ''' </summary>
    Public Structure DadosConfig
        Public Codigo As Integer
        Public Porta As Integer
        Public IP As String
        Public Validacao As TipoValidacao
        ''' <summary>
        ''' Number of the last record already collected. RecebeAFD asks for records from NSR + 1 up
        ''' to the device's total and then saves the last one it wrote here.
        ''' </summary>
        Public NSR As UInteger
        Public SegBio As Byte
        ''' <summary>
        ''' When True, Conecta skips the ping check and goes straight to the controller. It is the
        ''' optional sixth ini line and stays False when the line is absent.
        ''' </summary>
        Public DesativarICMP As Boolean
    End Structure

    ''' <summary>
    ''' The numeric value is what SetEmployer receives through CInt, and ConverteFuncionarios sets
    ''' it by implicit conversion of the first character of emp_sai.txt, so "0" gives CNPJ and "1"
    ''' gives CPF.
    ''' </summary>
    Public Enum TipoIdentificadorEmpresa
        CNPJ = 0
        CPF = 1
    End Enum

    ''' <summary>
    ''' Built by ConverteEmpresa from the first line of emp_sai.txt. Callers take an empty or
    ''' missing Nome as the sign that no usable company line was read.
    ''' </summary>
    Public Structure IDDataEmpresa
        Public Nome As String
        Public CEI As String
        Public Endereco As String
        Public TipoIdentificacaoEmpresa As TipoIdentificadorEmpresa
        ''' <summary>
        ''' After ConverteEmpresa this holds only the characters IsNumeric accepts, with no mask
        ''' characters.
        ''' </summary>
        Public identificacaoEmpresa As String
    End Structure


    ''' <summary>
    ''' ConverteFuncionarios chooses it from the letter at column 95 of each employee line: I, A or
    ''' E, matched without regard to case.
    ''' </summary>
    Public Enum TipoOperacao
        Inclusao = 0
        Alteracao = 1
        Exclusao = 2
    End Enum

    ''' <summary>
    ''' ConverteFuncionarios fills the name, PIS, code, company and status fields and leaves the
    ''' three Biometria fields unset; EnviarBiometrias reads those three from the items its caller
    ''' supplies.
    ''' </summary>
    Public Structure IDDataFuncionario
        Public Nome As String
        Public Pis As String
        Public CodBarras As String
        Public TipoIdentifEmpresa As TipoIdentificadorEmpresa
        Public IdentifiEmpresa As String
        Public Status As TipoOperacao
        ''' <summary>
        ''' Both fingerprint blocks joined, in the 808-byte layout that ReceberBiometrias puts in
        ''' its Biometria column.
        ''' </summary>
        Public BiometriaConcatenada As Byte()
        Public BiometriaQuantidade As Byte
        Public BiometriaTamanho As Integer
    End Structure

    ''' <summary>
    ''' Set to True by tmrVerifyCommand_Tick when a connection attempt reaches Ready, NotAccessible
    ''' or ReadyWithError. Conecta clears it before each connection attempt and waits on it.
    ''' </summary>
    Dim _conclui_conexao As Object = False

    ''' <summary>
    ''' Reset to False at the start of every Conecta call, so a cancel takes effect only when it
    ''' arrives after the connection step of the running method.
    ''' </summary>
    Private cancelou As Boolean = False

    ''' <summary>
    ''' Loaded by New and overwritten by every successful CarregaConfigs call, including the one
    ''' inside Conecta, so its fields reflect the ini file as last read.
    ''' </summary>
    Dim meuCONFIGS As DadosConfig

    ''' <summary>
    ''' The tries of each send in EnviaEmpresas and of each employee in EnviaFuncionarios.
    ''' </summary>
    Const N_TENTATIVAS As Integer = 3

    ''' <summary>
    ''' The single controller used for every request. Conecta and the file mode of EnviaFuncionarios
    ''' call LoadDLL with RetornaDLLValida before using it.
    ''' </summary>
    Private _objController As New IDData.Controller.CController
    ''' <summary>
    ''' Written by Conecta and by the Tick handler; it reflects the last connection outcome, not a
    ''' live check.
    ''' </summary>
    Private _bConnected As Boolean

    ''' <summary>
    ''' Setting this only changes the stored flag; it neither connects nor disconnects the
    ''' controller.
    ''' </summary>
    Public Property Conectado() As Boolean
        Get
            Return _bConnected
        End Get
        Set(value As Boolean)
            _bConnected = value
        End Set
    End Property

    ''' <summary>
    ''' Polls the connection state up to 11 times, 200 ms apart, while a response is awaited, then
    ''' always waits 200 ms more. That is at least 0.2 s and at most 11 × 0.2 + 0.2 = 2.4 s. It reports
    ''' nothing, so callers must check the result of the Get call that follows.
    ''' </summary>
    Private Sub AguardaRetorno()
        For i = 0 To 10
            ' Leaves early as soon as the controller is in any state other than WaitingResponse,
            ' including error states, so a quick failure also ends the wait.
            If (_objController.GetConnectionState() <> enuConnectionState.enuConnection_WaitingResponse) Then
                Exit For
            End If
            Thread.Sleep(200)
        Next
        Thread.Sleep(200)
    End Sub
    ''' <summary>
    ''' Reads the first line of equip_saiNNN.txt, where NNN is Codigo in three digits (code 7 gives
    ''' equip_sai007.txt), and takes 17 characters from index 33, trimmed and left-padded with zeros
    ''' to 17. It gives an empty string when the file does not exist; a first line shorter than 50
    ''' characters makes Substring throw.
    ''' </summary>
    Private Function RetornaNSR() As String
        Dim nsr As New String("")

        If (File.Exists(CaminhoSistema & "equip_sai" & meuCONFIGS.Codigo.ToString("000") & ".txt")) Then
            Dim sr As New StreamReader(CaminhoSistema & "equip_sai" & meuCONFIGS.Codigo.ToString("000") & ".txt", ANSI)
            nsr = sr.ReadLine.Substring(33, 17).Trim.PadLeft(17, "0")
            sr.Close()
        End If
        Return nsr
    End Function

    ''' <summary>
    ''' Returns True on the first ping that gets a reply and False after nVezes unanswered pings.
    ''' Any exception from the ping counts as no reply. With PING_N_VEZES 5 and PING_TIMEOUT 1000,
    ''' an unreachable address costs up to about 5 s.
    ''' </summary>
    Private Function FazPing(ByVal IP As String, ByVal nVezes As Integer, ByVal pingTimeout As Integer) As Boolean
        Try
            For i = 1 To nVezes
                If My.Computer.Network.Ping(IP, pingTimeout) Then Return True
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the controller is in a usable connected state. It reloads the
    ''' settings first, so edits to the ini file take effect on the next call, then checks the
    ''' address, reuses an open connection when there is one, and otherwise opens a new one and
    ''' waits on the timer.
    ''' </summary>
    Private Function Conecta() As Boolean

        Dim cfg As DadosConfig
        ' When the ini file is missing, CarregaConfigs returns a default structure with IP Nothing
        ' and leaves meuCONFIGS as it was. Nothing fails IPAddress.TryParse and GetHostEntry then
        ' throws, so the Catch below makes the call return False.
        cfg = CarregaConfigs(meuCONFIGS.Codigo)

        cancelou = False

        Dim ipTeste As String = cfg.IP
        Dim ipValido As System.Net.IPAddress = Nothing

        If Not System.Net.IPAddress.TryParse(ipTeste, ipValido) Then
            ' A value that is not an IP literal is resolved by DNS, and the first address is used.
            ' cfg is a Structure copy, so meuCONFIGS.IP keeps the host name, and SalvaConfig
            ' writes the name back, not the resolved address. A name that does not resolve, such
            ' as a mistyped 192.168.0.256, fails the connection like an unanswered ping.
            Try
                cfg.IP = System.Net.Dns.GetHostEntry(cfg.IP).AddressList(0).ToString()
            Catch ex As Exception
                _bConnected = False
                Return _bConnected
            End Try
        End If

        ' AndAlso means no ping is sent when DesativarICMP is True.
        If (cfg.DesativarICMP = False) AndAlso FazPing(cfg.IP, PING_N_VEZES, PING_TIMEOUT) = False Then
            _bConnected = False
            Return _bConnected
        End If

        Dim cState As enuConnectionState
        cState = _objController.GetConnectionState

        ' An open connection is reused as is: no DisconnectServer, no LoadDLL and no new wait.
        If cState = enuConnectionState.enuConnection_Ready Or cState = enuConnectionState.enuConnection_ResponseReceived Then
            _bConnected = True
            Return _bConnected
        End If

        ' Any earlier session is closed before the library is loaded again, so the connection
        ' below always starts from a fresh ConnectServer.
        _objController.DisconnectServer()

        _objController.LoadDLL(RetornaDLLValida)

        ' The timer is started before ConnectServer so that the Tick handler sees the first state
        ' change after the request and can end the wait below. Mono attaches a timer only to a
        ' thread whose message queue already exists, so one pump first creates it on this thread.
        Application.DoEvents()
        _conclui_conexao = False
        tmrVerifyCommand.Start()
        ' When ConnectServer itself returns False, the wait on the timer is skipped and the method
        ' goes to the polling loop below.
        If _objController.ConnectServer(IDData.enuTypeCom.enuComLan, cfg.IP, cfg.Porta) Then
            ' The Tick handler of tmrVerifyCommand is the only code that ends this wait and sets
            ' _bConnected. A Windows Forms timer ticks only while messages are pumped on its
            ' thread, so this loop needs Application.DoEvents; without it, neither flag would ever
            ' change here.
            While _conclui_conexao = False
                Application.DoEvents()
                ' Returns at the first pump after the Tick handler sees Ready. NotAccessible and
                ' ReadyWithError end the loop with _bConnected left False, which leads to the
                ' polling below.
                If _bConnected Then Return True
            End While
        End If

        ' Checks IsConnected up to 101 times, 100 ms apart, so at most about 10 s. The loop only
        ' waits; the value returned is still whatever the Tick handler last put in _bConnected.
        For i = 0 To 100
            If _objController.IsConnected = False Then
                Thread.Sleep(100)
            Else
                Exit For
            End If
        Next
        Return _bConnected
    End Function

    ''' <summary>
    ''' 200 ms interval, created stopped. Conecta starts it, the Tick handler restarts it, and only
    ''' Dispose stops it for good, so it keeps running after a connection is made.
    ''' </summary>
    Private WithEvents tmrVerifyCommand As New System.Windows.Forms.Timer() With {.Interval = 200, .Enabled = False}

    ''' <summary>
    ''' Maps the controller's connection state to _bConnected and to the end of Conecta's wait.
    ''' Because the timer keeps running after connecting, the Ready resets below also happen between
    ''' later requests.
    ''' </summary>
    Private Sub tmrVerifyCommand_Tick(sender As Object, e As EventArgs) Handles tmrVerifyCommand.Tick
        ' Stopping at entry and starting again at the end restarts the 200 ms count from the end
        ' of each handler run.
        tmrVerifyCommand.Stop()

        Select Case _objController.GetConnectionState
            ' These states mark the link as down but do not set _conclui_conexao, so a waiting
            ' Conecta keeps pumping.
            Case enuConnectionState.enuConnection_Disconnected, enuConnectionState.enuConnection_WaitingToClose
                _bConnected = False

            Case enuConnectionState.enuConnection_WaitingToOpen
                _bConnected = False

            ' The controller is moved to WaitingToClose and the wait ends with a failure result.
            Case enuConnectionState.enuConnection_NotAccessible
                _objController.SetConnectionState(enuConnectionState.enuConnection_WaitingToClose)
                _bConnected = False
                _conclui_conexao = True

            Case enuConnectionState.enuConnection_Ready
                _bConnected = True
                _conclui_conexao = True

            ' Nothing to do while a reply is pending; AguardaRetorno watches this state on its
            ' own.
            Case enuConnectionState.enuConnection_WaitingResponse

            ' A received reply or a command in progress is set back to Ready without touching
            ' either flag.
            Case enuConnectionState.enuConnection_ResponseReceived
                _objController.SetConnectionState(enuConnectionState.enuConnection_Ready)

            Case enuConnectionState.enuConnection_ProcessingCommand
                _objController.SetConnectionState(enuConnectionState.enuConnection_Ready)

            ' Ends Conecta's wait but leaves _bConnected at its current value.
            Case enuConnectionState.enuConnection_ReadyWithError
                _objController.SetConnectionState(enuConnectionState.enuConnection_WaitingToClose)
                _conclui_conexao = True

        End Select
        tmrVerifyCommand.Start()

    End Sub

#Region "Varios"

    ''' <summary>
    ''' Windows code page 1252, used to read the exports and ini files and to write registros.txt
    ''' and envio_ok.txt. SalvaConfig and config_arquivo use the StreamWriter default, UTF-8 without
    ''' a byte order mark, which matches 1252 for plain ASCII content.
    ''' </summary>
    Private ANSI As Encoding = Encoding.GetEncoding(1252)
    Const PING_N_VEZES As Integer = 5
    Const PING_TIMEOUT As Integer = 1000

#End Region

#Region "Verificar NSR"

    ''' <summary>
    ''' Only the first line of emp_sai.txt is used: column 0 is the type flag, 1 to 14 the
    ''' identifier, 70 to 169 the address, 271 to 282 the CEI and 286 to 435 the name. It returns
    ''' Nothing, a default structure, when the file is missing or empty.
    ''' </summary>
    Private Function ConverteEmpresa() As IDDataEmpresa
        Dim emp As New IDDataEmpresa
        If File.Exists(CaminhoSistema & "emp_sai.txt") = False Then Return Nothing
        Dim sr As New StreamReader(CaminhoSistema & "emp_sai.txt", ANSI)
        Dim linha As New String("")
        If sr.EndOfStream = False Then
            linha = sr.ReadLine()
            ' An empty first line makes this Substring throw, and that exception is not caught
            ' here.
            If linha.Substring(0, 1) = "1" Then
                emp.TipoIdentificacaoEmpresa = TipoIdentificadorEmpresa.CPF
            Else
                emp.TipoIdentificacaoEmpresa = TipoIdentificadorEmpresa.CNPJ
            End If
            ' The name is read first, so a line shorter than 436 characters throws before any of
            ' these fields is set. Nome then stays Nothing, and callers report the company file as
            ' not found.
            Try
                emp.Nome = linha.Substring(286, 150).Trim
                emp.CEI = linha.Substring(271, 12).Trim
                emp.identificacaoEmpresa = ColocaMascara(linha.Substring(1, 14), emp.TipoIdentificacaoEmpresa = TipoIdentificadorEmpresa.CPF)

                Dim str As String = String.Empty
                ' Removes the characters ColocaMascara added, so only the digits go to SetEmployer
                ' and CreateFile.
                For Each c As Char In emp.identificacaoEmpresa.ToCharArray
                    If IsNumeric(c) Then str &= c
                Next
                emp.identificacaoEmpresa = str

                emp.Endereco = linha.Substring(70, 100).Trim

            Catch ex As Exception

            End Try
            sr.Close()
            Return emp
        Else
            sr.Close()
            Return Nothing
        End If
    End Function

#End Region

#Region "Enviar Lista Empregados"

    ''' <summary>
    ''' Runs tempo \ 100 passes of 100 ms, pumping messages after each one. Integer division means
    ''' 500 gives 5 passes, 150 gives 1, and any value under 100 gives none.
    ''' </summary>
    Private Sub SleepComDoEvents(ByVal tempo As Integer)
        For i As Integer = 1 To (tempo \ 100)
            Threading.Thread.Sleep(100)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Builds a fixed-length array of Qtd bytes from Valor's characters, cutting longer text and
    ''' leaving unused places at 0. For example, Qtd 5 and "AB" give 65, 66, 0, 0, 0. Qtd 0 gives an
    ''' empty array. A character whose code is above 255 does not fit in a Byte and throws
    ''' OverflowException.
    ''' </summary>
    Private Function RetornaArray(ByVal Qtd As Integer, ByVal Valor As String) As Byte()
        If Qtd < Valor.Length Then Valor = Valor.Substring(0, Qtd)
        Dim ValorBruto(Qtd - 1) As Byte
        Dim nLinha As Integer = Valor.Length - 1
        For i As Integer = 0 To nLinha
            ValorBruto(i) = AscW(Valor.Substring(i, 1))
        Next
        Return ValorBruto
    End Function

#End Region

#Region "Enviar Nsr (recebe registros)"

    ''' <summary>
    ''' Passo counts from 1 up to Total. Some callers pass Mensagem with its {0} and {1}
    ''' placeholders still unfilled, and others pass an empty string.
    ''' </summary>
    Public Event Progresso(Mensagem As String, Total As Integer, Passo As Integer)

    ''' <summary>
    ''' Each line of fun_sai.txt becomes one employee: columns 0 to 19 the code, 24 to 73 the name,
    ''' 74 to 84 the PIS and 95 the operation letter. The company type and identifier come from the
    ''' first line of emp_sai.txt. Returns Nothing when fun_sai.txt is missing or no line was kept.
    ''' </summary>
    Public Function ConverteFuncionarios() As List(Of IDDataFuncionario)
        ' f is a Structure reused for every line, and flist.Add stores a copy of it, so changing f
        ' afterwards does not alter items already in the list.
        Dim f As New IDDataFuncionario
        Dim flist As New List(Of IDDataFuncionario)

        If File.Exists(CaminhoSistema & "fun_sai.txt") = False Then Return Nothing
        ' Only fun_sai.txt is checked first; a missing emp_sai.txt makes this constructor throw
        ' FileNotFoundException to the caller.
        Dim sr2 As New StreamReader(CaminhoSistema & "emp_sai.txt", ANSI)
        Dim sr As New StreamReader(CaminhoSistema & "fun_sai.txt", ANSI)
        ' The readers are closed also when a line throws.
        Try
            Dim linhaEmpresa As String = sr2.ReadLine
            Dim linha As New String("")

            While sr.EndOfStream = False
                linha = sr.ReadLine
                ' Lines shorter than 10 characters, blank ones included, are skipped. Lines of 10
                ' to 95 characters reach the Substring calls and throw; the Finally closes both
                ' readers and the exception goes to the caller.
                If linha.Length < 10 Then Continue While

                f.Nome = linha.Substring(24, 50).Trim
                f.CodBarras = linha.Substring(0, 20).Trim
                ' Short PIS values are padded with zeros, so "123" becomes "00000000123".
                f.Pis = linha.Substring(74, 11).Trim.PadLeft(11, "0")
                f.TipoIdentifEmpresa = linhaEmpresa.Substring(0, 1)
                f.IdentifiEmpresa = ColocaMascara(linhaEmpresa.Substring(1, 14), f.TipoIdentifEmpresa = TipoIdentificadorEmpresa.CPF).Trim

                Select Case linha.Substring(95, 1).ToUpper
                    Case "I"
                        f.Status = TipoOperacao.Inclusao
                    Case "A"
                        f.Status = TipoOperacao.Alteracao
                    Case "E"
                        f.Status = TipoOperacao.Exclusao
                End Select

                flist.Add(f)
                ' The cancel check comes after Add, so the lines read before the cancel are still
                ' returned.
                If cancelou Then Exit While
            End While
        Finally
            sr.Close()
            sr2.Close()
        End Try

        If flist.Count > 0 Then
            Return flist
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' When the ini file is missing, CarregaConfigs returns a default structure and this sets
    ''' meuCONFIGS to it, so Codigo becomes 0 and later reloads look for iddata_config000.ini.
    ''' </summary>
    Public Sub New(ByVal Codigo As Integer)
        meuCONFIGS = CarregaConfigs(Codigo)
    End Sub

    ''' <summary>
    ''' The file name puts Codigo in three digits, so code 12 reads iddata_config012.ini. A value
    ''' that cannot be converted makes CInt, CByte, CUInt or CBool throw to the caller. On success
    ''' it also replaces meuCONFIGS.
    ''' </summary>
    Public Function CarregaConfigs(Codigo As Integer) As DadosConfig
        Dim confg As New DadosConfig

        If File.Exists(CaminhoSistema & "iddata_config" & Codigo.ToString("000") & ".ini") = False Then Return Nothing

        Dim sr As New StreamReader(CaminhoSistema & "iddata_config" & Codigo.ToString("000") & ".ini", ANSI)
        confg.Codigo = Codigo
        confg.IP = sr.ReadLine()
        confg.Porta = CInt(sr.ReadLine())
        confg.Validacao = CByte(sr.ReadLine())
        confg.NSR = CUInt(sr.ReadLine())
        confg.SegBio = CByte(sr.ReadLine())
        ' Files with only five lines are still read, and DesativarICMP then stays False.
        If Not sr.EndOfStream Then confg.DesativarICMP = CBool(sr.ReadLine())

        sr.Close()

        meuCONFIGS = confg

        Return confg

    End Function

    ''' <summary>
    ''' Returns an empty string on success or a failure text. The company line is read before
    ''' connecting, so a missing company file never opens a connection.
    ''' </summary>
    Public Function EnviaEmpresas() As String

        Dim empresa As IDDataEmpresa = ConverteEmpresa()
        CarregaConfigs(meuCONFIGS.Codigo)

        If String.IsNullOrEmpty(empresa.Nome) Then Return "Arquivo de empresa não encontrado"
        If Not Conecta() Then Return "Falha ao conectar com o equipamento"

        ' Up to N_TENTATIVAS calls with no pause between them. A call that returns False or throws
        ' simply uses up a try.
        For i = 1 To N_TENTATIVAS
            Try
                ' The CEI sent is "0" followed by its digits, so "12-3" gives "0123" and an empty
                ' CEI gives "0".
                Dim cei As String = "0"
                If empresa.CEI <> "" Then
                    For cein = 0 To empresa.CEI.Length - 1
                        If IsNumeric(empresa.CEI.Substring(cein, 1)) Then cei = cei & empresa.CEI.Substring(cein, 1)
                    Next
                End If

                If _objController.SetEmployer(CInt(empresa.TipoIdentificacaoEmpresa), empresa.identificacaoEmpresa, cei, empresa.Nome, empresa.Endereco) Then
                    Return ""
                End If
            Catch ex As Exception

            End Try

        Next


        Return "Falha ao enviar empresa"

    End Function

    Public Function EnviaDataHora() As String

        Try
            If Conecta() Then
                ' Day and month come from Now.Date and the year and time from Now; the device's
                ' Set call result decides success.
                If _objController.SetDateTime(Now.Date.Day, Now.Date.Month, Now.Year, Now.Hour, Now.Minute, Now.Second) Then Return ""
            End If
        Catch ex As Exception

        End Try
        Return "Falha ao enviar data e Hora"
    End Function

    ''' <summary>
    ''' Only raises the flag; each long loop notices it at its next check, and the next Conecta
    ''' clears it again.
    ''' </summary>
    Public Sub CancelaExecucao()
        cancelou = True
    End Sub

    Public Function SetaComm() As Boolean
        If Not Conecta() Then Return False
        ' Sends fixed literal network settings rather than anything from meuCONFIGS, and returns
        ' the controller's result without AguardaRetorno.
        Return _objController.SetREPCommunication(1, "10.1.1.224", "255.255.255.0", "10.1.1.254", 7000, 0, 0, 1, 0, 0)
    End Function

    ''' <summary>
    ''' Problems are shown to the user or passed to GeraLog; nothing is returned, so a caller cannot
    ''' tell from this call whether records were collected.
    ''' </summary>
    Public Sub RecebeAFD()
        Dim Empresa = ConverteEmpresa()
        If Not Conecta() Then
            Mensagem("Falha ao conectar com o equipamento", MsgBoxStyle.Critical)
            Return
        End If
        Try

            Dim I As Integer
            Dim rsEQUIP_SAI As New StringBuilder
            Dim _nsr As UInteger
            Dim tentativas As Integer = 0

            If _objController.RequestTotalNSR Then
                tentativas = 0
                ' _nsr is a UInteger, so this loops while it is 0. The check allows six reads 250
                ' ms apart, about 1.5 s, before leaving without writing registros.txt or changing
                ' the stored NSR.
                Do While _nsr <= 0
                    If (tentativas > 5) Then Exit Sub

                    _objController.GetTotalNSR(_nsr)
                    If (_nsr > 0) Then Exit Do

                    Threading.Thread.Sleep(250)
                    tentativas = tentativas + 1
                Loop
            End If

            Dim linha As New StringBuilder
            ' Starts at the stored NSR, so a run that writes no record saves the same value back.
            Dim nsrConfig As UInteger = meuCONFIGS.NSR

            Dim _dia As Byte
            Dim _motivo As Byte
            Dim _mes As Byte
            Dim _ano As UInt16
            Dim _hora As Byte
            Dim _minuto As Byte
            Dim _nsrLido As UInt32


            Dim contador As Integer = 0

            For I = (meuCONFIGS.NSR + 1) To CInt(_nsr)

                contador += 1
                RaiseEvent Progresso("", CInt(_nsr - meuCONFIGS.NSR), contador)

                Dim _pis As String = String.Empty
                Dim _nsr_controle As New List(Of Integer)

                ' Cancelling leaves the loop, but the lines gathered so far are still written and
                ' the NSR is still saved below.
                If cancelou Then Exit For

                _dia = 0
                _motivo = 0
                ' Each record gets its own retries.
                tentativas = 0

                ' When the request is refused, the record is skipped and nsrConfig does not move.
                If _objController.RequestEventByNSR(I) Then

                    AguardaRetorno()

                    While True

                        _nsrLido = I
                        _motivo = 0
                        _mes = 0
                        _hora = 0
                        _minuto = 0
                        _dia = 0

                        _objController.GetLogType3(_nsrLido, _motivo, _dia, _mes, _ano, _hora, _minuto, _pis)

                        If _motivo = 3 AndAlso _dia > 0 AndAlso _nsrLido = I AndAlso Not _nsr_controle.Contains(_nsrLido) Then
                            Exit While
                        End If

                        ' Any motive other than 0 or 3 skips the record at once. Motive 0 is read
                        ' again: the check lets 12 reads, 11 pauses of 250 ms, about 2.75 s,
                        ' before the record is skipped.
                        If _motivo <> 3 And _motivo <> 0 Then Continue For
                        If tentativas > 10 Then
                            _dia = 0
                            Continue For
                        End If
                        tentativas = tentativas + 1
                        Threading.Thread.Sleep(250)
                    End While

                    If _dia > 0 And _motivo = 3 Then
                        _nsr_controle.Add(_nsrLido)
                        ' Each line has fixed columns: an 11-digit PIS, space, 10-digit NSR,
                        ' space, 3-digit motive, space, the date as dd/MM/yyyy, space, then HH:mm.
                        ' For example, NSR 42 with motive 3 gives
                        ' "… 0000000042 003 dd/MM/yyyy HH:mm".
                        linha.Length = 0
                        ' A PIS longer than 11 characters keeps its last 11, so "123456789012"
                        ' gives "23456789012"; a shorter one is padded, so "123" gives
                        ' "00000000123".
                        linha.Append(_pis.PadLeft(11, "0").Substring(Math.Max(_pis.Length, 11) - 11))
                        linha.Append(" ")
                        linha.Append(I.ToString.PadLeft(10, "0"))
                        linha.Append(" ")
                        linha.Append(_motivo.ToString.PadLeft(3, "0"))
                        linha.Append(" ")
                        linha.Append(_dia.ToString.PadLeft(2, "0"))
                        linha.Append("/")
                        linha.Append(_mes.ToString.PadLeft(2, "0"))
                        linha.Append("/")
                        ' Keeps the last four characters of the year. A year with fewer than four
                        ' digits makes Substring throw, which ends the run through the outer Catch
                        ' with nothing written.
                        linha.Append((_ano.ToString.Substring(_ano.ToString.Length - 4)))
                        linha.Append(" ")
                        linha.Append(_hora.ToString.PadLeft(2, "0"))
                        linha.Append(":")
                        linha.Append(_minuto.ToString.PadLeft(2, "0"))
                        rsEQUIP_SAI.AppendLine(linha.ToString)
                    End If
                    ' This line is reached only through the Exit While above, which needs motive
                    ' 3, a nonzero _dia and a matching NSR. So nsrConfig advances only to records
                    ' that were written. A skipped NSR below a later written one is not asked for
                    ' again on the next run.
                    nsrConfig = I
                End If
            Next

            ' Appends, so each run adds to registros.txt. Writing happens once after the loop, so
            ' an exception before this point loses the collected lines and keeps the old NSR.
            Dim ArquivoREgistros As New StreamWriter(CaminhoSistema & "registros.txt", True, ANSI)
            ArquivoREgistros.Write(rsEQUIP_SAI.ToString)
            ArquivoREgistros.Close()
            ArquivoREgistros.Dispose()

            SalvaConfig(meuCONFIGS.Codigo, nsrConfig, meuCONFIGS.IP, meuCONFIGS.Porta, meuCONFIGS.Validacao, meuCONFIGS.SegBio, meuCONFIGS.DesativarICMP)

        Catch ex As Exception
            GeraLog(ex.Message, ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Shared, so it needs no instance. It overwrites the whole file in the order CarregaConfigs
    ''' reads, and writes the Boolean as True or False, which CBool reads back. It returns True
    ''' whenever it finishes; write errors throw to the caller.
    ''' </summary>
    Public Shared Function SalvaConfig(codigo As Integer, nsr As UInteger, ip As String, porta As Integer, validacao As Integer, segbio As Byte, desativarICMP As Boolean) As Boolean
        Dim swr As New StreamWriter(CaminhoSistema & "iddata_config" & codigo.ToString("000") & ".ini", False)
        With swr
            .WriteLine(ip)
            .WriteLine(porta)
            .WriteLine(validacao)
            .WriteLine(nsr)
            .WriteLine(segbio.ToString)
            .WriteLine(desativarICMP.ToString)
        End With
        swr.Close()
        Return True
    End Function

#End Region

#Region "Envio/Recebimento do Nível de Segurança"

    ''' <summary>
    ''' Sends the level as given and returns the controller's result without waiting through
    ''' AguardaRetorno.
    ''' </summary>
    Public Function EnviaNivelSeguranca(Nivel As Byte) As Boolean
        If Not Conecta() Then
            Mensagem("Falha ao conectar com o equipamento", MsgBoxStyle.Critical)
            Return False
        End If
        Return _objController.SetBiometricSecurity(Nivel)
    End Function

#End Region

#Region "Envio Lista Funcionários"

    ''' <summary>
    ''' With ArquivoTexto False, each employee is added, changed or deleted on the device according
    ''' to Status. With True, a USERS.ubs file is created in caminhoUBS and every employee not
    ''' marked Exclusao is exported into it. envio_ok.txt lists the PIS of each employee handled,
    ''' and the return is an empty string or the collected messages.
    ''' </summary>
    Public Function EnviaFuncionarios(ByVal ArquivoTexto As Boolean, caminhoUBS As String) As String

        ' Truncated at the start of every call, so it lists only this run's employees even when
        ' the run stops early.
        Dim swr_EnvioOK As New StreamWriter(CaminhoSistema & "envio_ok.txt", False, ANSI)

        Dim swr_Config_Arquivo As New StreamWriter(CaminhoSistema & "config_arquivo" & meuCONFIGS.Codigo.ToString("000") & ".ini", False)
        ' Both files are closed on every way out; an error that ends the run is its message.
        Try
            Dim listaF = ConverteFuncionarios()

            Dim mensagem As New StringBuilder

            Dim qtdeErros As Integer = 0
            Dim qtdeProcessados As Integer = 0

            CarregaConfigs(meuCONFIGS.Codigo)

            Dim Pis_invalido As Boolean = False
            Dim sucesso As Boolean = False
            Dim NumTemplatesFIM1 As UShort
            Dim NumTemplatesFIM2 As Byte
            ' Upper bound 403, so 404 bytes each, the same size ReceberBiometrias uses.
            Dim Templates_FIM1(403) As Byte
            Dim Templates_FIM2(403) As Byte

            Dim BioConcatenada(0) As Byte

            ' Early returns inside the Try still run the Finally, which closes both writers.
            If listaF Is Nothing Then Return "Arquivo de funcionários não encontrado"

            'GARANTE QUE DASA O COMANDO DE ENVIO
            If ArquivoTexto = False Then
                If Not Conecta() Then Return "Falha ao conectar com o equipamento"
            Else
                Dim empresa = ConverteEmpresa()
                CarregaConfigs(meuCONFIGS.Codigo)
                If String.IsNullOrEmpty(empresa.Nome) Then Return "Arquivo de empresa não encontrado"

                ' Same CEI rule as EnviaEmpresas: "0" followed by the CEI's digits.
                Dim cei As String = "0"

                If empresa.CEI <> "" Then
                    For i = 0 To empresa.CEI.Length - 1
                        If IsNumeric(empresa.CEI.Substring(i, 1)) Then cei = cei & empresa.CEI.Substring(i, 1)
                    Next
                End If
                _objController.LoadDLL(RetornaDLLValida)
                ' In file mode there is no Conecta; the library is loaded here and the file header
                ' gets the company data and the employee count.
                _objController.CreateFile(caminhoUBS & "\USERS.ubs", CUInt(listaF.Count), empresa.Nome, empresa.identificacaoEmpresa, cei, empresa.Endereco, "")

            End If

            For Each f As IDDataFuncionario In listaF

                qtdeProcessados += 1
                ' sucesso holds the last controller result. Only True adds the PIS to envio_ok.txt at
                ' the end of the iteration. In file mode it stays False, and the PIS is written right
                ' after the export instead.
                sucesso = False
                RaiseEvent Progresso("", listaF.Count, qtdeProcessados)

                ' A try that ends without an exception leaves this loop even when sucesso is
                ' False; only an exception leads to another try.
                For i = 1 To N_TENTATIVAS

                    Try

                        Dim s As String = ""
                        Dim matr_aux As String = ""

                        ' Keeps only the digits of the code: "A-123" gives "123" for both the
                        ' keyboard number s and the code matr_aux.
                        For Each c As Char In f.CodBarras.ToCharArray
                            If IsNumeric(c) Then
                                s += c
                            End If
                        Next

                        matr_aux = s

                        ' SomenteBarras clears the keyboard number, so 0 is sent for it;
                        ' SomenteTeclado clears the code text instead. Any other mode keeps both.
                        If meuCONFIGS.Validacao = TipoValidacao.SomenteBarras Then
                            s = ""
                        ElseIf meuCONFIGS.Validacao = TipoValidacao.SomenteTeclado Then
                            matr_aux = ""
                        End If

                        Dim matricula As UInteger


                        ' An empty or oversized s becomes "0", so the CUInt(s) calls below always
                        ' get text they can convert.
                        If Not UInteger.TryParse(s, matricula) Then s = "0"

                        Dim pisNumero As Long

                        ' Pis_invalido is never reset, so one employee with a zero or blank PIS
                        ' sets it for the rest of the run.
                        If Long.TryParse(f.Pis, pisNumero) Then
                            If pisNumero = 0 Then
                                Pis_invalido = True
                            End If
                        Else
                            If f.Pis.Trim = "" Then
                                Pis_invalido = True
                            End If
                        End If

                        ' A PIS that ValidaPis rejects adds a message and an error, and leaves the
                        ' try loop without sending; sucesso stays False, so the PIS is not written
                        ' to envio_ok.txt.
                        If Not ValidaPis(f.Pis) Then
                            mensagem.AppendLine("O funcionário '" & f.Nome & "' possui PIS/PASEP inválido")
                            qtdeErros += 1
                            Exit For
                        End If

                        f.Nome = Tira_Acentos(f.Nome).Replace("´", "")
                        Dim nome As String = ""
                        For Each c As Char In f.Nome.ToCharArray
                            ' Keeps letters, digits, spaces, commas and dots, then cuts to 52
                            ' characters, the name buffer size used when reading from the device.
                            If Char.IsLetter(c) Or Char.IsDigit(c) Or c = " " Or c = "," Or c = "." Then nome += c
                        Next
                        If nome.Length > 52 Then nome = nome.Substring(0, 52)

                        Dim Cod_Barras As UShort
                        ' Cod_Barras becomes 0 when matr_aux is empty or above 65535; "70000"
                        ' gives 0.
                        UShort.TryParse(matr_aux, Cod_Barras)

                        If Not ArquivoTexto Then

                            Select Case f.Status

                                Case TipoOperacao.Inclusao

                                    ' A new user is added with a zero-length template block.
                                    Array.Resize(BioConcatenada, 0)
                                    sucesso = _objController.AddUser(f.Pis, nome, CUInt(s), matr_aux, CByte(0), CUInt(Cod_Barras), CByte(0), 4, "", Nothing, 0, 0, BioConcatenada)

                                Case TipoOperacao.Alteracao

                                    'Necessário ler, checar eventuais excluídos, alterar se encontrado
                                    sucesso = _objController.ReadUserData(f.Pis)
                                    AguardaRetorno()

                                    If sucesso Then
                                        Dim s_aux1 As New String(" ", 11)
                                        Dim s_aux2 As New String(" ", 52)
                                        Dim u_aux As UInteger = 0
                                        Dim s_aux3 As New String(" ", 20)
                                        Dim b_aux1 As Byte = 0
                                        Dim us_aux As UInt16 = 0US
                                        Dim b_aux2 As Byte = 0
                                        Dim s_aux4 As String = New String(" ", 8)
                                        Dim biometria As New IO.MemoryStream

                                        sucesso = _objController.GetUserData(s_aux1, s_aux2, u_aux, s_aux3, b_aux1, us_aux, b_aux2, s_aux4, 0, biometria, NumTemplatesFIM1, NumTemplatesFIM2, Templates_FIM1, Templates_FIM2)
                                    End If

                                    ' When the read fails, zero counts and cleared arrays are
                                    ' used, so the change goes out without templates.
                                    If Not sucesso Then
                                        NumTemplatesFIM1 = 0
                                        NumTemplatesFIM2 = 0
                                        Array.Clear(Templates_FIM1, 0, Templates_FIM1.Length)
                                        Array.Clear(Templates_FIM2, 0, Templates_FIM2.Length)
                                    Else
                                        ' Templates_FIM1 went in as GetUserData's 13th argument and
                                        ' Templates_FIM2 as the 14th. The block is therefore the 13th
                                        ' argument's bytes at offsets 0 to 403, then the 14th's, 808
                                        ' bytes in all. ReceberBiometrias builds the same layout.
                                        Array.Resize(BioConcatenada, (Templates_FIM1.Length + Templates_FIM2.Length))
                                        Array.Copy(Templates_FIM1, BioConcatenada, Templates_FIM1.Length)
                                        Array.ConstrainedCopy(Templates_FIM2, 0, BioConcatenada, Templates_FIM1.Length, Templates_FIM2.Length)
                                    End If

                                    ' The PIS is passed both as the key and as the new value, so
                                    ' the user keeps the same PIS.
                                    sucesso = _objController.ChangeUserData(f.Pis, f.Pis, nome, CUInt(s), matr_aux, CByte(0), Cod_Barras, CByte(0), "", Nothing, NumTemplatesFIM1, NumTemplatesFIM2, BioConcatenada)

                                Case TipoOperacao.Exclusao

                                    sucesso = _objController.DeleteUser(f.Pis)

                            End Select
                            ' Waits for the reply of whichever command ran before moving on to the
                            ' next employee.
                            AguardaRetorno()
                        Else
                            ' Inside this branch ArquivoTexto is True, so the test only leaves out
                            ' entries marked Exclusao from the file.
                            If ArquivoTexto And f.Status <> TipoOperacao.Exclusao Then
                                Array.Resize(BioConcatenada, 2)
                                _objController.ExportUbsUser(f.Pis, f.Nome, CUInt(s), f.CodBarras, CUInt(Cod_Barras), CByte(0), "", 7, BioConcatenada, 0UI)
                                swr_EnvioOK.WriteLine(TiraZerosEsquerda(f.Pis.Trim))
                            End If
                        End If
                        Exit For
                    Catch ex As Exception
                        qtdeErros += 1
                        mensagem.AppendLine(ex.Message)
                    End Try
                Next

                ' Once 10 errors have built up, the run stops after the current employee with a
                ' closing note.
                If mensagem.ToString.Trim.ToLower <> "" AndAlso qtdeErros >= 10 Then
                    mensagem.AppendLine("Outros erros foram encontrados. Corrija os erros acima e tente novamente")
                    Exit For
                End If

                If sucesso = True Then swr_EnvioOK.WriteLine(TiraZerosEsquerda(f.Pis.Trim))


                ' Checked after the employee is recorded, so cancelling stops before the next one.
                If cancelou Then
                    mensagem.Append("Operação Cancelada")
                    Exit For
                End If

            Next

            If Pis_invalido And mensagem.ToString = "Operação Cancelada" Then
                mensagem.Append("Alguns funcionários não possuem PIS configurado. Verifique os cadastros para fazer o envio")
            End If

            ''isto não é 100 % garantia, porém, pode avisar o dia em que estiver funcionando para alguns usuarios 
            ''e os demais ainda nao estiver, pode-se customizar de acordo com a necessidade de cada um
            swr_Config_Arquivo.WriteLine(CInt(ArquivoTexto))

            ' The line written just above is CInt(ArquivoTexto). In Visual Basic CInt(True) is -1, so
            ' the file holds -1 after a USB export and 0 after a network send.
            ' FileClose completes USERS.ubs and applies only in file mode.
            If ArquivoTexto Then _objController.FileClose()

            If mensagem.Length > 0 Then
                Return mensagem.ToString
            End If
            Return ""
        Catch ex As Exception
            ' Errors thrown outside the per-employee tries, for example from ConverteFuncionarios,
            ' come back as the returned text.
            Return ex.Message
        Finally
            swr_Config_Arquivo.Close()
            swr_EnvioOK.Close()
        End Try

    End Function
#End Region

#Region "Verifica Bobina de Papel"
    ''' <summary>
    ''' Returns an empty string when both counts were read, otherwise the failure text. restantes
    ''' may already hold a value when the second query fails.
    ''' </summary>
    Function StatusBobina(ByRef restantes As Integer, ByRef impressos As Integer) As String
        Dim msg = "Falha ao verificar status da bobina"
        Try

            If Conecta() Then

                ' Each query is a Request, then AguardaRetorno, then the matching Get; a refused
                ' Request or a failed Get ends the call with the failure text.
                If _objController.RequestCurrentPaperRollEstimatedTickets Then
                    AguardaRetorno()
                    If _objController.GetCurrentPaperRollEstimatedTickets(restantes) = False Then
                        Return msg
                    End If
                Else
                    Return msg
                End If

                If _objController.RequestCurrentPaperRollTicketsPrinted Then
                    AguardaRetorno()
                    If _objController.GetCurrentPaperRollTicketsPrinted(impressos) = False Then
                        Return msg
                    End If
                Else
                    Return msg
                End If

                Return String.Empty
            End If
        Catch ex As Exception
            ' Exceptions go to GravaErro and the caller sees only the failure text.
            GravaErro(ex)
        End Try

        Return msg
    End Function
#End Region

#Region "Status REP"
    ''' <summary>
    ''' Fills tabela with one name and value row for each of ten queries, in the order below. Any
    ''' refused request or failed Get returns False with the rows read so far. When Conecta fails,
    ''' tabela keeps the caller's value.
    ''' </summary>
    Public Function ListaStatusREP(ByRef tabela As DataTable) As Boolean
        ' Reused for every query; each Get call overwrites it before it is read.
        Dim _uinteger As UInteger

        Try
            If Conecta() Then

                tabela = New DataTable
                tabela.Columns.Add("config", GetType(String))
                tabela.Columns.Add("valor", GetType(String))

                Dim status As String

                'Status do cutter
                If _objController.RequestCutterStatus Then
                    AguardaRetorno()

                    If _objController.GetCutterStatus(_uinteger) Then

                        ' A value of 1 is shown as Habilitado, and any other value as
                        ' Desabilitado.
                        If _uinteger = 1 Then
                            status = "Habilitado"
                        Else
                            status = "Desabilitado"
                        End If

                        tabela.Rows.Add("Cutter status", status)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                'Total de cortes do cutter
                If _objController.RequestTotalCutterCuts Then
                    AguardaRetorno()

                    If _objController.GetTotalCutterCuts(_uinteger) Then
                        tabela.Rows.Add("Total de cortes do cutter", _uinteger.ToString)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                'Total de tickets impressos
                If _objController.RequestTotalPrinterTickets Then
                    AguardaRetorno()

                    If _objController.GetTotalPrinterTickets(_uinteger) Then
                        tabela.Rows.Add("Total de tickets impressos", _uinteger.ToString)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                'Total de eventos registrados (nsr)
                If _objController.RequestTotalNSR Then
                    AguardaRetorno()

                    If _objController.GetTotalNSR(_uinteger) Then
                        tabela.Rows.Add("Total de eventos registrados", _uinteger.ToString)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                'Total de usuários
                If _objController.RequestTotalUsers Then
                    AguardaRetorno()

                    If _objController.GetTotalUsers(_uinteger) Then
                        tabela.Rows.Add("Total de usuários cadastrados", _uinteger.ToString)
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If

                'Total de usuários com biometria
                Dim _totalBiometria As UInteger

                If _objController.RequestTotalBiometricUsers Then
                    AguardaRetorno()

                    If _objController.GetTotalBiometricUsers(_uinteger) Then
                        ' Kept for the next query, which subtracts it from the module size.
                        _totalBiometria = _uinteger
                        tabela.Rows.Add("Total de usuários com biometria", _uinteger.ToString)

                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                'Disponíveis para cadastro biométrico
                If _objController.RequestBiometricModuleSize Then
                    AguardaRetorno()

                    If _objController.GetBiometricModuleSize(_uinteger) Then
                        ' Free places are the module size minus the users that already have
                        ' biometry, for example 3000 - 120 = 2880.
                        _uinteger = _uinteger - _totalBiometria
                        tabela.Rows.Add("Disponíveis para cadastro biométrico", _uinteger.ToString)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                'Total de usuários com cartão
                If _objController.RequestTotalBarCardUsers Then
                    AguardaRetorno()

                    If _objController.GetTotalBarCardUsers(_uinteger) Then
                        tabela.Rows.Add("Total de usuários com cartão", _uinteger.ToString)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                'Estimativa tickets disponíveis
                If _objController.RequestCurrentPaperRollEstimatedTickets Then
                    AguardaRetorno()

                    If _objController.GetCurrentPaperRollEstimatedTickets(_uinteger) Then
                        tabela.Rows.Add("Estimativa tickets disponíveis", _uinteger.ToString)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                If _objController.RequestCurrentPaperRollTicketsPrinted Then
                    AguardaRetorno()

                    If _objController.GetCurrentPaperRollTicketsPrinted(_uinteger) Then
                        tabela.Rows.Add("Tickets impressos da bobina atual", _uinteger.ToString)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If

                Return True

            End If

        Catch ex As Exception
            GravaErro(ex)

        End Try

        Return False
    End Function

#End Region

#Region "Alarmes"

    ''' <summary>
    ''' Goes through 19 alarm kinds in a fixed order. Each one is read, shown and then cleared on
    ''' the device when present, so a second call does not show it again. Each kind costs at least
    ''' 0.7 s even without an alarm, about 13 s for the whole list. Any refused Read, Get or Clear
    ''' returns False at once, keeping the rows and clears already done.
    ''' </summary>
    Public Function RecebeAlarme(ByRef tabela As DataTable) As Boolean

        Dim Ndx As Byte
        Dim Dia As Byte
        Dim Mes As Byte
        Dim Ano As UInt16
        Dim Hora As Byte
        Dim Min As Byte
        Dim Seg As Byte

        ' 500 ms, which SleepComDoEvents runs as five 100 ms passes while pumping messages.
        Dim tempo_espera As Integer = 500

        Dim formatoDataHora As String = "dd/MM/yyyy HH:mm:ss"

        Dim dtAlarme As Date

        If Not Conecta() Then Return False

        Try

            ' The table is replaced only after Conecta succeeds; both columns hold text, with the
            ' time formatted by formatoDataHora.
            tabela = New DataTable
            tabela.Columns.Add("Alarme", GetType(String))
            tabela.Columns.Add("DataHora", GetType(String))

            'Relatório 24 Horas pressionadae
            If _objController.ReadAlarmData_24H_Pressed Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_24H_Pressed(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    ' A month of 0 is taken as no stored alarm of this kind: no row is added and
                    ' nothing is cleared.
                    If Mes <> 0 Then
                        ' The text is month/day/year, read with the invariant culture whatever the
                        ' user's culture. When parsing fails, dtAlarme becomes Date.MinValue, and
                        ' the row shows 01/01/0001 00:00:00.
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Relatório 24 Horas pressionada", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        ' Cleared only after the row is added, so a failed clear still leaves the
                        ' alarm in the table when the call returns False.
                        If Not _objController.ClearAlarmData_24H_Pressed Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'USB Fiscal ativada
            If _objController.ReadAlarmData_USBFiscal Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_USBFiscal(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("USB Fiscal ativada", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_USBFiscal Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Relatório 24 Horas emitido
            If _objController.ReadAlarmData_24H_Emitted Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_24H_Emitted(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Relatório 24 Horas emitido", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_24H_Emitted Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Impressora sem papel
            If _objController.ReadAlarmData_NoPaper Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_NoPaper(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Impressora sem papel", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_NoPaper Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'USB Dados ativada
            If _objController.ReadAlarmData_USBDados Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_USBDados(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("USB Dados ativada", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_USBDados Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Porta da impressora aberta
            If _objController.ReadAlarmData_GateOpened Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_GateOpened(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Porta da impressora aberta", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_GateOpened Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Bobina de papel atingiu 90% de consumo
            If _objController.ReadAlarmData_PaperRoll_90 Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_PaperRoll_90(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Bobina de papel atingiu 90% de consumo", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_PaperRoll_90 Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Memória MRP com 75% da capacidade
            If _objController.ReadAlarmData_MPR_75 Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_MPR_75(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Memória MRP com 75% da capacidade", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_MPR_75 Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Memória MRP cheia
            If _objController.ReadAlarmData_MPR_Full Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_MPR_Full(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Memória MRP cheia", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_MPR_Full Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Memória MT com 75% da capacidade
            If _objController.ReadAlarmData_MT_75 Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_MT_75(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Memória MT com 75% da capacidade", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_MT_75 Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Memória MT cheia
            If _objController.ReadAlarmData_MT_Full Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_MT_Full(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Memória MT cheia", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_MT_Full Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Nível de carga da bateria em estado crítico
            If _objController.ReadAlarmData_BatteryCriticalLevel Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_BatteryCriticalLevel(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Nível de carga da bateria em estado crítico", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_BatteryCriticalLevel Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Equipamento bloqueado por violação
            If _objController.ReadAlarmData_BlockViolation Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_BlockViolation(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Equipamento bloqueado por violação", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_BlockViolation Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Equipamento desbloqueado com sucesso
            If _objController.ReadAlarmData_UnblockSuccess Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_UnblockSuccess(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Equipamento desbloqueado com sucesso", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_UnblockSuccess Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Tentativa de desbloqueio do equipamento
            If _objController.ReadAlarmData_UnblockTried Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_UnblockTried(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Tentativa de desbloqueio do equipamento", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_UnblockTried Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Vida útil do Cutter atingiu 75%
            If _objController.ReadAlarmData_Cutter_75 Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_Cutter_75(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Vida útil do Cutter atingiu 75%", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_Cutter_75 Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Tempo de vida útil do Cutter esgotado
            If _objController.ReadAlarmData_Cutter_Full Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_Cutter_Full(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Tempo de vida útil do Cutter esgotado", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_Cutter_Full Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Vida útil da impressora atingiu 75%
            If _objController.ReadAlarmData_Printer_75 Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_Printer_75(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Vida útil da impressora atingiu 75%", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_Printer_75 Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

            'Tempo de vida útil da impressora esgotado
            If _objController.ReadAlarmData_Printer_Full Then
                AguardaRetorno()

                SleepComDoEvents(tempo_espera)

                If _objController.GetAlarmData_Printer_Full(Ndx, Mes, Dia, Ano, Hora, Min, Seg) Then
                    If Mes <> 0 Then
                        Date.TryParse(String.Format("{0}/{1}/{2} {3}:{4}:{5}", Mes, Dia, Ano, Hora, Min, Seg), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAlarme)
                        tabela.Rows.Add("Tempo de vida útil da impressora esgotado", dtAlarme.ToString(formatoDataHora))

                        SleepComDoEvents(tempo_espera)

                        If Not _objController.ClearAlarmData_Printer_Full Then Return False
                        SleepComDoEvents(tempo_espera)
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception

            ' Exceptions are logged through GeraLog and reported as False.
            GeraLog(ex.Message, ex.StackTrace)

            Return False
        End Try

        ' Reached only when every kind was read, and every alarm found was cleared.
        Return True
    End Function

#End Region

#Region "Biometria"

#Region "Receber Biometrias do REP"
    ''' <summary>
    ''' Lists the users on the device by index and adds a row for each user that has biometry,
    ''' holding the code, PIS, name and both template blocks. Each user takes at least about 2.7 s
    ''' of pauses, so 100 users need more than 4 minutes. A failed GetUserData or six refused
    ''' requests return False with the rows added so far.
    ''' </summary>
    Public Function ReceberBiometrias(ByRef tabela As DataTable) As Boolean

        If Not Conecta() Then
            Return False
        End If

        Dim totalUsuarios As UInteger
        Dim s_pis As String = ""
        Dim s_nome As New String("")
        Dim s_codigo As UInteger
        Dim s_codbar As String
        Dim s_numerocartao As UInt16
        Dim s_bioTamanho As UInt16 = 0US
        Dim b_bioQuantidade As Byte = 0
        Dim templates_FIM1(403) As Byte
        Dim templates_FIM2(403) As Byte
        Dim templates_concatenados(0) As Byte
        Dim cont_tentativas As Integer

        Dim proximo As Boolean = True
        ' Holds every PIS seen during this call, so a later index that returns the same user is
        ' asked for again.
        Dim lista_verificacao As New List(Of String)

        Try

            If _objController.RequestTotalUsers Then
                AguardaRetorno()

                If Not _objController.GetTotalUsers(totalUsuarios) Then Return False
            Else
                Return False
            End If

            tabela = New DataTable
            tabela.Columns.Add(New DataColumn("n_identificador", GetType(String)))
            tabela.Columns.Add(New DataColumn("PIS", GetType(String)))
            tabela.Columns.Add(New DataColumn("Nome", GetType(String)))
            tabela.Columns.Add(New DataColumn("Biometria", GetType(Byte())))
            tabela.Columns.Add(New DataColumn("BioQuantidade", GetType(Byte)))
            tabela.Columns.Add(New DataColumn("BioTamanho", GetType(Integer)))

            ' Indices start at 1; a device total of 0 gives an empty table and True.
            For i As UInteger = 1 To totalUsuarios


                System.Windows.Forms.Application.DoEvents()
                AguardaRetorno()

                RaiseEvent Progresso("Verificando {0} de {1}", totalUsuarios, i)

                ' Cancelling returns False with the rows already added.
                If cancelou Then Return False
                proximo = True
                cont_tentativas = 0

                System.Threading.Thread.Sleep(500)

                Do While proximo

                    ' Each try waits 1 s before the request and 1 s after it, pumping messages in
                    ' between.
                    System.Threading.Thread.Sleep(1000)
                    System.Windows.Forms.Application.DoEvents()

                    If _objController.RequestUserByIndex(i) Then

                        ' The buffers are preset to 11, 52 and 20 spaces before each read, the
                        ' sizes GetUserData fills.
                        s_pis = New String(" ", 11)
                        s_nome = New String(" ", 52)
                        s_codigo = 0UI
                        s_codbar = New String(" ", 20)
                        s_numerocartao = 0US
                        s_bioTamanho = 0US
                        b_bioQuantidade = 0

                        Array.Clear(templates_FIM1, 0, templates_FIM1.Length)
                        Array.Clear(templates_FIM2, 0, templates_FIM2.Length)
                        Array.Clear(templates_concatenados, 0, templates_concatenados.Length)

                        System.Threading.Thread.Sleep(1000)
                        System.Windows.Forms.Application.DoEvents()

                        If Not _objController.GetUserData(s_pis, s_nome, s_codigo, s_codbar, 0, s_numerocartao, 0, New String(" ", 8), 0US, New IO.MemoryStream, s_bioTamanho, b_bioQuantidade, templates_FIM1, templates_FIM2) Then
                            Return False
                        End If

                        proximo = False

                        If lista_verificacao.Contains(s_pis.ToString) Then
                            proximo = True
                        Else
                            lista_verificacao.Add(s_pis.ToString)
                        End If

                        ' An empty PIS also asks for the same index again.
                        If String.IsNullOrEmpty(s_pis) Then proximo = True

                        cont_tentativas += 1

                        ' After the sixth read, the data last read is used as it is.
                        If cont_tentativas > 5 Then proximo = False

                    Else
                        ' A request that keeps failing ends the listing after the same six attempts.
                        cont_tentativas += 1
                        If cont_tentativas > 5 Then Return False
                    End If

                Loop

                ' Users without a template size or count get no row.
                If s_bioTamanho = 0US OrElse b_bioQuantidade = 0 Then Continue For

                ' templates_FIM1 went in as GetUserData's 13th argument and templates_FIM2 as the
                ' 14th. This gives the same 13th-then-14th layout that EnviaFuncionarios builds:
                ' 404 + 404 = 808 bytes.
                Array.Resize(templates_concatenados, (templates_FIM1.Length + templates_FIM2.Length))
                Array.Copy(templates_FIM1, templates_concatenados, templates_FIM1.Length)
                Array.ConstrainedCopy(templates_FIM2, 0, templates_concatenados, templates_FIM1.Length, templates_FIM2.Length)

                ' The array is cloned because templates_concatenados is reused for the next user
                ' and each row needs its own copy.
                tabela.Rows.Add(s_codigo, s_pis, s_nome, templates_concatenados.Clone, b_bioQuantidade, s_bioTamanho)

            Next

            Return True

        Catch ex As Exception

            GravaErro(ex)

        End Try

        Return False
    End Function
#End Region

#Region "Apagar Biometria"
    ''' <summary>
    ''' For each PIS, reads the user from the device and writes it back with its name and codes but
    ''' with zero template size and count, removing its biometry. Returns False at the first
    ''' failure; users already changed stay changed.
    ''' </summary>
    Function ApagarBiometrias(lista As String()) As Boolean

        If Not Conecta() Then Return False

        Dim s_nome As String
        Dim s_pis As String
        Dim s_codigo As UInteger
        Dim s_codBar As String
        Dim s_numerocartao As UInt16
        Dim s_bioTamanho As UInt16
        Dim b_bioQuantidade As Byte
        Dim templates_fim1(403) As Byte
        Dim templates_fim2(403) As Byte
        Dim templates_concatenados(0) As Byte

        Try

            For i As UInteger = 0 To lista.Length - 1

                RaiseEvent Progresso("Apagando {0} de {1}", lista.Length, i + 1)
                ' Checked after Progresso, so cancelling returns False and leaves earlier users
                ' changed.
                If cancelou Then Return False

                If _objController.ReadUserData(lista(i)) Then

                    AguardaRetorno()

                    s_pis = New String(" ", 11)
                    s_nome = New String(" ", 52)
                    s_codigo = 0
                    s_codBar = New String(" ", 20)
                    s_numerocartao = 0
                    s_bioTamanho = 0
                    b_bioQuantidade = 0

                    Array.Clear(templates_fim1, 0, templates_fim1.Length)
                    Array.Clear(templates_fim2, 0, templates_fim2.Length)

                    If _objController.GetUserData(s_pis, s_nome, s_codigo, s_codBar, 0, s_numerocartao, 0, New String(" ", 8), 0, New IO.MemoryStream, s_bioTamanho, b_bioQuantidade, templates_fim1, templates_fim2) Then

                        s_bioTamanho = 0
                        b_bioQuantidade = 0

                        Array.Clear(templates_fim1, 0, templates_fim1.Length)
                        Array.Clear(templates_fim2, 0, templates_fim2.Length)

                        ' templates_concatenados here is the one-byte array declared above, passed
                        ' with both counts set to 0.
                        If Not _objController.ChangeUserData(s_pis, s_pis, s_nome, s_codigo, s_codBar, 0, s_numerocartao, 0, "", Nothing, s_bioTamanho, b_bioQuantidade, templates_concatenados) Then

                            Return False

                        End If

                        AguardaRetorno()

                    Else

                        Return False

                    End If

                Else

                    Return False

                End If

            Next

            Return True

        Catch ex As Exception

            GravaErro(ex)

        End Try

        Return False

    End Function
#End Region

#Region "Enviar Biometria"

    ''' <summary>
    ''' For each employee, reads the device user with the same PIS. When the PIS returned differs,
    ''' the employee is added as a new user with the supplied templates; otherwise the device's name
    ''' and codes are kept and only the biometry is replaced. Returns False at the first failure.
    ''' </summary>
    Public Function EnviarBiometrias(lista As IDDataFuncionario()) As Boolean
        If Not Conecta() Then Return False

        Dim s_nome As String
        Dim s_pis As String
        Dim s_matricula As UInteger
        Dim s_codBarPleno As String
        Dim s_numerocartao As UInt16
        Dim s_bioTamanho As UInt16
        Dim b_bioQuantidade As Byte
        Dim templates_fim1(403) As Byte
        Dim templates_fim2(403) As Byte
        Dim templates_concatenados(0) As Byte

        Try

            For i As UInteger = 0 To lista.Length - 1

                RaiseEvent Progresso("Enviando {0} de {1}", lista.Length, i + 1)
                If cancelou Then Return False

                If _objController.ReadUserData(lista(i).Pis) Then

                    AguardaRetorno()

                    s_pis = New String(" ", 11)
                    s_nome = New String(" ", 52)
                    s_matricula = 0
                    s_codBarPleno = New String(" ", 20)
                    s_numerocartao = 0
                    s_bioTamanho = 0
                    b_bioQuantidade = 0

                    Array.Clear(templates_fim1, 0, templates_fim1.Length)
                    Array.Clear(templates_fim2, 0, templates_fim2.Length)

                    If _objController.GetUserData(s_pis, s_nome, s_matricula, s_codBarPleno, 0, s_numerocartao, 0, New String(" ", 8), 0, New IO.MemoryStream, s_bioTamanho, b_bioQuantidade, templates_fim1, templates_fim2) Then

                        ' Both sides are compared as text, so the PIS given must match the
                        ' device's 11-character form exactly to count as the same user.
                        If lista(i).Pis <> s_pis Then

                            s_codBarPleno = ""

                            For Each c As Char In lista(i).CodBarras.ToCharArray()
                                If IsNumeric(c) Then
                                    s_codBarPleno += c
                                End If
                            Next

                            ' The code digits are parsed as a 16-bit value, so an empty code or
                            ' one above 65535 gives 0.
                            UInt16.TryParse(s_codBarPleno, s_matricula)

                            ' Same validation rule as EnviaFuncionarios: SomenteBarras drops the
                            ' keyboard number and SomenteTeclado drops the code text.
                            If meuCONFIGS.Validacao = TipoValidacao.SomenteBarras Then
                                s_matricula = 0
                            ElseIf meuCONFIGS.Validacao = TipoValidacao.SomenteTeclado Then
                                s_codBarPleno = ""
                            End If

                            ' Accents and ´ are removed and the name is cut to 52 characters,
                            ' without the character filter EnviaFuncionarios applies.
                            s_nome = Tira_Acentos(lista(i).Nome).Replace("´", "")

                            If s_nome.Length > 52 Then
                                s_nome = s_nome.Substring(0, 52)
                            End If

                            UInt16.TryParse(s_codBarPleno, s_numerocartao)

                            ' The supplied Biometria fields go in unchanged; they are the caller's
                            ' to fill in the 808-byte layout.
                            If Not _objController.AddUser(lista(i).Pis, s_nome, s_matricula, s_codBarPleno, 0, CUInt(s_numerocartao), 0, 4, "", Nothing, lista(i).BiometriaTamanho, lista(i).BiometriaQuantidade, lista(i).BiometriaConcatenada) Then

                                Return False

                            End If

                        Else

                            If Not _objController.ChangeUserData(s_pis, s_pis, s_nome, s_matricula, s_codBarPleno, 0, s_numerocartao, 0, "", Nothing, lista(i).BiometriaTamanho, lista(i).BiometriaQuantidade, lista(i).BiometriaConcatenada) Then

                                Return False

                            End If

                        End If

                        AguardaRetorno()

                    Else

                        Return False

                    End If

                Else

                    Return False

                End If

            Next

            Return True

        Catch ex As Exception

            GravaErro(ex)

        End Try

        Return False

    End Function
#End Region

#Region "Capturar Digital"
    ''' <summary>
    ''' Returns GetTemplates_FIM01's result; the captured data stays in local arrays and is dropped
    ''' when the method returns.
    ''' </summary>
    Function CapturaDigital() As Boolean

        If Not Conecta() Then Return False

        Dim Templates_FIM2(404) As Byte
        Dim NumTemplatesFIM2 As Byte
        Dim NumTemplatesFIM1 As Byte
        Dim BioQuantidade As Byte
        Dim BioConcatenada(404) As Byte
        Dim BioTamanho As Byte
        Dim bAux1 As Byte
        Dim bAux2 As Byte
        Dim bLeitorFIM01 As Boolean

        Try
            Return _objController.GetTemplates_FIM01(Templates_FIM2, NumTemplatesFIM2, NumTemplatesFIM1, BioQuantidade, BioConcatenada, BioTamanho, bAux1, bAux2, bLeitorFIM01)
        Catch ex As Exception
            GravaErro(ex)
        End Try

        Return False
    End Function

#End Region

#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Set after the first Dispose, so later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' After these lines the timer and controller fields are Nothing, so calling any
                ' device method on a disposed instance throws NullReferenceException.
                tmrVerifyCommand.Stop()
                tmrVerifyCommand = Nothing
                _objController.DisconnectServer()
                _objController = Nothing
                GC.Collect()
            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
