Imports System.Reflection
Imports System.Text
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays out one test's exchange folder, device memory and database as a user does before a run,
''' and drives the forms' links as a click does.
''' </summary>
Friend Module Ambiente

    Public ReadOnly ArquivoMemoria As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IDData.xml")

    ''' <summary>
    ''' A new exchange folder holding iddata_config001.ini (127.0.0.1, the device's port 7000,
    ''' keyboard or barcode, NSR 0), and the device memory given. Messages go to the log.
    ''' </summary>
    Public Function Prepara(Optional memoria As XElement = Nothing) As String
        Dim pasta As String = Path.Combine(Path.GetTempPath, "idrep_" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        CaminhoSistema = pasta
        cod_equipamento = 1
        RodandoServico = True
        AgendDataHora = False
        AgendLista = False
        File.WriteAllLines(pasta & "iddata_config001.ini", {"127.0.0.1", "7000", "1", "0", "50", "False"})
        If memoria Is Nothing Then memoria = <Memoria><Equipamento><Porta>7000</Porta></Equipamento></Memoria>
        memoria.Save(ArquivoMemoria)
        Return pasta
    End Function

    Public Function Memoria() As XElement
        Return XElement.Load(ArquivoMemoria)
    End Function

    Public Function Log() As String
        If Not File.Exists(CaminhoSistema & "log.txt") Then Return ""
        Return File.ReadAllText(CaminhoSistema & "log.txt")
    End Function

    ''' <summary>A line of fixed columns: pairs of start column and text.</summary>
    Public Function Linha(tamanho As Integer, ParamArray colunasTextos As Object()) As String
        Dim texto As Char() = New String(" "c, tamanho).ToCharArray
        For i As Integer = 0 To colunasTextos.Length - 1 Step 2
            CStr(colunasTextos(i + 1)).CopyTo(0, texto, CInt(colunasTextos(i)), CStr(colunasTextos(i + 1)).Length)
        Next
        Return New String(texto)
    End Function

    Public Sub EscreveArquivo(nome As String, ParamArray linhas As String())
        File.WriteAllLines(CaminhoSistema & nome, linhas, Encoding.GetEncoding(1252))
    End Sub

    ''' <summary>emp_sai.txt of a CNPJ employer.</summary>
    Public Sub EscreveEmpresa()
        EscreveArquivo("emp_sai.txt", Linha(436, 0, "2", 1, "12345678000195", 70, "Rua das Flores, 100", 271, "12.345", 286, "Empresa Exemplo Ltda"))
    End Sub

    ''' <summary>One fun_sai.txt line: barcode, name, PIS and the operation letter I, A or E.</summary>
    Public Function Funcionario(codBarras As String, nome As String, pis As String, operacao As String) As String
        Return Linha(96, 0, codBarras, 24, nome, 74, pis, 95, operacao)
    End Function

    ''' <summary>Creates idrep.db in the exchange folder from the schema that ships with the program.</summary>
    Public Function CriaBanco() As SqliteConnection
        Dim conexao As New SqliteConnection("Data Source=" & CaminhoSistema & "idrep.db")
        conexao.Open()
        Executa(conexao, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "idrep.sql")))
        Return conexao
    End Function

    Public Function Executa(conexao As SqliteConnection, sql As String, ParamArray valores As Object()) As Integer
        Using comando As New SqliteCommand(sql, conexao)
            For i As Integer = 0 To valores.Length - 1
                comando.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return comando.ExecuteNonQuery()
        End Using
    End Function

    Public Function Consulta(conexao As SqliteConnection, sql As String) As DataTable
        Dim tabela As New DataTable
        Using adaptador As New SqliteDataAdapter(sql, conexao)
            adaptador.Fill(tabela)
        End Using
        Return tabela
    End Function

    ''' <summary>Follows a link as a click on it does.</summary>
    Public Sub Clica(link As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

End Module

''' <summary>
''' Answers every modal dialog that the program opens while a test drives it, on any thread, and
''' keeps the dialogs it answered.
''' </summary>
Friend Class Dialogos
    Implements IDisposable

    Private WithEvents _relogio As New Timer With {.Interval = 100}
    Private ReadOnly _resposta As DialogResult
    Public ReadOnly Vistos As New List(Of Form)

    Public Sub New(resposta As DialogResult)
        _resposta = resposta
        ' Mono attaches a timer only to a thread whose message queue exists.
        Application.DoEvents()
        _relogio.Start()
    End Sub

    Private Sub Responde(sender As Object, e As EventArgs) Handles _relogio.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.Modal AndAlso Not Vistos.Contains(f) Then
                Vistos.Add(f)
                f.BeginInvoke(New MethodInvoker(Sub() f.DialogResult = _resposta))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _relogio.Stop()
    End Sub

End Class
