''' <summary>
''' Describes a new contract publication: a contract number, a list of contract publicity records
''' and a count derived from that list. Equals compares two instances field by field through
''' PossuiDiferenca, which passes each field name and both values to the inherited
''' PossuiDiferencaComum with the NOVA_PUBLICACAO_CONTRATO subject and table. It then compares the
''' lists, whose own Equals hands the work to clsFENRETEC_ArquivoService.ComparaLista.
''' </summary>
Public Class clsFENRETEC_ArquivoNovaPublicacaoContrato
    Inherits clsFENRETEC_ArquivoBase

    Private _numeroContrato As String
    <PC_AttributeTexto(16, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroContrato() As String
        Get
            Return _numeroContrato
        End Get
        Set(ByVal value As String)
            _numeroContrato = value
        End Set
    End Property

    Private _publicidades As clsFENRETEC_ListaArquivoPublicidadeContrato
    <PC_AttributeLista>
    Public Property publicidades() As clsFENRETEC_ListaArquivoPublicidadeContrato
        Get
            Return _publicidades
        End Get
        Set(ByVal value As clsFENRETEC_ListaArquivoPublicidadeContrato)
            _publicidades = value
        End Set
    End Property

    <PC_AttributeInteiro(8, False, clsTceMg.enuFormataCampo.Nenhum, True)>
    Public ReadOnly Property quantidadeRegistrosPublicidadeContrato() As Integer
        Get
            If IsNothing(publicidades) Then Return 0
            Return publicidades.Count
        End Get
    End Property

    Public Property IdPublicacaoOrgao As Integer

    Private Function PossuiDiferenca(nomeCampo As String, campoObjeto As Object, campoComparacao As Object) As Boolean
        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO,
                              clsESfingeEnumerator.enuTabelaTCE.NOVA_PUBLICACAO_CONTRATO,
                              nomeCampo,
                              campoObjeto,
                              campoComparacao)
    End Function

    ''' <summary>
    ''' obj must be a non-Nothing clsFENRETEC_ArquivoNovaPublicacaoContrato. DirectCast throws on
    ''' another type, and Nothing fails at the first field read. IdPublicacaoOrgao is not compared.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean

        Dim objAComparar As clsFENRETEC_ArquivoNovaPublicacaoContrato = DirectCast(obj, clsFENRETEC_ArquivoNovaPublicacaoContrato)

        ' Or, unlike OrElse, evaluates every operand, so PossuiDiferenca runs for both fields even
        ' after one differs. The shared Object.Equals returns True when both lists are Nothing and
        ' False when only one is. Otherwise it calls the list's Equals override.
        If PossuiDiferenca("numeroContrato", Me.numeroContrato, objAComparar.numeroContrato) Or
            PossuiDiferenca("quantidadeRegistrosPublicidadeContrato", Me.quantidadeRegistrosPublicidadeContrato, objAComparar.quantidadeRegistrosPublicidadeContrato) Or
            (Not Object.Equals(Me.publicidades, objAComparar.publicidades)) Then
            Return False
        End If

        Return True

    End Function

End Class
