Imports System.IO
Imports System.Text

''' <summary>
''' Starts the program as IDREP.exe &lt;command&gt; &lt;device code&gt; [...] and holds what the forms and
''' clsIDDATA share: the device code, the folder of the exchange files, the unattended-run flags
''' and the common helpers.
''' </summary>
Public Module modPRINCIPAL

    Public cod_equipamento As Integer

    ''' <summary>The program's folder, where the exchange files are; it ends in a separator.</summary>
    Public CaminhoSistema As String = AppDomain.CurrentDomain.BaseDirectory

    Public RodandoServico As Boolean
    Public AgendDataHora As Boolean
    Public AgendLista As Boolean
    Public FuncionarioIDBio As Integer

    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()

        If args.Length < 2 OrElse (args(0).ToLower = "digitais" AndAlso args.Length < 3) Then
            Mensagem("Uso: IDREP <config|envio|biometria|registros|bobina|comunicacao> <código do equipamento>" & vbNewLine &
                     "     IDREP servico <código do equipamento> [datahora] [lista]" & vbNewLine &
                     "     IDREP digitais <código do equipamento> <id do funcionário>", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        cod_equipamento = CInt(args(1))

        Select Case args(0).ToLower
            Case "config"
                Application.Run(New frmIDDATA)
            Case "envio"
                Application.Run(New frmENVIO)
            Case "servico"
                RodandoServico = True
                AgendDataHora = args.Contains("datahora")
                AgendLista = args.Contains("lista")
                Application.Run(New frmENVIO)
            Case "biometria"
                Application.Run(New frmBIOMETRIA)
            Case "digitais"
                FuncionarioIDBio = CInt(args(2))
                Application.Run(New frmFUNCIONARIO_DIGITAIS)
            Case "registros"
                Using rep As New clsIDDATA(cod_equipamento)
                    rep.RecebeAFD()
                End Using
            Case "bobina"
                Dim restantes, impressos As Integer
                Using rep As New clsIDDATA(cod_equipamento)
                    Dim falha As String = rep.StatusBobina(restantes, impressos)
                    If falha = "" Then
                        Mensagem(String.Format("Tickets restantes: {0}{2}Tickets impressos: {1}", restantes, impressos, vbNewLine), MsgBoxStyle.Information)
                    Else
                        Mensagem(falha, MsgBoxStyle.Critical)
                    End If
                End Using
            Case "comunicacao"
                Using rep As New clsIDDATA(cod_equipamento)
                    If rep.SetaComm() Then
                        Mensagem("Configurações de comunicação enviadas com êxito", MsgBoxStyle.Information)
                    Else
                        Mensagem("Falha ao enviar configurações de comunicação", MsgBoxStyle.Critical)
                    End If
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Shows a message box titled like the forms. In an unattended run nobody answers a dialog, so
    ''' the text goes to the log instead.
    ''' </summary>
    Public Sub Mensagem(ByVal texto As String, ByVal estilo As MsgBoxStyle)
        If RodandoServico Then
            GeraLog(texto, "")
        Else
            MsgBox(texto, estilo, "ID REP")
        End If
    End Sub

    Public Sub CentralizaObjeto(ByVal objeto As Control, ByVal forma As Form)
        objeto.Left = (forma.ClientSize.Width - objeto.Width) \ 2
        objeto.Top = (forma.ClientSize.Height - objeto.Height) \ 2
    End Sub

    ''' <summary>Appends the date and time, the message and the stack to log.txt in CaminhoSistema.</summary>
    Public Sub GeraLog(ByVal mensagem As String, ByVal pilha As String)
        File.AppendAllText(CaminhoSistema & "log.txt", Now.ToString("dd/MM/yyyy HH:mm:ss") & " " & mensagem & vbNewLine & pilha & vbNewLine)
    End Sub

    Public Sub GravaErro(ByVal ex As Exception)
        GeraLog(ex.Message, ex.StackTrace)
    End Sub

    ''' <summary>
    ''' Gives the CPF mask 000.000.000-00 to the last 11 digits of valor, or the CNPJ mask
    ''' 00.000.000/0000-00 to its last 14, padding with zeros on the left.
    ''' </summary>
    Public Function ColocaMascara(ByVal valor As String, ByVal cpf As Boolean) As String
        Dim digitos As New StringBuilder
        For Each c As Char In valor
            If c Like "#" Then digitos.Append(c)
        Next
        Dim d As String = digitos.ToString.PadLeft(14, "0"c)
        If cpf Then
            d = d.Substring(d.Length - 11)
            Return d.Substring(0, 3) & "." & d.Substring(3, 3) & "." & d.Substring(6, 3) & "-" & d.Substring(9, 2)
        End If
        d = d.Substring(d.Length - 14)
        Return d.Substring(0, 2) & "." & d.Substring(2, 3) & "." & d.Substring(5, 3) & "/" & d.Substring(8, 4) & "-" & d.Substring(12, 2)
    End Function

    ''' <summary>Turns accented letters and ç into plain ones.</summary>
    Public Function Tira_Acentos(ByVal texto As String) As String
        Dim resultado As New StringBuilder
        For Each c As Char In texto.Normalize(NormalizationForm.FormD)
            If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark Then resultado.Append(c)
        Next
        Return resultado.ToString.Normalize(NormalizationForm.FormC)
    End Function

    Public Function TiraZerosEsquerda(ByVal texto As String) As String
        Return texto.TrimStart("0"c)
    End Function

    ''' <summary>
    ''' True for an 11-digit PIS/PASEP whose check digit holds: 11 minus the sum of the first ten
    ''' digits weighted 3,2,9,8,7,6,5,4,3,2, mod 11, where 10 or 11 gives 0.
    ''' </summary>
    Public Function ValidaPis(ByVal pis As String) As Boolean
        If pis Is Nothing OrElse Not pis Like "###########" Then Return False
        Dim pesos() As Integer = {3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        Dim soma As Integer = 0
        For i As Integer = 0 To 9
            soma += CInt(pis.Substring(i, 1)) * pesos(i)
        Next
        Dim digito As Integer = 11 - soma Mod 11
        If digito >= 10 Then digito = 0
        Return digito = CInt(pis.Substring(10, 1))
    End Function

    ''' <summary>The device library that CController.LoadDLL loads: IDData.dll beside the program.</summary>
    Public Function RetornaDLLValida() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IDData.dll")
    End Function

End Module
