Imports Galnelia.DBA

''' <summary>The program's database: the SQLite file idrep.db in CaminhoSistema, made from idrep.sql.</summary>
Public Class BancoDeDados

    Public Function RetornaConexao() As IDBConnection
        Return New ComandosBD("Data Source=" & CaminhoSistema & "idrep.db")
    End Function

    Public Function RetornaTabela(ByVal sql As String) As DataTable
        Dim conexao As IDBConnection = RetornaConexao()
        conexao.PreparaSelectComando(sql, 0)
        Return conexao.RetornaSelectComando()
    End Function

End Class
