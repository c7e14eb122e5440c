''' <summary>
''' Lists a bid's attached documents. PossuiDocumento reports whether any item has the given nature.
''' Equals takes the comparison subject from this list's first document, or from the other list's
''' first when this one is empty, then calls the shared list comparison with the document table.
''' When both lists are empty, the subject stays at the enum's default value.
''' </summary>
Public Class clsFENRETEC_ListaArquivoDocumento
    Inherits List(Of clsFENRETEC_ArquivoDocumento)

    Public Function PossuiDocumento(ByVal tipoDocumento As clsESfingeEnumerator.enuTab59NaturezaArquivoTexto) As Boolean
        Return Exists(Function(x) x.NaturezaArquivo = tipoDocumento)
    End Function

    Public Overrides Function Equals(ByVal lista As Object) As Boolean
        'CASO SEJA NOTHING NA GERACAO
        Dim arquivo As clsFENRETEC_ArquivoDocumento = FirstOrDefault()
        If IsNothing(arquivo) Then arquivo = DirectCast(lista, clsFENRETEC_ListaArquivoDocumento).FirstOrDefault()

        Dim tipoAssunto As clsESfingeEnumerator.enuAssuntoTCE
        If Not (IsNothing(arquivo)) Then tipoAssunto = arquivo.RetornaTipoAssunto()


        Return clsFENRETEC_ArquivoService.ComparaLista(Me, DirectCast(lista, clsFENRETEC_ListaArquivoDocumento),
            tipoAssunto, clsESfingeEnumerator.enuTabelaTCE.DOCUMENTO_LICITACAO)

    End Function

End Class
