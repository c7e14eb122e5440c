' Data access for salary bands in SALARIOFAIXA and for retroactive salary calculations. Each
' calculation is a parent row in CALCULO_RETRO_FUNCIONARIO, keyed by id, for one registration,
' contract and competence date. Its children are band-history rows in
' HISTORICO_FAIXASAL_FUNCIONARIO and fixed pay-item rows in CALC_RETRO_VERBA_FIXO_FUNC, both
' linked through fkIdCalculoRetroFuncionario. InserirCalculoRetroativo is the write path: inside
' one transaction it inserts the parent, reads back its id, then inserts the children with that
' id, rolling everything back on any exception. Reads go through supEnumeraSQL into domain objects
' whose property names match the SQL column aliases (Valor, Inicio, Id, CodVerba). Dates are
' always written as yyyy-MM-dd literals.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Public Class SalarioFaixaDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' True as soon as any band has a positive nrMesesProgressao. The Catch only rethrows the
    ''' exception unchanged.
    ''' </summary>
    Public Function TemProgressaoAutomatica() As Boolean
        Try
            Dim sqlProgressaoAutomatica As String = "
SELECT TOP 1 1 
FROM SALARIOFAIXA 
WHERE nrMesesProgressao > 0
"

            Return supExisteSQL(sqlProgressaoAutomatica, 512, Conexao)
        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' The value comes back rounded to two decimals by the SQL cast. When no band matches the three
    ''' keys, valorFaixa keeps its Decimal default, so the result is 0. The row is mapped into
    ''' ParametrizacaoFaixasVerbasFuncionario only to read its Valor property.
    ''' </summary>
    Public Function RecuperarVlFaixaSalarial(cdEstruturaSalarial As Integer, cdGrupoFaixaSalarial As Integer, nrSequenciaFaixa As Integer) As Decimal
        Dim valorFaixa As Decimal
        Dim sqlValorFaixaSalarial As String = String.Format("
Select cast(vlFaixaSalarial as decimal(10,2)) as Valor 
from SALARIOFAIXA 
where cdEstruturaSalarial = {0} 
  And cdGrupoFaixaSalarial = {1} 
  And nrSequenciaFaixa = {2}", cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa)

        Dim novoValor As ParametrizacaoFaixasVerbasFuncionario = supEnumeraSQL(Of ParametrizacaoFaixasVerbasFuncionario)(sqlValorFaixaSalarial, 512, Conexao).FirstOrDefault()

        If novoValor IsNot Nothing Then
            valorFaixa = novoValor.Valor

        End If

        Return valorFaixa

    End Function

    Public Function ExisteEstruturaSalarial(cdEstrutura As Integer) As Boolean
        Return supExisteSQL(String.Format("Select 1 from SalarioEstrutura where cdEstruturaSalarial = {0}", cdEstrutura), 512, Conexao)
    End Function

    ''' <summary>
    ''' True only when a band in this structure and group is also referenced from CargoSalarioFaixa
    ''' on all three key columns. A band present in SalarioFaixa but used by no CargoSalarioFaixa
    ''' row does not count. The parameter filters sit in the inner join's ON clause, which filters
    ''' the same way a WHERE would.
    ''' </summary>
    Public Function ExisteGrupoFaixaSalarial(cdEstrutura As Integer, cdFaixa As Integer) As Boolean
        Dim sql As String = String.Format(" SELECT top 1 1
                      FROM CargoSalarioFaixa CSF
                     INNER JOIN SalarioFaixa SF ON SF.cdEstruturaSalarial =  CSF.cdEstruturaSalarial
                       AND SF.cdGrupoFaixaSalarial = CSF.cdGrupoFaixaSalarial
                       AND sf.nrSequenciaFaixa = csf.nrSequenciaFaixa
                      AND  CSF.cdEstruturaSalarial =  {0}
                      AND  SF.cdGrupoFaixaSalarial = {1}", cdEstrutura, cdFaixa)
        Return supExisteSQL(sql, 512, Conexao)
    End Function

    ''' <summary>
    ''' Unlike ExisteGrupoFaixaSalarial, this checks the exact structure, group and sequence
    ''' directly in SalarioFaixa, with no CargoSalarioFaixa link required.
    ''' </summary>
    Public Function ExisteSequenciaSalarial(cdEstrutura As Integer, cdFaixa As Integer, sequencia As Integer) As Boolean
        Dim sql As String = String.Format(" select top 1 1 from SalarioFaixa
                      where SalarioFaixa.cdEstruturaSalarial =  {0}
                      AND  SalarioFaixa.cdGrupoFaixaSalarial = {1}
                      AND   SalarioFaixa.nrSequenciaFaixa = {2}", cdEstrutura, cdFaixa, sequencia)
        Return supExisteSQL(sql, 512, Conexao)
    End Function

    ''' <summary>
    ''' Returns category 'P' fixed-movement items for the registration and contract. The movement
    ''' start must equal dataCompetencia exactly and the validity start must come before the
    ''' movement start. Results are ordered by item code.
    ''' </summary>
    Public Function BuscarVerbasMovimentoFixo(cdMatricula As Integer, sqContrato As Short, dataCompetencia As Date) As List(Of ParametrizacaoVerbasSalario)
        Return supEnumeraSQL(Of ParametrizacaoVerbasSalario)(
            String.Format(" 
select
    mf.CdVerba as CodVerba,
    v.DsVerba as DescricaoVerba,
    mf.DtInicioValidade as ValidadeDe,
    mf.DtFinalValidade as ValidadeAte,
    mf.DtInicioMovto as DataInicioMovimento
from
    movimentofixo mf
    join verba v on v.CdVerba = mf.CdVerba
where
    mf.CdMatricula = {0}
    and mf.SqContrato = {1}
    and v.TpCategoria IN('P')
    and mf.DtInicioMovto = '{2}'
    and  DtInicioValidade < DtInicioMovto 
order by
    mf.CdVerba", cdMatricula, sqContrato, dataCompetencia.ToString("yyyy-MM-dd")), 0, Conexao).ToList()

    End Function

    ''' <summary>
    ''' Runs as one transaction. Any exception from the parent insert or a child insert rolls back
    ''' all rows, is reported through supTrataErro, and turns into a False result instead of
    ''' propagating.
    ''' </summary>
    Public Function InserirCalculoRetroativo(
                listaFuncionarioParam As List(Of ParametrizacaoFaixasVerbasFuncionario),
                listaParametrizacaoVerbasSalario As List(Of ParametrizacaoVerbasSalario),
                cdMatricula As Integer,
                sqContrato As Integer,
                dtCompetecia As String,
                tipoCalculo As Integer) As Boolean
        Try
            supBeginTrans()
            ' dtCompetecia is a String here but the callee takes a Date, so it is converted
            ' implicitly. Text that does not parse as a date raises an exception, which the Catch
            ' below rolls back.
            Dim id = InserirCalculoRetroFuncionario(dtCompetecia, cdMatricula, sqContrato, tipoCalculo)
            For Each funcario In listaFuncionarioParam
                ' Entries with Faixa 0 are skipped inside InserirHistoricoFaixaSalFuncionario, so
                ' not every list entry produces a row.
                InserirHistoricoFaixaSalFuncionario(funcario, id)
            Next
            For Each it In listaParametrizacaoVerbasSalario
                ' Only items flagged CalcularDiferenca are stored; the rest of the list is
                ' ignored.
                If it.CalcularDiferenca Then
                    InserirParametrizacaoVerbasSalario(it, id)
                End If
            Next
            supCommitTrans()
            Return True
        Catch ex As Exception
            supRollback()
            Call supTrataErro(Err, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The parent is created unconfirmed (CalculoConfirmado 0) with dtOperacao taken from the
    ''' server's GETDATE. Its id is then read back as MAX(id) over the whole table. This assumes the
    ''' row just inserted holds the highest id, and every child row is keyed on that value.
    ''' </summary>
    Private Function InserirCalculoRetroFuncionario(dtCompetecia As Date, cdMatricula As Integer, sqContrato As Integer, tipoCalculo As Integer) As Integer
        Try
            If Not supExecutaSQL(String.Format("
insert into CALCULO_RETRO_FUNCIONARIO (dtCompetencia,cdMatricula,sqContrato,dtOperacao,CalculoConfirmado,tpCalculoRetroativo) 
values ('{0}',{1},{2},GETDATE(),0,{3})", dtCompetecia.ToString("yyyy-MM-dd"), cdMatricula, sqContrato, tipoCalculo), 512, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
            Return supEnumeraSQL(Of ParametrizacaoFaixasVerbasFuncionario)("select max(id) as id from CALCULO_RETRO_FUNCIONARIO", 0, Conexao).FirstOrDefault().Id
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Counts only confirmed calculations (CalculoConfirmado = 1), so an unconfirmed one at the
    ''' same competence gives False. Errors are reported through supTrataErro and also return False,
    ''' making a failure indistinguishable from "not found".
    ''' </summary>
    Public Function ExisteCalculoRetroFuncionario(dtCompetecia As Date, cdMatricula As Integer, sqContrato As Integer) As Boolean
        Try
            Return supExisteSQL(String.Format("
SELECT TOP 1 1 
FROM CALCULO_RETRO_FUNCIONARIO
WHERE dtCompetencia = '{0}'
  AND cdMatricula = {1}
  AND sqContrato = {2}
  AND CalculoConfirmado = 1", dtCompetecia.ToString("yyyy-MM-dd"), cdMatricula, sqContrato), 512, Conexao)
        Catch
            Call supTrataErro(Err, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This overload ignores the competence date and returns one calculation for the registration
    ''' and contract, or Nothing when none exists. Without ORDER BY, the database chooses which row
    ''' is returned when several exist.
    ''' </summary>
    Public Function ObterCalculoRetroFuncionario(cdMatricula As Integer, sqContrato As Integer) As CalculoRetroFuncionarioModel
        Try
            Return supEnumeraSQL(Of CalculoRetroFuncionarioModel)(String.Format("
SELECT TOP 1
    id,
    dtCompetencia,
    cdMatricula,
    sqContrato,
    dtOperacao,
    CalculoConfirmado,
    tpCalculoRetroativo,
    dtHistoricoInicioFaixa
FROM CALCULO_RETRO_FUNCIONARIO
WHERE 
  cdMatricula = {0}
  AND sqContrato = {1}", cdMatricula, sqContrato), 0, Conexao).FirstOrDefault
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Narrows the lookup to one competence date. Returns Nothing when no calculation exists for
    ''' that date.
    ''' </summary>
    Public Function ObterCalculoRetroFuncionario(dtCompetecia As Date, cdMatricula As Integer, sqContrato As Integer) As CalculoRetroFuncionarioModel
        Try
            Return supEnumeraSQL(Of CalculoRetroFuncionarioModel)(String.Format("
SELECT TOP 1
    id,
    dtCompetencia,
    cdMatricula,
    sqContrato,
    dtOperacao,
    CalculoConfirmado,
    tpCalculoRetroativo,
    dtHistoricoInicioFaixa
FROM CALCULO_RETRO_FUNCIONARIO
WHERE dtCompetencia = '{0}'
  AND cdMatricula = {1}
  AND sqContrato = {2}", dtCompetecia.ToString("yyyy-MM-dd"), cdMatricula, sqContrato), 0, Conexao).FirstOrDefault
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A Faixa of 0 means no band, so nothing is inserted for that entry.
    ''' </summary>
    Private Sub InserirHistoricoFaixaSalFuncionario(funcionarioParam As ParametrizacaoFaixasVerbasFuncionario, id As Integer)
        Try
            If funcionarioParam.Faixa = 0 Then Return

            Dim dataFim = String.Format("'{0}'", funcionarioParam.Fim.ToString("yyyy-MM-dd"))
            ' Fim = Nothing compares against the default Date value, which is treated as an
            ' open-ended period and stored as SQL null. Any other end date is stored as a quoted
            ' literal, while the start date is always quoted.
            If funcionarioParam.Fim = Nothing Then dataFim = "null"

            If Not supExecutaSQL(String.Format("insert into HISTORICO_FAIXASAL_FUNCIONARIO 
                    (fkIdCalculoRetroFuncionario,cdEstrutura,cdGrupo, cdFaixa, dtInicio,dtFim) values 
                    ({0},{1},{2},{3},'{4}',{5})", id, funcionarioParam.Estrutura, funcionarioParam.Grupo, funcionarioParam.Faixa, funcionarioParam.Inicio.ToString("yyyy-MM-dd"), dataFim), 512, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Only the calculation id, item code, validity start and movement start are stored.
    ''' DescricaoVerba and ValidadeAte are recovered later by BuscarParametrizacaoVerbas through the
    ''' VERBA join, or not at all.
    ''' </summary>
    Private Sub InserirParametrizacaoVerbasSalario(verbasParam As ParametrizacaoVerbasSalario, id As Integer)
        Try
            If Not supExecutaSQL(String.Format("insert into CALC_RETRO_VERBA_FIXO_FUNC 
                    (fkIdCalculoRetroFuncionario,cdVerba, dtInicioValidade,dtInicioMovto) values 
                    ({0},{1},'{2}','{3}')", id, verbasParam.CodVerba, verbasParam.ValidadeDe.ToString("yyyy-MM-dd"), verbasParam.DataInicioMovimento.ToString("yyyy-MM-dd")), 512, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Covers band history from every calculation of the registration and contract, not just one
    ''' competence. It adds each band's value from SALARIOFAIXA, so history rows whose band has no
    ''' SALARIOFAIXA match are dropped by the inner join.
    ''' </summary>
    Public Function BuscarParametrizacaoFaixasVerbasFuncionario(cdMatricula As Integer, sqContrato As Integer) As List(Of ParametrizacaoFaixasVerbasFuncionario)
        Try
            Return supEnumeraSQL(Of ParametrizacaoFaixasVerbasFuncionario)(String.Format("select dtInicio as Inicio,
			                   faixa.dtFim as Fim, 
			                   faixa.cdFaixa as Faixa,
			                   faixa.cdEstrutura as Estrutura ,
			                   faixa.cdGrupo as Grupo,
							   cast(vlFaixaSalarial as decimal(10,2)) as Valor
		                from HISTORICO_FAIXASAL_FUNCIONARIO faixa
		                join CALCULO_RETRO_FUNCIONARIO func
		                     on faixa.fkIdCalculoRetroFuncionario = func.id
					    join SALARIOFAIXA sl
						     on sl.cdEstruturaSalarial = faixa.cdEstrutura
							 and sl.cdGrupoFaixaSalarial = faixa.cdGrupo
							 and sl.nrSequenciaFaixa = faixa.cdFaixa
	                    where func.cdMatricula = {0}
		                and sqContrato = {1}", cdMatricula, sqContrato), 512, Conexao).ToList()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' CalcularDiferenca is fixed to 1, so each returned item is treated as selected if the list is
    ''' passed back to InserirCalculoRetroativo. Items whose code has no VERBA row are dropped by
    ''' the inner join.
    ''' </summary>
    Public Function BuscarParametrizacaoVerbas(codigoCalculoRetroativo As Integer) As List(Of ParametrizacaoVerbasSalario)
        Try
            Return supEnumeraSQL(Of ParametrizacaoVerbasSalario)(String.Format("SELECT RV.cdVerba as CodVerba,
	   v.dsVerba as DescricaoVerba,
	   RV.dtInicioValidade as ValidadeDe,
	   RV.dtInicioMovto as DataInicioMovimento,
       1 as CalcularDiferenca
FROM CALC_RETRO_VERBA_FIXO_FUNC AS RV
INNER JOIN VERBA AS V ON ( v.cdverba = RV.cdVerba)
WHERE RV.fkIdCalculoRetroFuncionario = {0}", codigoCalculoRetroativo), 512, Conexao).ToList()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The same dataCalculo string fills {3}, {4} and {5}, and results are ordered by history
    ''' start. Traced with dataCalculo D: an open period (dtFim null) matches when it starts on or
    ''' after D. A closed period must start on or after D and end on or before D, so it matches only
    ''' when both dates equal D, assuming its end is not before its start.
    ''' </summary>
    Public Function ObterFaixaSalarialPorMatricualCopetencia(cdMatricula As Integer, sqContrato As Integer, dataCompetencia As Date, dataCalculo As Date) As List(Of ParametrizacaoFaixasVerbasFuncionario)

        Dim strDataCalculo = dataCalculo.ToString("yyyy-MM-dd")

        Return supEnumeraSQL(Of ParametrizacaoFaixasVerbasFuncionario)(
            String.Format("SELECT
    SF.cdEstruturaSalarial AS Estrutura,
    SF.cdGrupoFaixaSalarial AS Grupo,
    SF.nrSequenciaFaixa AS Faixa,
    SF.cdFaixaSalarial AS CodigoFaixa,
    cast(SF.vlFaixaSalarial AS decimal(10,2)) as Valor
FROM
    SalarioFaixa AS SF
    INNER JOIN HISTORICO_FAIXASAL_FUNCIONARIO AS HFF ON SF.cdEstruturaSalarial = HFF.cdEstrutura
    AND SF.cdGrupoFaixaSalarial = HFF.cdGrupo
    AND SF.nrSequenciaFaixa = HFF.cdFaixa
    INNER JOIN CALCULO_RETRO_FUNCIONARIO AS CRF ON HFF.fkIdCalculoRetroFuncionario = CRF.id
WHERE
    CRF.cdMatricula = {0}
    AND CRF.sqContrato = {1}
    AND CRF.dtCompetencia = '{2}'
    AND (
        (
            HFF.dtInicio >= '{3}'
            AND HFF.dtFim <= '{4}'
        )
        OR (
            HFF.dtInicio >= '{5}'
            AND HFF.dtFim IS NULL
        )
    )
ORDER BY
    HFF.dtInicio ASC", cdMatricula, sqContrato, dataCompetencia.ToString("yyyy-MM-dd"), strDataCalculo, strDataCalculo, strDataCalculo), 512, Conexao).ToList()

    End Function

    ''' <summary>
    ''' Removes the parent row by id and throws when the helper reports failure.
    ''' </summary>
    Public Sub ExcluirCalculoSalarioRetroativo(idCalculoRetroativoFuncionario As Integer)
        If Not supExecutaSQL(String.Format("DELETE FROM CALCULO_RETRO_FUNCIONARIO WHERE Id = {0}", idCalculoRetroativoFuncionario), 512, Conexao) Then
            Throw New Exception(glbMensagemErroODBC)
        End If
    End Sub

    ''' <summary>
    ''' dtHistoricoInicioFaixa is aliased as Inicio so it maps onto that property. When no
    ''' calculation has this id, the default Date value is returned.
    ''' </summary>
    Public Function ObterDataInicioFaixa(idCalculoRetroativoFuncionario As Integer) As Date
        Dim data As Date
        Dim result = supEnumeraSQL(Of ParametrizacaoFaixasVerbasFuncionario)(String.Format("SELECT dtHistoricoInicioFaixa as Inicio FROM CALCULO_RETRO_FUNCIONARIO WHERE Id = {0}", idCalculoRetroativoFuncionario), 512, Conexao).FirstOrDefault
        If Not IsNothing(result) Then
            data = result.Inicio
        End If
        Return data
    End Function

    ''' <summary>
    ''' Only the date part is stored, because the format drops any time component.
    ''' </summary>
    Public Sub AtualizarDataInicioFaixa(idCalculoRetroativoFuncionario As Integer, data As Date)
        If Not supExecutaSQL(String.Format("UPDATE CALCULO_RETRO_FUNCIONARIO SET dtHistoricoInicioFaixa = '{0}' WHERE id = {1}", data.ToString("yyyy-MM-dd"), idCalculoRetroativoFuncionario), 512, Conexao) Then
            Throw New Exception(glbMensagemErroODBC)
        End If
    End Sub

    ''' <summary>
    ''' The Boolean is stored as 1 or 0 in CalculoConfirmado. ExisteCalculoRetroFuncionario counts
    ''' only rows set to 1.
    ''' </summary>
    Public Sub AtualizarConfirmacaoCalculoRetroativo(idCalculoRetroativoFuncionario As Integer, calculoConfirmado As Boolean)
        Dim confirmacaoCalculo = If(calculoConfirmado, 1, 0)
        If Not supExecutaSQL(String.Format("UPDATE CALCULO_RETRO_FUNCIONARIO SET CalculoConfirmado = {0} WHERE id = {1}", confirmacaoCalculo, idCalculoRetroativoFuncionario), 512, Conexao) Then
            Throw New Exception(glbMensagemErroODBC)
        End If
    End Sub

End Class
