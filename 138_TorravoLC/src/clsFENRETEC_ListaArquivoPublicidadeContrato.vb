''' <summary>
''' Typed list of contract publicity records. Its Equals casts the argument with DirectCast and
''' delegates to clsFENRETEC_ArquivoService.ComparaLista with the NOVA_PUBLICACAO_CONTRATO subject
''' and the PUBLICACAO table.
''' </summary>
Public Class clsFENRETEC_ListaArquivoPublicidadeContrato
    Inherits List(Of clsFENRETEC_ArquivoPublicidadeContrato)

    Public Overrides Function Equals(lista As Object) As Boolean
        Return clsFENRETEC_ArquivoService.ComparaLista(Me, DirectCast(lista, clsFENRETEC_ListaArquivoPublicidadeContrato),
                                      clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO,
                                      clsESfingeEnumerator.enuTabelaTCE.PUBLICACAO)
    End Function

End Class
