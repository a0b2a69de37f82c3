' Stand-in for the company's database library (Galnelia.DBA), which no package registry serves.
' It holds only what the program calls: TiposCampos, IDBConnection and ComandosBD, the class
' behind that interface. The work is handed to Mono.Data.Sqlite: a select fills a DataTable, and
' Inicia_Insert, Inicia_Update or Inicia_Delete with Insere_Campo and Insere_Where build one
' command that Atualiza runs. Every value goes in as a parameter.
Imports System.Collections.Generic
Imports System.Data
Imports Mono.Data.Sqlite

Public Enum TiposCampos
    Int
    VarChar
    Blob
    Bit
    Numerico
End Enum

Public Interface IDBConnection
    Sub PreparaSelectComando(sql As String, tempoLimite As Integer)
    Function RetornaSelectComando() As DataTable
    Sub Inicia_Insert(tabela As String)
    Sub Inicia_Update(tabela As String)
    Sub Inicia_Delete(tabela As String)
    Sub Insere_Campo(campo As String, valor As Object, tipo As TiposCampos)
    Sub Insere_Where(campo As String, valor As Object, tipo As TiposCampos, operador As String)
    Function Atualiza() As Integer
End Interface

Public Class ComandosBD
    Implements IDBConnection

    Private ReadOnly _stringConexao As String
    Private _select As String
    Private _tempoLimite As Integer
    Private _comando As String
    Private _tabela As String
    Private ReadOnly _campos As New List(Of String)
    Private ReadOnly _valores As New List(Of String)
    Private ReadOnly _condicoes As New List(Of String)
    Private ReadOnly _parametros As New List(Of SqliteParameter)

    Public Sub New(stringConexao As String)
        _stringConexao = stringConexao
    End Sub

    ''' <summary>tempoLimite is the command timeout in seconds; 0 waits without limit.</summary>
    Public Sub PreparaSelectComando(sql As String, tempoLimite As Integer) Implements IDBConnection.PreparaSelectComando
        _select = sql
        _tempoLimite = tempoLimite
    End Sub

    Public Function RetornaSelectComando() As DataTable Implements IDBConnection.RetornaSelectComando
        Dim tabela As New DataTable
        Using conexao As New SqliteConnection(_stringConexao), comando As New SqliteCommand(_select, conexao)
            comando.CommandTimeout = _tempoLimite
            Using adaptador As New SqliteDataAdapter(comando)
                adaptador.Fill(tabela)
            End Using
        End Using
        Return tabela
    End Function

    Public Sub Inicia_Insert(tabela As String) Implements IDBConnection.Inicia_Insert
        Inicia("INSERT", tabela)
    End Sub

    Public Sub Inicia_Update(tabela As String) Implements IDBConnection.Inicia_Update
        Inicia("UPDATE", tabela)
    End Sub

    Public Sub Inicia_Delete(tabela As String) Implements IDBConnection.Inicia_Delete
        Inicia("DELETE", tabela)
    End Sub

    Private Sub Inicia(comando As String, tabela As String)
        _comando = comando
        _tabela = tabela
        _campos.Clear()
        _valores.Clear()
        _condicoes.Clear()
        _parametros.Clear()
    End Sub

    Public Sub Insere_Campo(campo As String, valor As Object, tipo As TiposCampos) Implements IDBConnection.Insere_Campo
        _campos.Add(campo)
        _valores.Add("@p" & _parametros.Count)
        _parametros.Add(New SqliteParameter("@p" & _parametros.Count, Converte(valor, tipo)))
    End Sub

    ''' <summary>Conditions are joined with AND.</summary>
    Public Sub Insere_Where(campo As String, valor As Object, tipo As TiposCampos, operador As String) Implements IDBConnection.Insere_Where
        _condicoes.Add(campo & " " & operador & " @p" & _parametros.Count)
        _parametros.Add(New SqliteParameter("@p" & _parametros.Count, Converte(valor, tipo)))
    End Sub

    ''' <summary>Runs the INSERT, UPDATE or DELETE begun by Inicia_* and returns the rows affected.</summary>
    Public Function Atualiza() As Integer Implements IDBConnection.Atualiza
        Dim sql As String
        Dim where As String = If(_condicoes.Count = 0, "", " WHERE " & String.Join(" AND ", _condicoes))

        Select Case _comando
            Case "INSERT"
                sql = "INSERT INTO " & _tabela & " (" & String.Join(", ", _campos) & ") VALUES (" & String.Join(", ", _valores) & ")"
            Case "UPDATE"
                Dim atribuicoes As New List(Of String)
                For i As Integer = 0 To _campos.Count - 1
                    atribuicoes.Add(_campos(i) & " = " & _valores(i))
                Next
                sql = "UPDATE " & _tabela & " SET " & String.Join(", ", atribuicoes) & where
            Case Else
                sql = "DELETE FROM " & _tabela & where
        End Select

        Using conexao As New SqliteConnection(_stringConexao), comando As New SqliteCommand(sql, conexao)
            comando.Parameters.AddRange(_parametros.ToArray)
            conexao.Open()
            Return comando.ExecuteNonQuery()
        End Using
    End Function

    Private Shared Function Converte(valor As Object, tipo As TiposCampos) As Object
        If valor Is Nothing OrElse IsDBNull(valor) Then Return DBNull.Value
        Select Case tipo
            Case TiposCampos.Int
                Return Convert.ToInt64(valor)
            Case TiposCampos.VarChar
                Return Convert.ToString(valor)
            Case TiposCampos.Blob
                Return CType(valor, Byte())
            Case TiposCampos.Bit
                Return Convert.ToBoolean(valor)
            Case Else
                Return Convert.ToDecimal(valor)
        End Select
    End Function
End Class
