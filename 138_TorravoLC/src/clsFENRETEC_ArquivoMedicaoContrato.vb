' Represents one contract measurement: year-month, date, number, contract or amendment number, and
' value. Equals runs all five fields through PossuiDiferencaComum under the contract-measurement
' subject and table. It returns False when any field reports a difference, though Or still
' evaluates every comparison.
Imports SULibrary.Utils.ClassFramework

Public Class clsFENRETEC_ArquivoMedicaoContrato
    Inherits clsFENRETEC_ArquivoBase

    <PC_AttributeInteiro(6, True)>
    Public Property anoMes As Integer

    <PC_AttributeData()>
    Public Property data As Date

    <PC_AttributeInteiro(16)>
    Public Property numero As Integer

    <PC_AttributeTexto(16, , clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroContratoAditivo As String

    <PC_AttributeValor(16, 2)>
    Public Property valor As Decimal

    ''' <summary>
    ''' Fixes the subject and table, so Equals passes only the field name and the two values.
    ''' </summary>
    Private Function PossuiDiferenca(nomeCampo As String, campoObjeto As Object, campoComparacao As Object) As Boolean

        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO, clsESfingeEnumerator.enuTabelaTCE.MEDICAO_CONTRATO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

        Dim Comparar As clsFENRETEC_ArquivoMedicaoContrato

        Comparar = DirectCast(obj, clsFENRETEC_ArquivoMedicaoContrato)
        If _
            PossuiDiferenca(NameOf(anoMes), anoMes, Comparar.anoMes) _
                Or PossuiDiferenca(NameOf(data), data, Comparar.data) _
                Or PossuiDiferenca(NameOf(numero), numero, Comparar.numero) _
                Or PossuiDiferenca(NameOf(numeroContratoAditivo), numeroContratoAditivo, Comparar.numeroContratoAditivo) _
                Or PossuiDiferenca(NameOf(valor), valor, Comparar.valor) _
            Then
            Return False
        Else
            Return True
        End If

    End Function

End Class
