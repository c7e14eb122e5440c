' Reads and deletes rows of HistoricoAfastamentoIntervalo. The read finds leave intervals that
' overlap the suspension window stored in the Lei 173/2020 parameter record, limited to leave
' items whose group is flagged for the given faixa. It returns an empty list when no parameter
' record exists.
Imports VBLibrary
Imports GP.Dominio

Public Class HistoricoAfastamentoIntervaloDAO
    Inherits BaseDAO
    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterHistoricoAfastamentoIntervaloTempoLei173_2020(matricula As Integer,
                                                                       contrato As Integer,
                                                                       codigoFaixa As Integer,
                                                                       Optional parametrizacaoLei173_2020 As DataModels.ParametrizacaoLeiComp17320Model = Nothing) As IEnumerable(Of HistoricoAfastamentoIntervaloModel)

        Try

            ' A caller that already holds the parameter record can pass it and skip the extra
            ' query; otherwise it is loaded here.
            Dim parametroLeiAtual As DataModels.ParametrizacaoLeiComp17320Model = parametrizacaoLei173_2020

            If parametroLeiAtual Is Nothing Then

                Dim parametrizacaoLei173Dao As New ParametrizacaoLeiComp17320DAO(Me.Conexao)
                parametroLeiAtual = parametrizacaoLei173Dao.Obter()


            End If

            Dim listaTempos = New List(Of HistoricoAfastamentoIntervaloModel)

            ' Still Nothing after loading means no parametrization exists, so there is no window
            ' to compare against.
            If parametroLeiAtual Is Nothing Then
                Return listaTempos
            End If

            Dim dtInicioSuspensao = parametroLeiAtual.Dt_Inicio_Suspensao
            Dim dtFimSuspensao = parametroLeiAtual.Dt_Fim_Suspensao

            ' An interval qualifies if it starts inside the window, or starts before the window
            ' and ends inside it. One that starts before the window and ends after it meets
            ' neither condition and is left out.
            Return SULibrary.modSUSQL.supEnumeraSQL(Of HistoricoAfastamentoIntervaloModel)(
                            $"
SELECT
    HAI.dtInicioIntervalo,
    HAI.dtFimIntervalo,
    GFAI.cdGrupo AS cdGrupoFaltasAfastamento
FROM HistoricoAfastamentoIntervalo HAI	
	INNER JOIN GrupoFaltaAfastItem GFAI ON HAI.cdAfastamento = GFAI.cdItem AND HAI.sqIntervalo = GFAI.sqIntervalo
	INNER JOIN FAIXATEMPOGRUPOFXA FTGF ON GFAI.cdGrupo = FTGF.cdGrupo
WHERE HAI.cdMatricula = {matricula}
AND sqContrato = {contrato}
AND FTGF.inSuspendePeriodo = -1
AND GFAI.tpItem = 2
AND FTGF.cdFaixa = {codigoFaixa}
AND (
        (HAI.DtInicioIntervalo < '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND HAI.DtFimIntervalo BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}') OR
	    (HAI.DtInicioIntervalo BETWEEN '{dtInicioSuspensao.ToString("yyyy-MM-dd")}' AND '{dtFimSuspensao.ToString("yyyy-MM-dd")}')
	)
",
                        512,
                        Me.Conexao
                )

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This overload builds the delete for a single leave, identified by its start date and motivo,
    ''' and hands the SQL to the inherited Excluir(String).
    ''' </summary>
    Overloads Sub Excluir(matricula As Integer, contrato As Integer, dataInicioAfastamento As Date, motivoAfastamento As Integer)

        Dim sql As String = $"
DELETE FROM HistoricoAfastamentoIntervalo
WHERE cdMatricula = {matricula}
  AND sqContrato = {contrato}
  AND dtInicioAfastamento = '{dataInicioAfastamento.ToSql}'
  AND cdAfastamento = {motivoAfastamento}"

        Me.Excluir(sql)

    End Sub

End Class
