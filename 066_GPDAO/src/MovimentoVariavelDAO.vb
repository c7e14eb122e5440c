' Finds the highest SqIntegracao in MOVIMENTOVARIAVEL for one contract, competence date,
' InRetificacao value and verba. The search is limited to TpCalculo 9 and sqHabilitacao 1.
Imports SULibrary

Public Class MovimentoVariavelDAO
    Inherits BaseDAO
    Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterSequenciaIntegracaoCalculoRetroativo(codigoMatricula As String, sqContrato As String, dataCopetencia As Date, tipoRetificacao As Char, codidigoVerba As Integer) As Dominio.MovimentoVariavelModel
        Dim lista As IEnumerable(Of Dominio.MovimentoVariavelModel)
        ' The text arguments pass through supDuplicaAspas before being placed inside quotes, and
        ' the date is written as yyyy-MM-dd.
        lista = supEnumeraSQL(Of Dominio.MovimentoVariavelModel)("
SELECT
    CdVerba,
    MAX(SqIntegracao) as SqIntegracao
FROM
    MOVIMENTOVARIAVEL
WHERE
    CdMatricula = '" & supDuplicaAspas(codigoMatricula) & "'
    and SqContrato = '" & supDuplicaAspas(sqContrato) & "'
    and TpCalculo = 9
    and sqHabilitacao = 1
    and InRetificacao = '" & supDuplicaAspas(tipoRetificacao) & "'
    and DtCompetencia = '" & dataCopetencia.ToString("yyyy-MM-dd") & "'
    and CdVerba = " & codidigoVerba & "
GROUP BY CdVerba, SqIntegracao", Import.MAXIMA, Conexao)

        ' Nothing, not an empty model, is returned when no row matches, so callers must test for
        ' it.
        If lista Is Nothing Or (lista IsNot Nothing AndAlso lista.Count = 0) Then
            Return Nothing
        Else
            Return lista.First
        End If
    End Function
End Class
