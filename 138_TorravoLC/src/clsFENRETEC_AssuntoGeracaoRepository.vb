' Holds one subject awaiting generation in the nested clsAssuntoGeracao: the controller reads its
' ids, codes and dates to build and validate a file, then writes Json, ListaCriticas and
' StatusGeracao back into the same object.
Imports [AS].Comum

Public Class clsFENRETEC_AssuntoGeracaoRepository

    Public Class clsAssuntoGeracao

        Public Property Descricao As String

        Public Property AnoNumeroProcesso As String

        Public Property AnoNumeroContrato As String

        Public Property UgContrato As Short?

        Public Property CodigoRegistroInformacao As String

        Public Property IdProcesso As Integer

        Public Property IdContrato As Integer

        ''' <summary>
        ''' Zero means there is no term aditivo: the controller then links contract publications by
        ''' IdContrato and describes the contract without an aditivo number.
        ''' </summary>
        Public Property IdtermoAditivo As Integer

        Public Property NumeroAditivo As Integer

        Public Property CodigoAssunto As clsESfingeEnumerator.enuAssuntoTCE

        Public Property Json As String

        Public Property StatusGeracao As clsESfingeEnumerator.enuStatusAssunto

        Public Property ListaCriticas As clsPC_ListaCriticasBase

        Public Property CodigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade

        Public Property SequenciaPublicacao As Short

        Public Property TipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia

        Public Property CodigoSuspensao As Integer

        ''' <summary>
        ''' Must hold a value when CodigoAssunto is MEDICAO_CONTRATO, because the controller reads
        ''' .Value for that subject.
        ''' </summary>
        Public Property IdMedicaoContratoAditivo As Integer?

        Public Property DataEvento As Date

        Public Property UgProcesso As Short

        Public Property IdPublicacao As Integer?

        Public Property IdPublicacaoOrgao As Integer?

        Public Property NomeTabelaTemporariaSituacao As String

        ''' <summary>
        ''' CANCELAR or CANCELARALTERACAO sends generation to the cancellation file, which uses only
        ''' CodigoRegistroInformacao and Justificativa.
        ''' </summary>
        Public Property TipoOperacao As clsESfingeEnumerator.enuTipoOperacao

        Public Property Justificativa As String

    End Class

End Class
