' Represents one bid item line: description, unit, ME/EPP exclusivity flag, lot, sequence number
' and quantity. Equals compares six of these fields through PossuiDiferencaComum under the
' pre-publication subject and the item table. ValidaItemExclusivo records an error when the
' exclusivity flag is unset.
Imports SULibrary.Utils.ClassFramework

Public Class clsFENRETEC_ArquivoItemLicitacao
    Inherits clsFENRETEC_ArquivoBase

    <PC_AttributeTexto(1000)>
    Public Property descricaoItemLicitacao As String

    <PC_AttributeTexto(50)>
    Public Property descricaoUnidadeMedida As String

    <PC_AttributeTexto(1)>
    Public Property indicativoItemExclusivoMEEPP As String

    <PC_AttributeInteiro(5, , , True)>
    Public Property numeroLote As Integer

    <PC_AttributeInteiro(5)>
    Public Property numeroSequencialItem As Integer

    ''' <summary>
    ''' Has no attribute and is left out of Equals and of the key; it appears only in
    ''' ValidaItemExclusivo's message to identify the item.
    ''' </summary>
    Public Property numeroItemLC As Integer

    <PC_AttributeValor(16, 4)>
    Public Property quantidadeItemLicitado As Decimal

    ''' <summary>
    ''' The key is the sequential item number as text, so item 7 gives "7". Two items with the same
    ''' sequence number therefore share a key even when their lots differ.
    ''' </summary>
    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            Return numeroSequencialItem.ToString
        End Get
    End Property

    <PC_AttributeValidacao>
    Public Sub ValidaItemExclusivo()
        ' Only the exact text "0" raises the error; any other value passes.
        If indicativoItemExclusivoMEEPP.Equals("0") Then
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, $"O Lote {numeroLote} Item {numeroItemLC} não possui informação no campo 'Indicativo de Item Exclusivo para o ME e EPP'. Acesse a funcionalidade de {$"'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"} e ajuste a informação."))
        End If
    End Sub

    Private Function PossuiDiferenca(nomeCampo As String, campoObjeto As Object, campoComparacao As Object) As Boolean

        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, clsESfingeEnumerator.enuTabelaTCE.ITEM_LICITACAO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

        Dim Comparar As clsFENRETEC_ArquivoItemLicitacao

        Comparar = DirectCast(obj, clsFENRETEC_ArquivoItemLicitacao)

        ' Or evaluates all six checks, so every field goes through PossuiDiferenca even after a
        ' difference is found. numeroItemLC is not among them.
        If _
            PossuiDiferenca(NameOf(descricaoItemLicitacao), descricaoItemLicitacao, Comparar.descricaoItemLicitacao) _
                Or PossuiDiferenca(NameOf(descricaoUnidadeMedida), descricaoUnidadeMedida, Comparar.descricaoUnidadeMedida) _
                Or PossuiDiferenca(NameOf(indicativoItemExclusivoMEEPP), indicativoItemExclusivoMEEPP, Comparar.indicativoItemExclusivoMEEPP) _
                Or PossuiDiferenca(NameOf(numeroLote), numeroLote, Comparar.numeroLote) _
                Or PossuiDiferenca(NameOf(numeroSequencialItem), numeroSequencialItem, Comparar.numeroSequencialItem) _
                Or PossuiDiferenca(NameOf(quantidadeItemLicitado), quantidadeItemLicitado, Comparar.quantidadeItemLicitado) _
        Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Overrides Function ToString() As String
        Return $"Item:{descricaoItemLicitacao}"
    End Function

End Class
