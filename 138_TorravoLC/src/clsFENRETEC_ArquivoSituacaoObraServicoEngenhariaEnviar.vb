''' <summary>
''' Classe que reúne os dados a serem enviados ao FENRETEC
''' </summary>
Public Class clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar
    Inherits clsFENRETEC_ArquivoBase

#Region "Atributos"

    <PC_AttributeInteiro(6, True, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
    Public Property anoMes As Integer

    <PC_AttributeLista()>
    Public Property situacoes As clsFENRETEC_ListaArquivoSituacaoObraServicoEngenharia

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns True when the two values differ, by delegating to PossuiDiferencaComum with the
    ''' work-status subject and table and Nothing as the last argument.
    ''' </summary>
    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean
        ' #4662_FS-Situacao-de-Obras-nao-deixa-integrar
        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG, clsESfingeEnumerator.enuTabelaTCE.SITUACAO_OBRA_SERV_ENG,
                               nomeCampo, campoObjeto, campoComparacao, Nothing)
    End Function

    Public Overloads Function Equals(ByVal obj As Object) As Boolean
        ' An obj of another type throws InvalidCastException here.
        Dim other As clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar = DirectCast(obj, clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar)
        ' The object is equal only when anoMes shows no difference and situacoes match by
        ' Object.Equals, which treats two Nothing lists as equal; Or evaluates both sides, so the
        ' comparison always runs.
        If (PossuiDiferenca("anoMes", Me.anoMes, other.anoMes) Or Not Object.Equals(Me.situacoes, other.situacoes)) Then Return False Else Return True
    End Function

#End Region

End Class
