''' <summary>
''' Describes a new publication identified by numeroEdital, together with its publicidadeHomologacao
''' list and a record count derived from that list. Equals compares two instances through
''' PossuiDiferenca, which passes each field name and both values to the inherited
''' PossuiDiferencaComum tagged with the NOVA_PUBLICACAO_HOMOLOGACAO subject. It then compares the
''' two lists with the shared Object.Equals, which defers to the list type's own Equals when both
''' are present.
''' </summary>
Public Class clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib
    Inherits clsFENRETEC_ArquivoBase

    Private _numeroEdital As String
    <PC_AttributeTexto(16, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroEdital() As String
        Get
            Return _numeroEdital
        End Get
        Set(ByVal value As String)
            _numeroEdital = value
        End Set
    End Property

    Private _publicidadeHomologacao As clsFENRETEC_ListaArquivoPublicidade
    <PC_AttributeLista>
    Public Property publicidadeHomologacao() As clsFENRETEC_ListaArquivoPublicidade
        Get
            Return _publicidadeHomologacao
        End Get
        Set(ByVal value As clsFENRETEC_ListaArquivoPublicidade)
            _publicidadeHomologacao = value
        End Set
    End Property

    <PC_AttributeInteiro(8, False, clsTceMg.enuFormataCampo.Nenhum, True)>
    Public ReadOnly Property quantidadeRegistrosPublicidadeHomologacao() As Integer
        Get
            If IsNothing(publicidadeHomologacao) Then Return 0
            Return publicidadeHomologacao.Count
        End Get
    End Property

    Public Property IdPublicacaoOrgao As Integer

    Private Function PossuiDiferenca(nomeCampo As String, campoObjeto As Object, campoComparacao As Object) As Boolean
        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO,
                              clsESfingeEnumerator.enuTabelaTCE.NOVA_PUBLICACAO_CONTRATO,
                              nomeCampo,
                              campoObjeto,
                              campoComparacao)
    End Function

    ''' <summary>
    ''' obj must be a non-Nothing clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib, or the cast or the
    ''' first field read throws. IdPublicacaoOrgao is left out of the comparison.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean

        Dim objAComparar As clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib = DirectCast(obj, clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib)

        ' Every operand of Or is evaluated, so both PossuiDiferenca calls happen even if the first
        ' already found a difference. Object.Equals treats two Nothing lists as equal and a single
        ' Nothing list as different before it calls the list's Equals.
        If PossuiDiferenca("numeroEdital", Me.numeroEdital, objAComparar.numeroEdital) Or
            PossuiDiferenca("quantidadeRegistrosPublicidadeHomologacao", Me.quantidadeRegistrosPublicidadeHomologacao, objAComparar.quantidadeRegistrosPublicidadeHomologacao) Or
            (Not Object.Equals(Me.publicidadeHomologacao, objAComparar.publicidadeHomologacao)) Then
            Return False
        End If

        Return True

    End Function

End Class
