' Reads and writes REINF processes in PROCESSO_REINF, and for some lookups returns ready SQL
' strings instead of running them. The write methods format the entity's fields into INSERT or
' UPDATE text. The read methods add two labels computed in SQL, dsTipoProcesso and dsAutoria, and
' map rows through supEnumeraSQL. Several queries keep only processes whose newest
' PROCESSO_SUSPENSAO_REINF row is not in situation 'E', and several compare the month and year of
' DATA_CADASTRO separately. ObterSQLConsultaPadrao is the base text that both ObterSQLConsulta
' overloads extend, and ObterPorIndicativoSuspensao runs the text built by
' ObterSQLConsultaPorIndicativoSuspensao.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class ProcessoReinfDAO
    Implements IProcessoReinfDAO, IDisposable

    ''' <summary>
    ''' Only suppresses finalization; the class keeps no state between calls.
    ''' </summary>
    Public Sub Dispose() Implements IProcessoReinfDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#Region "Métodos Públicos"

    Public Function Atualizar(parProcesso As ProcessoReinf, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfDAO.Atualizar
        Dim sql As String

        ' All ten columns are overwritten from the object, so any field left unset on it replaces
        ' the stored value; Id only selects the row and is not changed.
        sql = String.Format("UPDATE PROCESSO_REINF SET 
                          NR_PROCESSO = {0},
                          TIPO_PROCESSO = {1},
                          CD_CREDOR = {2}, 
                          UG_CREDOR = {3},
                          DATA_CADASTRO = {4},
                          DATA_CADASTRO_FINAL = {5},
                          ID_AUTORIA = {6},
                          ID_UF = {7},
                          CD_MUNICIPIO = {8},
                          CD_VARA = {9}
                    WHERE ID = {10}",
                   parProcesso.NrProcesso.ToSqlComString,
                            parProcesso.TipoProcesso,
                            parProcesso.cdCredor,
                            parProcesso.CodigoUnidadeGestoraCredor,
                            parProcesso.DataCadastro.ToSqlComData,
                            parProcesso.DataCadastroFinal.ToSqlComData,
                            parProcesso.IdAutoria,
                            parProcesso.IdUF.ToSqlComString,
                            parProcesso.CdMunicipio,
                            parProcesso.cdVara.ToSqlComString,
                            parProcesso.Id)

        ' A failed update comes back as False, whereas Adicionar throws instead.
        Atualizar = supExecutaSQL(sql, 512, parDataBasePPA)

    End Function

    Public Function Adicionar(ByRef parProcesso As ProcessoReinf, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfDAO.Adicionar

        Dim sql As String

        ' Column order matches the argument order {0} to {9}. NrProcesso, IdUF and cdVara go
        ' through ToSqlComString and both dates through ToSqlComData, while the other values are
        ' formatted as they are.
        sql = String.Format("INSERT INTO PROCESSO_REINF
                    (
                     NR_PROCESSO 
                    ,TIPO_PROCESSO 
                    ,CD_CREDOR
                    ,UG_CREDOR
                    ,DATA_CADASTRO
                    ,DATA_CADASTRO_FINAL
                    ,ID_AUTORIA 
                    ,ID_UF 
                    ,CD_MUNICIPIO 
                    ,CD_VARA 
                    )
                VALUES 
                    (
                      {0} 
                     ,{1} 
                     ,{2}
                     ,{3}
                     ,{4}
                     ,{5}
                     ,{6} 
                     ,{7} 
                     ,{8} 
                     ,{9} 
                   )",
                       parProcesso.NrProcesso.ToSqlComString,
                       parProcesso.TipoProcesso,
                       parProcesso.cdCredor,
                       parProcesso.CodigoUnidadeGestoraCredor,
                       parProcesso.DataCadastro.ToSqlComData,
                       parProcesso.DataCadastroFinal.ToSqlComData,
                       parProcesso.IdAutoria,
                       parProcesso.IdUF.ToSqlComString,
                       parProcesso.CdMunicipio,
                       parProcesso.cdVara.ToSqlComString
                       )

        ' A failed insert throws a DataException with glbMensagemErroODBC, so the method returns
        ' True only on success.
        If Not supExecutaSQL(sql, 640, parDataBasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        ' The key from @@IDENTITY, read on the same database after the insert, is stored on the
        ' caller's object, hence ByRef.
        parProcesso.Id = supValorSQL("SELECT @@IDENTITY AS ID", 512, parDataBasePPA, "ID", -1)

        Return True

    End Function


    Public Function Obter(parId As Integer, parDatabasePPA As DAODatabase) As ProcessoReinf Implements IProcessoReinfDAO.Obter
        Dim lSql As String

        ' TIPO_PROCESSO 1 gives 'ADMINISTRATIVO' and any other value, NULL included, gives
        ' 'JUDICIAL'. ID_AUTORIA 1 gives 'Próprio Contribuinte' and anything else gives
        ' 'Terceiro'.
        lSql = "  SELECT PROCESSO_REINF.*" &
               "        , CASE WHEN TIPO_PROCESSO = 1 THEN 'ADMINISTRATIVO' ELSE 'JUDICIAL' END dsTipoProcesso" &
               "        , CASE WHEN ID_AUTORIA = 1 THEN 'Próprio Contribuinte' ELSE 'Terceiro' END dsAutoria" &
               "   FROM PROCESSO_REINF" &
               String.Format("  WHERE ID = {0}", parId)

        ' Nothing when no process has that id.
        Return supEnumeraSQL(Of ProcessoReinf)(lSql, 512, parDatabasePPA).FirstOrDefault

    End Function

    Public Function Obter(parNrProcesso As String, parDtCadastro As Date, parDatabasePPA As DAODatabase) As ProcessoReinf Implements IProcessoReinfDAO.Obter
        Dim lSql As String

        lSql = "  SELECT PROCESSO_REINF.*"
        lSql = lSql + "        , CASE WHEN TIPO_PROCESSO = 1 THEN 'ADMINISTRATIVO' ELSE 'JUDICIAL' END dsTipoProcesso"
        lSql = lSql + "        , CASE WHEN ID_AUTORIA = 1 THEN 'Próprio Contribuinte' ELSE 'Terceiro' END dsAutoria"
        lSql = lSql + "   FROM PROCESSO_REINF"
        lSql = lSql + String.Format(" WHERE NR_PROCESSO = {0}", parNrProcesso.ToSqlComString)

        ' Comparing a Date with Nothing compares it with Date.MinValue, so the period filter is
        ' skipped only when no date was given.
        If parDtCadastro > Nothing Then
            ' Month and year are tested independently. A March date adds MONTH <= 3 and YEAR <=
            ' that year, so a row passes only if it was registered January to March of that year
            ' or of an earlier year.
            lSql = lSql + String.Format("   AND MONTH(PROCESSO_REINF.DATA_CADASTRO) <= {0}", Month(parDtCadastro))
            lSql = lSql + String.Format("   AND YEAR(PROCESSO_REINF.DATA_CADASTRO) <= {0}", Year(parDtCadastro))
        End If

        ' Gives the first mapped row, or Nothing when the number has no match.
        Return supEnumeraSQL(Of ProcessoReinf)(lSql, 512, parDatabasePPA).FirstOrDefault

    End Function


    Public Function ObterTodosProcessos(parCdFornecedor As Integer, parDatabasePPA As DAODatabase) As List(Of ProcessoReinf) Implements IProcessoReinfDAO.ObterTodosProcessos
        Dim vlCMD As String

        vlCMD = "SELECT PROCESSO_REINF.*
                       , CASE WHEN TIPO_PROCESSO = 1 THEN 'ADMINISTRATIVO' ELSE 'JUDICIAL' END dsTipoProcesso
                       , CASE WHEN ID_AUTORIA = 1 THEN 'Próprio Contribuinte' ELSE 'Terceiro' END dsAutoria
                    FROM PROCESSO_REINF "

        ' A code of zero or less returns every process. A positive code restricts to that creditor
        ' and to UG_CREDOR equal to ParametrosSistema.UGCriacao, not to a unit passed by the
        ' caller.
        If parCdFornecedor > 0 Then
            vlCMD = vlCMD + String.Format(" WHERE CD_CREDOR = {0}", parCdFornecedor)
            vlCMD = vlCMD + String.Format("   AND UG_CREDOR = {0}", ParametrosSistema.UGCriacao)
        End If

        ' Oldest registration comes first.
        vlCMD = vlCMD + " ORDER BY DATA_CADASTRO"

        Return supEnumeraSQL(Of ProcessoReinf)(vlCMD, 512, parDatabasePPA).ToList

    End Function

    Public Function ObterProcessosPorFornecedor(parCdFornecedor As Integer, parDatabasePPA As DAODatabase) As List(Of ProcessoReinf) Implements IProcessoReinfDAO.ObterProcessosPorFornecedor
        Dim vlCMD As String

        ' For each process, the subquery takes the PROCESSO_SUSPENSAO_REINF row with the highest
        ' ID and keeps the process only if that row's ID_SITUACAO is not 'E'. A process with no
        ' suspension rows never appears. The base text already has a WHERE, so the optional
        ' filters below are appended with AND.
        vlCMD = "SELECT PROCESSO_REINF.*
                        , CASE WHEN TIPO_PROCESSO = 1 THEN 'ADMINISTRATIVO' ELSE 'JUDICIAL' END dsTipoProcesso
                        , CASE WHEN ID_AUTORIA = 1 THEN 'Próprio Contribuinte' ELSE 'Terceiro' END dsAutoria
                    FROM PROCESSO_REINF 
                   WHERE ID IN (SELECT ID_PROCESSO FROM (SELECT S.ID_PROCESSO
                                                                 , ID_SITUACAO 
                                                            FROM PROCESSO_SUSPENSAO_REINF S 
                                                           INNER JOIN (SELECT ID_PROCESSO, MAX(ID) ID
                                                                         FROM [PROCESSO_SUSPENSAO_REINF] 
                                                                        GROUP BY ID_PROCESSO) T ON T.ID = S.ID) A
                                                                        WHERE ID_SITUACAO <> 'E')"

        ' Same creditor and ParametrosSistema.UGCriacao restriction as in ObterTodosProcessos,
        ' applied only for a positive code.
        If parCdFornecedor > 0 Then
            vlCMD = vlCMD + String.Format("   AND CD_CREDOR = {0}", parCdFornecedor)
            vlCMD = vlCMD + String.Format("   AND UG_CREDOR = {0}", ParametrosSistema.UGCriacao)
        End If

        vlCMD = vlCMD + " ORDER BY DATA_CADASTRO"

        Return supEnumeraSQL(Of ProcessoReinf)(vlCMD, 512, parDatabasePPA).ToList

    End Function

    Public Function ExisteProcesso(parIdProcesso As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfDAO.ExisteProcesso

        Dim lProcesso As ProcessoReinf

        lProcesso = Obter(parIdProcesso, parDataBasePPA)

        ' True when Obter by id maps a row.
        ExisteProcesso = (lProcesso IsNot Nothing)

    End Function

    Public Function ObterSQLConsultaPadrao(parcdUnidadeGestora As Integer) As String

        Dim lSQL As String

        ' Returns text only, with neither WHERE nor ORDER BY. The inner join keeps processes whose
        ' creditor exists in PPAFORNECEDOR under the given unit, and the callers append the rest.
        lSQL = String.Format("SELECT NR_PROCESSO AS NrProcesso
                        , CD_CREDOR
                        , nmFornecedor 
                        , CASE WHEN TIPO_PROCESSO = 1 THEN 'ADMINISTRATIVO' ELSE 'JUDICIAL' END dsTipoProcesso
                   FROM PROCESSO_REINF
                  INNER JOIN PPAFORNECEDOR 
                          ON PROCESSO_REINF.CD_CREDOR = CDFORNECEDOR AND PROCESSO_REINF.UG_CREDOR = PPAFORNECEDOR.CDUNIDADEGESTORA
                         AND PPAFORNECEDOR.CDUNIDADEGESTORA = {0}", parcdUnidadeGestora)

        Return lSQL

    End Function

    Public Function ObterSQLConsulta(parcdUnidadeGestora As Integer) As String Implements IProcessoReinfDAO.ObterSQLConsulta

        ' Appends only the ordering, so every joined process of the unit is listed by number.
        ObterSQLConsulta = String.Format("{0} ORDER BY NR_PROCESSO", ObterSQLConsultaPadrao(parcdUnidadeGestora))

    End Function

    Public Function ObterSQLConsulta(parcdUnidadeGestora As Integer, parcdFornecedor As Integer, pardtCadastro As Date) As String Implements IProcessoReinfDAO.ObterSQLConsulta
        ' The WHERE is added here because the base text has none. The month and year tests follow
        ' the same independent rule as Obter by number and date, and the unit is also matched on
        ' UG_CREDOR.
        ObterSQLConsulta = ObterSQLConsultaPadrao(parcdUnidadeGestora) &
                           String.Format(" WHERE PROCESSO_REINF.CD_CREDOR = {0}", parcdFornecedor) &
                           String.Format("   AND PROCESSO_REINF.UG_CREDOR = {0}", parcdUnidadeGestora) &
                           String.Format("   AND MONTH(PROCESSO_REINF.DATA_CADASTRO) <= {0}", Month(pardtCadastro)) &
                           String.Format("   AND YEAR(PROCESSO_REINF.DATA_CADASTRO) <= {0}", Year(pardtCadastro)) &
                          "  ORDER BY NR_PROCESSO"

    End Function

    Function Excluir(ParIdProcesso As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfDAO.Excluir
        Dim lSql As String

        ' Only the PROCESSO_REINF row is deleted; creditor rows and invoice links are removed
        ' through ProcessoReinfContribuinteDAO.Excluir and NotaFiscalServicoProcessoDAO.Remover.
        lSql = String.Format("DELETE FROM PROCESSO_REINF WHERE ID = {0}", ParIdProcesso)

        Return supExecutaSQL(lSql, 512, parDataBasePPA)

    End Function

    Public Function ObterSQLConsultaPorIndicativoSuspensao(parNrprocesso As String,
                                                           parcdUnidadeGestora As Integer,
                                                           parCdFornecedor As Integer,
                                                           parDtEmissaoEmpenho As Date) As String Implements IProcessoReinfDAO.ObterSQLConsultaPorIndicativoSuspensao
        Dim lCMDSQlProcesso As VBLibrary.AutoStringBuilder

        ' NR_PROCESSO is selected twice, once as NrProcesso and once under its own name. The text
        ' uses the same newest-suspension filter as ObterProcessosPorFornecedor, so the conditions
        ' appended below join with AND.
        lCMDSQlProcesso = "SELECT NR_PROCESSO as NrProcesso
                        , CD_CREDOR
                        , nmFornecedor 
                        , CASE WHEN TIPO_PROCESSO = 1 THEN 'ADMINISTRATIVO' ELSE 'JUDICIAL' END dsTipoProcesso 
                        , NR_PROCESSO    
                        FROM PROCESSO_REINF 
                        INNER JOIN PPAFORNECEDOR 
                                ON PROCESSO_REINF.CD_CREDOR = CDFORNECEDOR AND PROCESSO_REINF.UG_CREDOR = PPAFORNECEDOR.CDUNIDADEGESTORA
                        WHERE ID IN (
                            SELECT ID_PROCESSO FROM (
                                    SELECT S.ID_PROCESSO, ID_SITUACAO FROM PROCESSO_SUSPENSAO_REINF S INNER JOIN 
                                            (SELECT ID_PROCESSO, MAX(ID) ID
                                               FROM [PROCESSO_SUSPENSAO_REINF] 
                                                    GROUP BY ID_PROCESSO) T ON T.ID = S.ID) A
                                                    WHERE ID_SITUACAO <> 'E')"

        ' The unit, month and year filters always apply, and month and year are compared
        ' separately, as in Obter by number and date.
        lCMDSQlProcesso &= String.Format(" AND PPAFORNECEDOR.CDUNIDADEGESTORA = {0}", parcdUnidadeGestora)
        lCMDSQlProcesso &= String.Format("   AND MONTH(PROCESSO_REINF.DATA_CADASTRO) <= {0}", Month(parDtEmissaoEmpenho))
        lCMDSQlProcesso &= String.Format("   AND YEAR(PROCESSO_REINF.DATA_CADASTRO) <= {0}", Year(parDtEmissaoEmpenho))

        ' A creditor code of zero or less keeps every creditor of the unit.
        If parCdFornecedor > 0 Then
            lCMDSQlProcesso &= String.Format(" AND PROCESSO_REINF.CD_CREDOR = {0}", parCdFornecedor)
        End If

        ' In VB, Nothing compares equal to "", so a null number also skips this filter.
        If parNrprocesso <> "" Then
            lCMDSQlProcesso &= String.Format(" AND PROCESSO_REINF.NR_PROCESSO = {0}", parNrprocesso.ToSqlComString)
        End If

        ' Ascending by registration, so ObterPorIndicativoSuspensao, which takes FirstOrDefault,
        ' gets the earliest registered match.
        lCMDSQlProcesso &= " ORDER BY DATA_CADASTRO"

        Return lCMDSQlProcesso

    End Function

    Public Function ObterPorIndicativoSuspensao(parNrprocesso As String,
                                                parcdUnidadeGestora As Integer,
                                                parCdFornecedor As Integer,
                                                parDtEmissaoEmpenho As Date,
                                                parDatabasePPA As DAODatabase) As ProcessoReinf Implements IProcessoReinfDAO.ObterPorIndicativoSuspensao
        ' Nothing when the built text matches no row.
        Return supEnumeraSQL(Of ProcessoReinf)(ObterSQLConsultaPorIndicativoSuspensao(parNrprocesso,
                                                                                     parcdUnidadeGestora,
                                                                                     parCdFornecedor,
                                                                                     parDtEmissaoEmpenho),
                                               512,
                                               parDatabasePPA).FirstOrDefault

    End Function

    Public Function ObterProcessoPorNotaFiscal(parIdNotaFiscal As Double, parDatabasePPA As DAODatabase) As ProcessoReinf Implements IProcessoReinfDAO.ObterProcessoPorNotaFiscal
        ' TOP 1 with DATA_CADASTRO descending yields the most recently registered process linked
        ' to the invoice through NOTA_FISCAL_SERVICO_PROCESSO. NR_PROCESSO and dsTipoProcesso are
        ' the only columns selected.
        Return supEnumeraSQL(Of ProcessoReinf)("SELECT TOP 1 A.NR_PROCESSO, 
                         CASE WHEN A.TIPO_PROCESSO = 1 THEN 'ADMINISTRATIVO' ELSE 'JUDICIAL' END dsTipoProcesso  
                    FROM PROCESSO_REINF A 
                         INNER JOIN NOTA_FISCAL_SERVICO_PROCESSO B ON A.ID = B.ID_PROCESSO_REINF
                         INNER JOIN NOTA_FISCAL_SERVICO C ON B.ID_NOTA_FISCAL_SERVICO = C.ID
                         WHERE C.ID = " & parIdNotaFiscal & " ORDER BY A.DATA_CADASTRO DESC",
                                               512,
                                               parDatabasePPA).FirstOrDefault
    End Function

#End Region

End Class
