' Reads and writes service invoice records in the NOTA_FISCAL_SERVICO table by building SQL text
' and handing it to the modSUSQL helpers, which run it against the DAODatabase passed to every
' call. Single-record reads and lists start from ObterSELECTBase, which joins the invoice to the
' management-unit and supplier tables, and then append their WHERE clauses.
' ObterCriterioNotasFiscais supplies a shared fragment that limits notes to a liquidation date's
' month and to their links with liquidation documents. ObterSQLConsulta and
' ObterSQLConsultaDocumentoLiquidacao only return SQL text for the caller to run. The class keeps
' no state between calls.
Imports SUSQL = SULibrary.modSUSQL
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class NotaFiscalServicoDAO
    Implements INotaFiscalServicoDAO

    ''' <summary>
    ''' Overwrites every column of the row whose ID equals the note's Id. String, date and decimal
    ''' properties go through the ToSqlCom* extensions, and the remaining values are placed into the
    ''' text by String.Format. The placeholder order must match the argument list exactly, so a new
    ''' column needs an edit in both places.
    ''' </summary>
    Public Function Atualizar(parNotaFiscalServico As NotaFiscalServico, parDataBasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoDAO.Atualizar
        Dim pSQL As String = String.Format("UPDATE NOTA_FISCAL_SERVICO SET 
                          CD_UNIDADE_GESTORA = {0}
                         ,CD_FORNECEDOR = {1}
                         ,NR_RPS = {2}
                         ,SERIE_RPS = {3}
                         ,TIPO_RPS = {4}
                         ,DT_EMISSAO_RPS = {5}
                         ,STATUS_RPS = {6}
                         ,NR_RPS_SUBS = {7}
                         ,SERIE_RPS_SUBS = {8}
                         ,TIPO_RPS_SUBS = {9}
                         ,NR_NFSE = {10}
                         ,CD_VERIFICACAO = {11}
                         ,DT_EMISSAO_NFSE = {12}
                         ,NR_NFSE_SUBS = {13}
                         ,VL_BASE_CALCULO = {14}
                         ,VL_ALIQUOTA = {15}
                         ,VL_ISS_NFSE = {16}
                         ,VL_LIQUIDO_NFSE = {17}
                         ,VL_CREDITO = {18}
                         ,CD_MUNICIPIO_PRESTADOR = {19} 
                         ,CD_MUNICIPIO_GERADOR = {20}
                         ,CD_TIPO_SERVICO = {21}
                         ,DS_SERVICO = {22}
                         ,VL_BRUTO = {23}
                         ,DT_COMPETENCIA = {24}
                         ,VL_DEDUCOES = {25}
                         ,VL_PIS = {26}
                         ,VL_COFINS = {27}
                         ,VL_INSS = {28}
                         ,VL_IR = {29}
                         ,VL_CSLL = {30}
                         ,VL_OUTRAS_DEDUCOES = {31}
                         ,VL_ISS_SERVICO = {32}
                         ,VL_ALIQUOTA_SERVICO = {33}
                         ,VL_DESC_INCONDICIONADO = {34}
                         ,VL_DESC_CONDICIONADO = {35}
                         ,CD_ITEM_SERVICO = {36}
                         ,CD_CNAE = {37}
                         ,CD_MUNICIPIO_PRESTSERV = {38}
                         ,CD_MUNICIPIO_INCIDENCIA = {39}
                         ,ID_CPRB = {40}
                         ,SERIE_NFSE = {41}
                         ,ID_CONSTCIVIL = {42}
                         ,ID_CNO = {43}
                         WHERE ID = {44}",
             parNotaFiscalServico.CD_UNIDADE_GESTORA, parNotaFiscalServico.CD_FORNECEDOR, parNotaFiscalServico.NR_RPS, parNotaFiscalServico.SERIE_RPS.ToSqlComString, parNotaFiscalServico.TIPO_RPS, parNotaFiscalServico.DT_EMISSAO_RPS.ToSqlComData, parNotaFiscalServico.STATUS_RPS, parNotaFiscalServico.NR_RPS_SUBS, parNotaFiscalServico.SERIE_RPS_SUBS.ToSqlComString, parNotaFiscalServico.TIPO_RPS_SUBS, parNotaFiscalServico.NR_NFSE, parNotaFiscalServico.CD_VERIFICACAO.ToSqlComString, parNotaFiscalServico.DT_EMISSAO_NFSE.ToSqlComData, parNotaFiscalServico.NR_NFSE_SUBS, parNotaFiscalServico.VL_BASE_CALCULO.ToSqlComDecimal, parNotaFiscalServico.VL_ALIQUOTA.ToSqlComDecimal, parNotaFiscalServico.VL_ISS_NFSE.ToSqlComDecimal, parNotaFiscalServico.VL_LIQUIDO_NFSE.ToSqlComDecimal, parNotaFiscalServico.VL_CREDITO.ToSqlComDecimal, parNotaFiscalServico.CD_MUNICIPIO_PRESTADOR, parNotaFiscalServico.CD_MUNICIPIO_GERADOR, parNotaFiscalServico.CD_TIPO_SERVICO, parNotaFiscalServico.DS_SERVICO.ToSqlComString, parNotaFiscalServico.VL_BRUTO.ToSqlComDecimal, parNotaFiscalServico.DT_COMPETENCIA.ToSqlComData, parNotaFiscalServico.VL_DEDUCOES.ToSqlComDecimal, parNotaFiscalServico.VL_PIS.ToSqlComDecimal, parNotaFiscalServico.VL_COFINS.ToSqlComDecimal, parNotaFiscalServico.VL_INSS.ToSqlComDecimal, parNotaFiscalServico.VL_IR.ToSqlComDecimal, parNotaFiscalServico.VL_CSLL.ToSqlComDecimal, parNotaFiscalServico.VL_OUTRAS_DEDUCOES.ToSqlComDecimal, parNotaFiscalServico.VL_ISS_SERVICO.ToSqlComDecimal, parNotaFiscalServico.VL_ALIQUOTA_SERVICO.ToSqlComDecimal, parNotaFiscalServico.VL_DESC_INCONDICIONADO.ToSqlComDecimal, parNotaFiscalServico.VL_DESC_CONDICIONADO.ToSqlComDecimal, parNotaFiscalServico.CD_ITEM_SERVICO.ToSqlComString, parNotaFiscalServico.CD_CNAE, parNotaFiscalServico.CD_MUNICIPIO_PRESTSERV, parNotaFiscalServico.CD_MUNICIPIO_INCIDENCIA, parNotaFiscalServico.ID_CPRB, parNotaFiscalServico.SERIE_NFSE.ToSqlComString, parNotaFiscalServico.ID_CONSTCIVIL, parNotaFiscalServico.ID_CNO, parNotaFiscalServico.Id)
        ' A failed execution becomes a DataException carrying the helper's last error message, so
        ' this method either returns True or throws.
        If Not SUSQL.supExecutaSQL(pSQL, 128, parDataBasePPA) Then Throw New DataException(SUSQL.glbMensagemErroODBC)
        Return True
    End Function

    ''' <summary>
    ''' Inserts a new row with the same 44 columns that Atualizar sets, leaving ID to the database.
    ''' The note is passed ByRef and gets its new key written back afterwards.
    ''' </summary>
    Function Adicionar(ByRef parNotaFiscalServico As NotaFiscalServico, parDataBasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoDAO.Adicionar
        Dim pSQL As String = String.Format("INSERT INTO NOTA_FISCAL_SERVICO
                    (
                          CD_UNIDADE_GESTORA
                         ,CD_FORNECEDOR
                         ,NR_RPS
                         ,SERIE_RPS
                         ,TIPO_RPS
                         ,DT_EMISSAO_RPS
                         ,STATUS_RPS
                         ,NR_RPS_SUBS
                         ,SERIE_RPS_SUBS
                         ,TIPO_RPS_SUBS
                         ,NR_NFSE
                         ,CD_VERIFICACAO
                         ,DT_EMISSAO_NFSE
                         ,NR_NFSE_SUBS
                         ,VL_BASE_CALCULO
                         ,VL_ALIQUOTA
                         ,VL_ISS_NFSE
                         ,VL_LIQUIDO_NFSE
                         ,VL_CREDITO
                         ,CD_MUNICIPIO_PRESTADOR
                         ,CD_MUNICIPIO_GERADOR
                         ,CD_TIPO_SERVICO
                         ,DS_SERVICO
                         ,VL_BRUTO
                         ,DT_COMPETENCIA
                         ,VL_DEDUCOES
                         ,VL_PIS
                         ,VL_COFINS
                         ,VL_INSS
                         ,VL_IR
                         ,VL_CSLL
                         ,VL_OUTRAS_DEDUCOES
                         ,VL_ISS_SERVICO
                         ,VL_ALIQUOTA_SERVICO
                         ,VL_DESC_INCONDICIONADO
                         ,VL_DESC_CONDICIONADO
                         ,CD_ITEM_SERVICO
                         ,CD_CNAE
                         ,CD_MUNICIPIO_PRESTSERV
                         ,CD_MUNICIPIO_INCIDENCIA
                         ,ID_CPRB
                         ,SERIE_NFSE
                         ,ID_CONSTCIVIL
                         ,ID_CNO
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
                     ,{10}
                     ,{11}
                     ,{12}
                     ,{13}
                     ,{14}
                     ,{15}
                     ,{16}
                     ,{17}
                     ,{18}
                     ,{19}
                     ,{20}
                     ,{21}
                     ,{22}
                     ,{23}
                     ,{24}
                     ,{25}
                     ,{26}
                     ,{27}
                     ,{28}
                     ,{29}
                     ,{30}
                     ,{31}
                     ,{32}
                     ,{33}
                     ,{34}
                     ,{35}
                     ,{36}
                     ,{37}
                     ,{38}
                     ,{39}
                     ,{40}
                     ,{41}
                     ,{42}
                     ,{43})",
                    parNotaFiscalServico.CD_UNIDADE_GESTORA, parNotaFiscalServico.CD_FORNECEDOR, parNotaFiscalServico.NR_RPS, parNotaFiscalServico.SERIE_RPS.ToSqlComString, parNotaFiscalServico.TIPO_RPS, parNotaFiscalServico.DT_EMISSAO_RPS.ToSqlComData, parNotaFiscalServico.STATUS_RPS, parNotaFiscalServico.NR_RPS_SUBS, parNotaFiscalServico.SERIE_RPS_SUBS.ToSqlComString, parNotaFiscalServico.TIPO_RPS_SUBS, parNotaFiscalServico.NR_NFSE, parNotaFiscalServico.CD_VERIFICACAO.ToSqlComString, parNotaFiscalServico.DT_EMISSAO_NFSE.ToSqlComData, parNotaFiscalServico.NR_NFSE_SUBS, parNotaFiscalServico.VL_BASE_CALCULO.ToSqlComDecimal, parNotaFiscalServico.VL_ALIQUOTA.ToSqlComDecimal, parNotaFiscalServico.VL_ISS_NFSE.ToSqlComDecimal, parNotaFiscalServico.VL_LIQUIDO_NFSE.ToSqlComDecimal, parNotaFiscalServico.VL_CREDITO.ToSqlComDecimal, parNotaFiscalServico.CD_MUNICIPIO_PRESTADOR, parNotaFiscalServico.CD_MUNICIPIO_GERADOR, parNotaFiscalServico.CD_TIPO_SERVICO, parNotaFiscalServico.DS_SERVICO.ToSqlComString, parNotaFiscalServico.VL_BRUTO.ToSqlComDecimal, parNotaFiscalServico.DT_COMPETENCIA.ToSqlComData, parNotaFiscalServico.VL_DEDUCOES.ToSqlComDecimal, parNotaFiscalServico.VL_PIS.ToSqlComDecimal, parNotaFiscalServico.VL_COFINS.ToSqlComDecimal, parNotaFiscalServico.VL_INSS.ToSqlComDecimal, parNotaFiscalServico.VL_IR.ToSqlComDecimal, parNotaFiscalServico.VL_CSLL.ToSqlComDecimal, parNotaFiscalServico.VL_OUTRAS_DEDUCOES.ToSqlComDecimal, parNotaFiscalServico.VL_ISS_SERVICO.ToSqlComDecimal, parNotaFiscalServico.VL_ALIQUOTA_SERVICO.ToSqlComDecimal, parNotaFiscalServico.VL_DESC_INCONDICIONADO.ToSqlComDecimal, parNotaFiscalServico.VL_DESC_CONDICIONADO.ToSqlComDecimal, parNotaFiscalServico.CD_ITEM_SERVICO.ToSqlComString, parNotaFiscalServico.CD_CNAE, parNotaFiscalServico.CD_MUNICIPIO_PRESTSERV, parNotaFiscalServico.CD_MUNICIPIO_INCIDENCIA, parNotaFiscalServico.ID_CPRB, parNotaFiscalServico.SERIE_NFSE.ToSqlComString, parNotaFiscalServico.ID_CONSTCIVIL, parNotaFiscalServico.ID_CNO)
        ' The identity read must come after a successful insert on the same database object,
        ' because @@IDENTITY reports the last identity value generated in that session.
        If Not SUSQL.supExecutaSQL(pSQL, 128, parDataBasePPA) Then Throw New DataException(SUSQL.glbMensagemErroODBC)
        ' Copies the new key into the caller's object, so a later Atualizar or Remover on this
        ' instance targets the inserted row.
        parNotaFiscalServico.Id = CInt(SUSQL.supValorSQL("SELECT @@IDENTITY AS ID", , parDataBasePPA, "ID", -1))
        Return True
    End Function

    ''' <summary>
    ''' Looks up one note by primary key and returns Nothing when no row matches, through
    ''' FirstOrDefault.
    ''' </summary>
    Function Obter(parId As Integer, parDatabasePPA As DAODatabase) As NotaFiscalServico Implements INotaFiscalServicoDAO.Obter
        Dim pSQL As String = ObterSELECTBase() & String.Format(" WHERE ID = {0}", parId)

        Return SUSQL.supEnumeraSQL(Of NotaFiscalServico)(pSQL, , parDatabasePPA).FirstOrDefault
    End Function
    ''' <summary>
    ''' Finds a supplier's note within a management unit, either by NFS-e number or by RPS number. A
    ''' positive parNrNota wins, and parNrRPS is used only when parNrNota is zero or negative.
    ''' </summary>
    Function Obter(parCdUG As Integer, parNrNota As Double, parNrRPS As Double, parCdFornecedor As Integer, parDatabasePPA As DAODatabase) As NotaFiscalServico Implements INotaFiscalServicoDAO.Obter
        Dim pSQL As String = ObterSELECTBase()

        pSQL &= String.Format(" WHERE CD_UNIDADE_GESTORA = {0}", parCdUG)
        pSQL &= String.Format("   AND CD_FORNECEDOR = {0}", parCdFornecedor)
        If parNrNota > 0 Then
            ' The extra "> 0" test stops a stored zero from ever matching. For example, parNrNota
            ' = 0 with parNrRPS = 0 yields "NR_RPS = 0 AND NR_RPS > 0", which matches nothing, so
            ' the method returns Nothing.
            pSQL &= String.Format(" AND (NR_NFSE = {0} AND NR_NFSE > 0) ", parNrNota)
        Else
            pSQL &= String.Format(" AND (NR_RPS = {0} AND NR_RPS > 0) ", parNrRPS)
        End If

        Return SUSQL.supEnumeraSQL(Of NotaFiscalServico)(pSQL, , parDatabasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns the first note of the supplier in the unit that also passes the liquidation-period
    ''' and document-link rules of ObterCriterioNotasFiscais.
    ''' </summary>
    Function ObterPorDocumento(parCdUG As Integer, parCdFornecedor As Integer, parNumeroDocumento As Double, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parConsultaPorRPS As Boolean, parEstorno As Boolean, parDtLiquidacao As Date, parDatabasePPA As DAODatabase) As NotaFiscalServico Implements INotaFiscalServicoDAO.ObterPorDocumento
        Dim pSQL As String = ObterSELECTBase()
        pSQL &= String.Format(" WHERE CD_UNIDADE_GESTORA = {0}", parCdUG)
        pSQL &= String.Format(" AND CD_FORNECEDOR = {0}", parCdFornecedor)
        ' The document number narrows the search only when it is positive, and parConsultaPorRPS
        ' decides whether it is compared with NR_RPS or NR_NFSE. With zero, any note of the
        ' supplier that passes the shared criteria can be returned.
        If parNumeroDocumento > 0 Then
            If parConsultaPorRPS Then
                pSQL &= String.Format(" AND NR_RPS = {0}", parNumeroDocumento)
            Else
                pSQL &= String.Format(" AND NR_NFSE = {0}", parNumeroDocumento)
            End If
        End If

        pSQL &= ObterCriterioNotasFiscais(parNumeroLiquidacao, parNumeroEmpenho, parEstorno, parDtLiquidacao)

        Return SUSQL.supEnumeraSQL(Of NotaFiscalServico)(pSQL, , parDatabasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Builds the short column list used by the grid queries, with the same two joins as
    ''' ObterSELECTBase. The callers append a WHERE clause to the returned text.
    ''' </summary>
    Private Function ObterSQLConsultaPadrao() As String
        Dim pSQL As AutoStringBuilder = "  SELECT NOTA_FISCAL_SERVICO.ID"
        pSQL &= "        , NOTA_FISCAL_SERVICO.NR_NFSE"
        pSQL &= "        , NOTA_FISCAL_SERVICO.NR_RPS"
        pSQL &= "        , NOTA_FISCAL_SERVICO.VL_BASE_CALCULO"
        pSQL &= "        , NOTA_FISCAL_SERVICO.CD_FORNECEDOR"
        pSQL &= "        , nmFornecedor"
        pSQL &= "   FROM NOTA_FISCAL_SERVICO "
        ' The joined tables live in a database whose name is PrefixoSQL, then "CPE", then
        ' Exercicio. For example, prefix "A" and exercise value "10" give
        ' ACPE10.dbo.UnidadeGestora.
        pSQL &= String.Format(" INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio)
        pSQL &= "         ON UG.cdUnidadeGestora = NOTA_FISCAL_SERVICO.CD_UNIDADE_GESTORA "
        pSQL &= String.Format(" INNER JOIN {0}CPE{1}.dbo.QUERYFORNECEDOR ", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio)
        pSQL &= "          ON CD_FORNECEDOR = CDFORNECEDOR AND QueryFornecedor.cdUnidadeGestora = "
        ' Supplier rows are matched against the note's own management unit when that unit's
        ' idFormaContabilizacao is 2, and against ParametrosSistema.UGCriacao otherwise. A
        ' supplier registered only under the other unit makes the inner join drop the note.
        pSQL &= String.Format("            CASE WHEN UG.idFormaContabilizacao = 2 THEN UG.cdUnidadeGestora ELSE {0} END", ParametrosSistema.UGCriacao)

        Return pSQL
    End Function

    ''' <summary>
    ''' Returns SQL text for a note search and does not run it. The management unit is always
    ''' filtered, while the RPS number, note number, creditor and name filters are added only when
    ''' supplied.
    ''' </summary>
    Function ObterSQLConsulta(parCdUG As Integer, parNrRPS As String, parNrNota As String, parCdCredor As Integer, parNmContribuinte As String, parInteriorPalavras As Boolean) As String Implements INotaFiscalServicoDAO.ObterSQLConsulta
        Dim pSQL As AutoStringBuilder = ObterSQLConsultaPadrao()
        pSQL &= " WHERE CD_UNIDADE_GESTORA = " & parCdUG
        ' Empty strings skip the number filters. Non-empty values are compared after passing
        ' through ToSqlComString.
        If parNrRPS <> "" Then pSQL &= " AND NR_RPS = " & parNrRPS.ToSqlComString
        If parNrNota <> "" Then pSQL &= " AND NR_NFSE = " & parNrNota.ToSqlComString
        If parCdCredor > 0 Then pSQL &= String.Format(" AND QUERYFORNECEDOR.CDFORNECEDOR = {0} ", parCdCredor)
        ' The name filter trims and upper-cases the text and doubles any single quote before
        ' wrapping it in % wildcards, so it matches the text anywhere inside nmFornecedor.
        If Trim(parNmContribuinte) <> "" Then pSQL &= " AND NMFORNECEDOR LIKE '%" & UCase(Trim(parNmContribuinte)).Replace("'", "''") & "%'"
        pSQL &= " ORDER BY NR_NFSE"

        Return pSQL
    End Function

    ''' <summary>
    ''' Returns SQL text listing a creditor's notes in a unit that meet the shared liquidation
    ''' criteria. Unlike ObterSQLConsulta, the creditor filter is applied even when parCdCredor is
    ''' zero.
    ''' </summary>
    Public Function ObterSQLConsultaDocumentoLiquidacao(parCdUg As Integer, parCdCredor As Integer, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parConsultaPorRPS As Boolean, parEstorno As Boolean, parDtLiquidacao As Date) As String Implements INotaFiscalServicoDAO.ObterSQLConsultaDocumentoLiquidacao
        Dim pSQL As AutoStringBuilder = ObterSQLConsultaPadrao()
        pSQL &= String.Format(" WHERE CD_UNIDADE_GESTORA = {0} ", parCdUg)
        pSQL &= String.Format(" AND QUERYFORNECEDOR.CDFORNECEDOR = {0}", parCdCredor)
        ' Only requires the chosen number, RPS or NFS-e, to be positive. No specific document
        ' number is compared here.
        If parConsultaPorRPS Then
            pSQL &= " AND NR_RPS > 0 "
        Else
            pSQL &= " AND NR_NFSE > 0 "
        End If

        pSQL &= ObterCriterioNotasFiscais(parNumeroLiquidacao, parNumeroEmpenho, parEstorno, parDtLiquidacao)

        pSQL &= " ORDER BY NR_NFSE"

        Return pSQL
    End Function


    ''' <summary>
    ''' Checks whether a supplier already has a note with the given NFS-e or RPS number, across all
    ''' management units.
    ''' </summary>
    Function ExisteRPSNota(parNrnota As Double, parNrRPS As Double, parCDFornecedor As Integer, parDataBasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoDAO.ExisteRPSNota
        Dim pSQL As AutoStringBuilder = "SELECT TOP 1 ID
                   FROM NOTA_FISCAL_SERVICO "
        pSQL &= " WHERE CD_FORNECEDOR = " & parCDFornecedor

        ' When both numbers are positive, a match on either one counts. When neither is positive,
        ' no number filter is added, so any note of the supplier makes the result True.
        If parNrnota > 0 AndAlso parNrRPS > 0 Then
            pSQL &= " AND (NR_NFSE = " & parNrnota & " OR NR_RPS = " & parNrRPS & ")"
        ElseIf parNrnota > 0 Then
            pSQL &= " AND NR_NFSE = " & parNrnota
        ElseIf parNrRPS > 0 Then
            pSQL &= " AND NR_RPS = " & parNrRPS
        End If

        Return SULibrary.modSUSQL.supExisteSQL(pSQL, 0, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Full column list plus the supplier name from the join. It must stay in step with the columns
    ''' written by Adicionar and Atualizar so that enumerated objects carry every field. It ends
    ''' after the joins, so each caller starts its own WHERE clause.
    ''' </summary>
    Private Function ObterSELECTBase() As String
        Dim pSQL = "SELECT NOTA_FISCAL_SERVICO.ID 
                        , NOTA_FISCAL_SERVICO.CD_UNIDADE_GESTORA 
                        , NOTA_FISCAL_SERVICO.CD_FORNECEDOR 
                        , NOTA_FISCAL_SERVICO.NR_RPS
                        , NOTA_FISCAL_SERVICO.SERIE_RPS
                        , NOTA_FISCAL_SERVICO.TIPO_RPS 
                        , NOTA_FISCAL_SERVICO.DT_EMISSAO_RPS
                        , NOTA_FISCAL_SERVICO.STATUS_RPS 
                        , NOTA_FISCAL_SERVICO.NR_RPS_SUBS
                        , NOTA_FISCAL_SERVICO.SERIE_RPS_SUBS
                        , NOTA_FISCAL_SERVICO.TIPO_RPS_SUBS 
                        , NOTA_FISCAL_SERVICO.NR_NFSE
                        , NOTA_FISCAL_SERVICO.CD_VERIFICACAO
                        , NOTA_FISCAL_SERVICO.DT_EMISSAO_NFSE
                        , NOTA_FISCAL_SERVICO.NR_NFSE_SUBS
                        , NOTA_FISCAL_SERVICO.VL_BASE_CALCULO
                        , NOTA_FISCAL_SERVICO.VL_ALIQUOTA
                        , NOTA_FISCAL_SERVICO.VL_ISS_NFSE
                        , NOTA_FISCAL_SERVICO.VL_LIQUIDO_NFSE
                        , NOTA_FISCAL_SERVICO.VL_CREDITO
                        , NOTA_FISCAL_SERVICO.CD_MUNICIPIO_PRESTADOR
                        , NOTA_FISCAL_SERVICO.CD_MUNICIPIO_GERADOR
                        , NOTA_FISCAL_SERVICO.CD_TIPO_SERVICO
                        , NOTA_FISCAL_SERVICO.DS_SERVICO
                        , NOTA_FISCAL_SERVICO.VL_BRUTO
                        , NOTA_FISCAL_SERVICO.DT_COMPETENCIA
                        , NOTA_FISCAL_SERVICO.VL_DEDUCOES
                        , NOTA_FISCAL_SERVICO.VL_PIS
                        , NOTA_FISCAL_SERVICO.VL_COFINS
                        , NOTA_FISCAL_SERVICO.VL_INSS
                        , NOTA_FISCAL_SERVICO.VL_IR
                        , NOTA_FISCAL_SERVICO.VL_CSLL
                        , NOTA_FISCAL_SERVICO.VL_OUTRAS_DEDUCOES
                        , NOTA_FISCAL_SERVICO.VL_ISS_SERVICO
                        , NOTA_FISCAL_SERVICO.VL_ALIQUOTA_SERVICO
                        , NOTA_FISCAL_SERVICO.VL_DESC_INCONDICIONADO
                        , NOTA_FISCAL_SERVICO.VL_DESC_CONDICIONADO
                        , NOTA_FISCAL_SERVICO.CD_ITEM_SERVICO
                        , NOTA_FISCAL_SERVICO.CD_CNAE
                        , NOTA_FISCAL_SERVICO.CD_MUNICIPIO_PRESTSERV
                        , NOTA_FISCAL_SERVICO.CD_MUNICIPIO_INCIDENCIA
                        , NOTA_FISCAL_SERVICO.ID_CPRB
                        , NOTA_FISCAL_SERVICO.SERIE_NFSE
                        , NOTA_FISCAL_SERVICO.ID_CONSTCIVIL
                        , NOTA_FISCAL_SERVICO.ID_CNO
                        , nmFornecedor " & _
         " FROM NOTA_FISCAL_SERVICO " & _
         String.Format(" INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio) & _
         " ON UG.cdUnidadeGestora = NOTA_FISCAL_SERVICO.CD_UNIDADE_GESTORA " &
         String.Format(" INNER JOIN {0}CPE{1}.dbo.QUERYFORNECEDOR ON CD_FORNECEDOR = CDFORNECEDOR ", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio) & _
         "  AND QueryFornecedor.cdUnidadeGestora = " & _
         String.Format("     CASE WHEN UG.idFormaContabilizacao = 2 THEN UG.cdUnidadeGestora ELSE {0} END", ParametrosSistema.UGCriacao)


        Return pSQL.ToString
    End Function

    ''' <summary>
    ''' Lists a unit's notes. A supplier code of zero or less drops the supplier filter and returns
    ''' every note of the unit.
    ''' </summary>
    Public Function ObterPorFornecedor(parCdUG As Integer, parCdFornecedor As Integer, parDatabasePPA As DAODatabase) As List(Of NotaFiscalServico) Implements INotaFiscalServicoDAO.ObterPorFornecedor
        Dim pSQL As String = ObterSELECTBase()

        pSQL &= " WHERE CD_UNIDADE_GESTORA = " & parCdUG & " "
        If parCdFornecedor > 0 Then
            pSQL &= " AND CD_FORNECEDOR = " & parCdFornecedor & " "
        End If

        Return SUSQL.supEnumeraSQL(Of NotaFiscalServico)(pSQL, , parDatabasePPA).ToList()
    End Function

    ''' <summary>
    ''' Overridable hook with no cleanup of its own, because the class owns no resources. Subclasses
    ''' can release theirs here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Standard dispose pattern: it runs the hook with disposing True and then skips finalization
    ''' for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Deletes by primary key and returns the helper's result. Unlike Atualizar and Adicionar, a
    ''' failure is reported as False rather than thrown.
    ''' </summary>
    Public Function Remover(parIdNota As Integer, parDatabasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoDAO.Remover
        Dim pSQL As String = "DELETE FROM NOTA_FISCAL_SERVICO " & String.Format(" WHERE ID = {0}", parIdNota)
        Return SULibrary.modSUSQL.supExecutaSQL(pSQL, , parDatabasePPA)
    End Function

    ''' <summary>
    ''' Tells whether the supplier has at least one note in the unit that satisfies
    ''' ObterCriterioNotasFiscais. It queries the invoice table alone, without the supplier join,
    ''' which works because the criteria qualify their columns with NOTA_FISCAL_SERVICO.
    ''' </summary>
    Public Function ExisteNotaValidaReinf(parCdUG As Integer, parCdFornecedor As Integer, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parEstorno As Boolean, parDtLiquidacao As Date, parDatabasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoDAO.ExisteNotaValidaReinf
        Dim pSQL As AutoStringBuilder = String.Format("SELECT TOP 1 ID FROM NOTA_FISCAL_SERVICO
                                  WHERE CD_UNIDADE_GESTORA = {0} 
                                    AND CD_FORNECEDOR = {1}", parCdUG, parCdFornecedor)

        pSQL &= ObterCriterioNotasFiscais(parNumeroLiquidacao, parNumeroEmpenho, parEstorno, parDtLiquidacao)

        Return SULibrary.modSUSQL.supExisteSQL(pSQL, 512, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Produces a fragment that begins with " AND", so it can only follow an existing WHERE clause.
    ''' It first requires the note to have been issued in the same year and month as
    ''' parDtLiquidacao. This is judged by the emission date of the NFS-e when NR_NFSE is positive,
    ''' or of the RPS when NR_RPS is positive.
    ''' </summary>
    Private Function ObterCriterioNotasFiscais(parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parEstorno As Boolean, parDtLiquidacao As Date) As String
        ' Either branch of the OR qualifies the note. For example, a liquidation date in month 3
        ' accepts a note whose NFS-e date is in another month, provided its RPS is positive and
        ' its RPS date falls in month 3 of the same year.
        Dim pSQL As AutoStringBuilder = String.Format(" AND ( ( NR_NFSE > 0 AND YEAR(NOTA_FISCAL_SERVICO.DT_EMISSAO_NFSE) = {0} 
		                    AND MONTH(NOTA_FISCAL_SERVICO.DT_EMISSAO_NFSE) = {1}  )
                          OR
                          ( NR_RPS > 0 AND YEAR(NOTA_FISCAL_SERVICO.DT_EMISSAO_RPS) = {2} 
		                    AND MONTH(NOTA_FISCAL_SERVICO.DT_EMISSAO_RPS) = {3}    )
                        )", Year(parDtLiquidacao), Month(parDtLiquidacao),
                                                        Year(parDtLiquidacao), Month(parDtLiquidacao))

        ' For reversals, the note must already be referenced by a liquidation document with
        ' IDESTORNO = 1 in the same unit. That document must also carry the given sequence number
        ' and commitment number.
        If parEstorno Then
            pSQL &= String.Format(" AND ((NOTA_FISCAL_SERVICO.ID  IN (
				                SELECT DL.ID_NOTA_FISCAL_SERVICO
				                    FROM {0}CPE{1}.dbo.DOCUMENTO_LIQUIDACAO AS DL
				                   WHERE DL.ID_NOTA_FISCAL_SERVICO IS NOT NULL
					                 AND IDESTORNO = 1
					                 AND DL.cdUnidadeGestora = NOTA_FISCAL_SERVICO.CD_UNIDADE_GESTORA
					                 AND DL.nrSequencia = {2}
                                     AND DL.nrEmpenho = {3})))", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio, parNumeroLiquidacao, parNumeroEmpenho.ToSqlComString)
        Else
            ' Otherwise, the note stays available while its calculation base exceeds the linked
            ' documents summed with idEstorno = 1 minus those summed with idEstorno = 2. For
            ' example, a base of 1000 with 600 and 200 gives 1000 > 400, which qualifies. COALESCE
            ' turns an empty sum into 0, so an unlinked note qualifies whenever its base is
            ' positive.
            pSQL &= String.Format(" AND VL_BASE_CALCULO > (
		                        (SELECT COALESCE(SUM(VLDOCUMENTO), 0)
		                           FROM {0}CPE{1}.dbo.DOCUMENTO_LIQUIDACAO D
		                          WHERE D.ID_NOTA_FISCAL_SERVICO = NOTA_FISCAL_SERVICO.ID  AND D.idEstorno = 1) -
	                            (SELECT COALESCE(SUM(VLDOCUMENTO), 0)
		                           FROM {2}CPE{3}.dbo.DOCUMENTO_LIQUIDACAO D
		                          WHERE D.ID_NOTA_FISCAL_SERVICO = NOTA_FISCAL_SERVICO.ID AND D.idEstorno = 2)
		            ) ", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio, ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio)
        End If

        Return pSQL
    End Function

    ''' <summary>
    ''' Lists notes from the bare table, with no joins, that are either not referenced by any
    ''' document with IDESTORNO = 1 in their unit, or referenced by one with IDESTORNO = 2. Both
    ''' list parameters are inserted verbatim after IN, so callers must pass a parenthesised list
    ''' such as "(1,2)". A blank list skips that filter.
    ''' </summary>
    Public Function ObterSemVinculoDocumentoLiquidacao(parListaUG As String, parListaCodigoFornecedor As String, parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServico) Implements INotaFiscalServicoDAO.ObterSemVinculoDocumentoLiquidacao
        Dim pSQL As AutoStringBuilder = " SELECT *"
        pSQL &= "  FROM NOTA_FISCAL_SERVICO"
        ' "1 = 1" lets every optional filter begin with AND whether or not an earlier one was
        ' added.
        pSQL &= " WHERE 1 = 1"
        If Not String.IsNullOrWhiteSpace(parListaUG) Then
            pSQL &= String.Format(" AND CD_UNIDADE_GESTORA IN {0} ", parListaUG)
        End If

        If Not String.IsNullOrWhiteSpace(parListaCodigoFornecedor) Then
            pSQL &= String.Format(" AND CD_FORNECEDOR IN {0} ", parListaCodigoFornecedor)
        End If

        pSQL &= " AND (ID NOT IN (SELECT DL.ID_NOTA_FISCAL_SERVICO"
        pSQL &= String.Format("                  FROM {0}CPE{1}.dbo.DOCUMENTO_LIQUIDACAO AS DL", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio)
        ' Excluding NULL IDs keeps NOT IN usable. Under SQL's three-valued logic, a single NULL in
        ' the subquery would make NOT IN reject every row.
        pSQL &= "                  WHERE DL.ID_NOTA_FISCAL_SERVICO IS NOT NULL"
        ' CD_UNIDADE_GESTORA has no table prefix and is not a column of DL, so it refers to the
        ' outer note row and correlates each subquery to that note's unit.
        pSQL &= "                    AND DL.CDUNIDADEGESTORA = CD_UNIDADE_GESTORA"
        pSQL &= "                    AND DL.IDESTORNO = 1)"
        pSQL &= "      OR ID IN (SELECT DL.ID_NOTA_FISCAL_SERVICO"
        pSQL &= String.Format("                 FROM {0}CPE{1}.dbo.DOCUMENTO_LIQUIDACAO AS DL", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio)
        pSQL &= "                 WHERE DL.ID_NOTA_FISCAL_SERVICO IS NOT NULL"
        pSQL &= "                   AND DL.CDUNIDADEGESTORA = CD_UNIDADE_GESTORA"
        pSQL &= "                   AND DL.IDESTORNO = 2))"

        Return SUSQL.supEnumeraSQL(Of NotaFiscalServico)(pSQL, , parDatabasePPA).ToList
    End Function

    ''' <summary>
    ''' Lists notes that have a positive NFS-e number and an NFS-e emission date inside the range,
    ''' optionally limited to a parenthesised unit list. BETWEEN includes both ends.
    ''' </summary>
    Public Function ObterNFSPorPeriodoUG(parListaUG As String, parDataInicio As Date, parDataFinal As Date, parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServico) Implements INotaFiscalServicoDAO.ObterNFSPorPeriodoUG
        Dim pSQL As AutoStringBuilder = ObterSELECTBase()

        pSQL &= " WHERE 1 = 1"
        If Not String.IsNullOrWhiteSpace(parListaUG) Then
            pSQL &= String.Format(" AND CD_UNIDADE_GESTORA IN {0} ", parListaUG)
        End If
        pSQL &= "  AND NR_NFSE > 0"
        pSQL &= String.Format(" AND DT_EMISSAO_NFSE BETWEEN {0} AND {1}", parDataInicio.ToSqlComData, parDataFinal.ToSqlComData)

        Return SUSQL.supEnumeraSQL(Of NotaFiscalServico)(pSQL, , parDatabasePPA).ToList
    End Function

    ''' <summary>
    ''' Same as ObterNFSPorPeriodoUG but for RPS: it requires a positive NR_RPS and filters on
    ''' DT_EMISSAO_RPS. A note that has both numbers can therefore appear in both lists.
    ''' </summary>
    Public Function ObterRPSPorPeriodoUG(parListaUG As String, parDataInicio As Date, parDataFinal As Date, parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServico) Implements INotaFiscalServicoDAO.ObterRPSPorPeriodoUG
        Dim pSQL As AutoStringBuilder = ObterSELECTBase()

        pSQL &= " WHERE 1 = 1"
        If Not String.IsNullOrWhiteSpace(parListaUG) Then
            pSQL &= String.Format(" AND CD_UNIDADE_GESTORA IN {0} ", parListaUG)
        End If
        pSQL &= "  AND NR_RPS > 0"
        pSQL &= String.Format(" AND DT_EMISSAO_RPS BETWEEN {0} AND {1}", parDataInicio.ToSqlComData, parDataFinal.ToSqlComData)

        Return SUSQL.supEnumeraSQL(Of NotaFiscalServico)(pSQL, , parDatabasePPA).ToList
    End Function
End Class
