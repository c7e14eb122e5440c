' Builds one payroll layout line from a FolhaPagamento entry. It derives the payroll type code
' from the functional situation together with the calculation type. It writes the component value
' as text with a dot as the decimal separator.
Imports JALTENOR.AR.DAL
Imports JALTENOR.AR.Dominio
Imports FENRETEC.DadosFolhaPagamento
Imports FENRETEC.Layout
Imports FENRETEC.Conversor

Public Class DadosFolhaPagamentoConversor
    Implements IConversor(Of FolhaPagamento, FolhaPagamentoLayout)
    Public Function Converter(Item As FolhaPagamento) As FolhaPagamentoLayout Implements IConversor(Of FolhaPagamento, FolhaPagamentoLayout).Converter
        Dim dadoLayout = New FolhaPagamentoLayout()
        dadoLayout.idRetorno = Item.IdRetorno
        dadoLayout.numeroCPFServidor = Item.CPF
        dadoLayout.numeroMatriculaServidor = Item.Matricula
        dadoLayout.anoMes = Item.AnoMes
        dadoLayout.codigoTipoFolhaPagamento = CodigoTipoFolha.ObterCodigoTipoFolhaTCE(Item.SituacaoFuncional, Item.TipoCalculo)
        dadoLayout.numeroSequencial = Item.Sequencial
        dadoLayout.codigoComponenteFolhaPagamento = Item.CodigoComponente
        dadoLayout.indicativoProventoDesconto = Item.IndicativoProvento

        'Alterado para enviar o menor valor possível desde que seja acima de zero.
        If Convert.ToDouble(Item.ValorComponente) < 0.01 And Item.ValorComponente > 0 Then
            ' A positive value below one cent, such as 0.004, is raised to "0.01"; zero and
            ' negative values take the Else branch unchanged.
            dadoLayout.valorComponenteFolhaPagamento = "0.01"
        Else
            ' Any comma produced by the current culture is replaced by a dot, so "12,5" becomes
            ' "12.5".
            dadoLayout.valorComponenteFolhaPagamento = Item.ValorComponente.ToString.Replace(",", ".")
        End If

        Return dadoLayout
    End Function

End Class
