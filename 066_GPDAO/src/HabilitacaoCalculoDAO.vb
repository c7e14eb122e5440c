' Finds the HabilitacaoCalculo row for a competência date with the fixed values tpCalculo 9 and
' sqHabilitacao 1, skipping rows whose inSituacao is 'E'.
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary.modSUSQL

Public Class HabilitacaoCalculoDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterParametrizacaoCalculoFolha(dataCompetencia As Date) As HabilitacaoCalculoModel

        ' The date is quoted as a 'MM/dd/yyyy' string. With no row, FirstOrDefault returns
        ' Nothing.
        Dim sql As String = $"SELECT
    dtCompetencia,
    tpCalculo,
    sqHabilitacao
FROM
    HabilitacaoCalculo
WHERE
    HabilitacaoCalculo.inSituacao <> 'E'
    and HabilitacaoCalculo.tpCalculo = 9
    and HabilitacaoCalculo.sqHabilitacao = 1
    and dtCompetencia ='{dataCompetencia.ToString("MM/dd/yyyy")}'"

        Return supEnumeraSQL(Of HabilitacaoCalculoModel)(sql, 512, Conexao).FirstOrDefault

    End Function

End Class
