Public Class frmALARMES

    ''' <summary>Shows the alarm table filled by clsIDDATA.RecebeAlarme: columns Alarme and DataHora.</summary>
    Public Sub RecebeDados(ByVal tabela As DataTable)
        dgvALARMES.DataSource = tabela
    End Sub

    Private Sub btnFECHAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFECHAR.Click
        Me.Close()
    End Sub

End Class
