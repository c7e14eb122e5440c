''' <summary>
''' Holds publicity records. Equals passes both lists to clsFENRETEC_ArquivoService.ComparaLista
''' under the PUBLICACAO table, taking the subject from the first record's DadosValidacao, so the
''' list must not be empty.
''' </summary>
Public Class clsFENRETEC_ListaArquivoPublicidade
    Inherits List(Of clsFENRETEC_ArquivoPublicidade)

#Region "MÉTODOS"

    ''' <summary>
    ''' Necessário para rodar a comparação.
    ''' </summary>
    ''' <param name="lista"></param>
    Public Overrides Function Equals(lista As Object) As Boolean

        Dim assunto = Me.First.DadosValidacao.TipoAssuntoPublicacao

        Return clsFENRETEC_ArquivoService.ComparaLista(Me, CType(lista, clsFENRETEC_ListaArquivoPublicidade), assunto, clsESfingeEnumerator.enuTabelaTCE.PUBLICACAO)

    End Function
#End Region

End Class
