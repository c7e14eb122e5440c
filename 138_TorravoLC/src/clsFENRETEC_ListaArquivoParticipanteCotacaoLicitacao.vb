Public Class clsFENRETEC_ListaArquivoParticipanteCotacaoLicitacao
    Inherits List(Of clsFENRETEC_ArquivoParticipanteCotacaoLicitacao)


#Region "MÉTODOS"

    ''' <summary>
    ''' Necessário para rodar a comparação.
    ''' </summary>
    ''' <param name="lista"></param>
    Public Overrides Function Equals(lista As Object) As Boolean

        ' The cast throws InvalidCastException when lista is another type.
        Return clsFENRETEC_ArquivoService.ComparaLista(Me, CType(lista, clsFENRETEC_ListaArquivoParticipanteCotacaoLicitacao), clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, clsESfingeEnumerator.enuTabelaTCE.PARTICIPANTE_COTACAO)

    End Function

    ''' <summary>
    ''' Trata a quantidade de registros em consorcioParticipanteLicitacao para evitar NULL ref 
    ''' em somatório.
    ''' </summary>
    Public Function QuantidadeRegistrosConsorcio() As Integer
        ' A Nothing list counts as 0. Example: consortium lists of 2 items, Nothing and 1 item
        ' give 3. An empty outer list gives 0.
        Return Me.Sum(Function(x) If(x.consorcioParticipanteLicitacao Is Nothing, 0, x.consorcioParticipanteLicitacao.Count))
    End Function

    ''' <summary>
    ''' Trata a quantidade de registros em cotacao para evitar NULL ref em somatório.
    ''' </summary>
    Friend Function QuantidadeCotacao() As Integer
        ' Same rule for cotacao: Nothing counts as 0. Friend keeps it inside this assembly.
        Return Me.Sum(Function(x) If(x.cotacao Is Nothing, 0, x.cotacao.Count))
    End Function


#End Region

End Class
