' Each function in this module drops a database view and recreates it from a SQL string, returning
' True on success and False when the CREATE fails. All of them build their statement in the shared
' global glbSQL, so each call overwrites whatever the previous one left there. The DROP is issued
' first and its result is ignored, so a view that does not exist yet does not stop the rebuild.
' Several views read from other views (DATAVIEW_DESTINO, DATAVIEW_UNIDADE_GESTORA_PADRAO), which
' must already exist when the dependent view is created.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

  Public Function fun_DATAVIEW_ITENSCHEQUEOB() As Boolean
    Dim rs As DAORecordset

    ' The WHERE 1=2 probe returns no rows; it only tests whether the idStatusOBE column exists in
    ' CodigoBarrasChequeBordero.
    glbSQL = "SELECT idStatusOBE FROM CodigoBarrasChequeBordero where 1=2"

    ' If the probe fails, the function returns True without touching the view, so a database
    ' without that column is treated as nothing to do rather than an error.
    If Not supConsultaSQL(glbSQL, dbConsultaGeral, glbDatabaseMvtoODBC, rs) Then
      fun_DATAVIEW_ITENSCHEQUEOB = True
      Exit Function
    Else
      rs.Close()
    End If

    ' The DROP result is not checked, so the first run, when the view does not exist yet, still
    ' goes on to the CREATE.
    glbSQL = "DROP VIEW DATAVIEW_ITENSCHEQUEOB"
    supExecutaSQL(glbSQL, dbConsultaGeral, glbDatabaseMvtoODBC)

    glbSQL = "CREATE VIEW DATAVIEW_ITENSCHEQUEOB AS"
    glbSQL = glbSQL & " SELECT * FROM ("
    glbSQL = glbSQL & " SELECT idPago, I.cdUnidadeGestora, i.cdContaContabil, I.idDocumentoPagto, i.nrDocumentoPagto, i.inMovimentoRestos,"
    glbSQL = glbSQL & " i.nrSequenciaSistema, i.nrSequenciaPagamento, i.cdContaResto, I.cdFornecedor, I.dtAnoEmissao, I.nrEmpenho, I.nrSequenciaSubempenho, I.dtSituacaoOB, I.idEmpenho,"
    ' For status 2 items, the value of the matching status 3 barcode rows is subtracted; COALESCE
    ' turns "no match" into 0. Example: item vlEmpenho 1000, barcode rows 300 and 200 with status
    ' 3 gives 500 here.
    glbSQL = glbSQL & " i.dtVencimento, I.idStatusOBE, i.cdagencia, i.dgagencia, i.cdcontacorrente, i.dgcontacorrente, vlEmpenho - CASE WHEN I.idStatusOBE = 2 THEN COALESCE((Select SUM(c.vlEmpenho)"
    glbSQL = glbSQL & " FROM CodigoBarrasChequeBordero C"
    glbSQL = glbSQL & " WHERE c.cdUnidadeGestora = i.cdUnidadeGestora"
    glbSQL = glbSQL & " AND c.cdContaContabil = i.cdContaContabil"
    glbSQL = glbSQL & " AND c.nrDocumentoPagto = i.nrDocumentoPagto"
    glbSQL = glbSQL & " AND c.idEmpenho = i.idEmpenho"
    glbSQL = glbSQL & " AND c.dtAnoEmissao = i.dtAnoEmissao"
    glbSQL = glbSQL & " AND c.nrEmpenho = i.nrEmpenho"
    glbSQL = glbSQL & " AND c.nrSequenciaSubempenho = i.nrSequenciaSubempenho"
    glbSQL = glbSQL & " AND c.nrSequenciaSistema = i.nrSequenciaSistema"
    ' Comparing COALESCE(dtVencimento,1) on both sides lets two NULL due dates count as equal,
    ' which a plain = would not.
    glbSQL = glbSQL & " AND coalesce(c.dtVencimento,1) = coalesce(i.dtVencimento,1)"
    glbSQL = glbSQL & " AND c.idStatusOBE = 3),0) ELSE 0 END as vlEmpenho"

    ' Optional columns are appended only when they exist in ITENSCHEQUEBORDERO. The same three
    ' checks, in the same order, are repeated in the second SELECT and its GROUP BY, so both UNION
    ' branches keep identical column lists.
    If fugExisteCampoTabela("ID_FINALIDADE_TRANSF_EXCEPCIONAL", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.ID_FINALIDADE_TRANSF_EXCEPCIONAL "
    End If
    If fugExisteCampoTabela("TIPO_DOCUMENTO_PAGAMENTO", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.TIPO_DOCUMENTO_PAGAMENTO "
    End If

    If fugExisteCampoTabela("ID", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.ID"
    End If

    glbSQL = glbSQL & " FROM ITENSCHEQUEBORDERO I"
    ' The second branch emits one row per group of status 3 barcode rows that belong to a status 2
    ' item. It uses the literal 'N' for idPago and 2 for idDocumentoPagto. Continuing the example,
    ' it adds a row of 500 (300+200) next to the item's remaining 500.
    glbSQL = glbSQL & " UNION SELECT 'N' as idPago, c.cdUnidadeGestora, c.cdContaContabil, 2 as idDocumentoPagto, c.nrDocumentoPagto, i.inMovimentoRestos,"
    glbSQL = glbSQL & " i.nrSequenciaSistema, i.nrSequenciaPagamento, i.cdContaResto, I.cdFornecedor, C.dtAnoEmissao, C.nrEmpenho, C.nrSequenciaSubempenho, I.dtSituacaoOB, C.idEmpenho,"
    glbSQL = glbSQL & " i.dtVencimento, c.idStatusOBE,i.cdagencia, i.dgagencia, i.cdcontacorrente, i.dgcontacorrente, SUM(c.vlEmpenho) as vlEmpenho"

    If fugExisteCampoTabela("ID_FINALIDADE_TRANSF_EXCEPCIONAL", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.ID_FINALIDADE_TRANSF_EXCEPCIONAL "
    End If
    If fugExisteCampoTabela("TIPO_DOCUMENTO_PAGAMENTO", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.TIPO_DOCUMENTO_PAGAMENTO "
    End If

    If fugExisteCampoTabela("ID", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.ID"
    End If
    ' Implicit join: the WHERE conditions below repeat the key match used in the correlated
    ' subquery above, so both branches pair the same rows.
    glbSQL = glbSQL & " FROM CodigoBarrasChequeBordero c, ItensChequeBordero i"
    glbSQL = glbSQL & " WHERE c.cdUnidadeGestora = i.cdUnidadeGestora"
    glbSQL = glbSQL & " AND c.cdContaContabil = i.cdContaContabil"
    glbSQL = glbSQL & " AND c.nrDocumentoPagto = i.nrDocumentoPagto"
    glbSQL = glbSQL & " AND c.idEmpenho = i.idEmpenho"
    glbSQL = glbSQL & " AND c.dtAnoEmissao = i.dtAnoEmissao"
    glbSQL = glbSQL & " AND c.nrEmpenho = i.nrEmpenho"
    glbSQL = glbSQL & " AND c.nrSequenciaSubempenho = i.nrSequenciaSubempenho"
    glbSQL = glbSQL & " AND c.nrSequenciaSistema = i.nrSequenciaSistema"
    glbSQL = glbSQL & " AND coalesce(c.dtVencimento,1) = coalesce(i.dtVencimento,1)"
    glbSQL = glbSQL & " AND c.idStatusOBE = 3 AND i.idStatusOBE = 2"

    ' Every non-aggregated column, including the optional ones appended below, must appear in the
    ' GROUP BY for SUM(c.vlEmpenho) to be valid.
    glbSQL = glbSQL & " GROUP BY c.cdUnidadeGestora, c.cdContaContabil, c.nrDocumentoPagto, i.inMovimentoRestos,"
    glbSQL = glbSQL & " i.nrSequenciaSistema, i.nrSequenciaPagamento, i.cdContaResto, I.cdFornecedor, C.dtAnoEmissao, C.nrEmpenho, C.nrSequenciaSubempenho, I.dtSituacaoOB, C.idEmpenho,"
    glbSQL = glbSQL & " i.dtVencimento, c.idStatusOBE, i.cdagencia, i.dgagencia, i.cdcontacorrente, i.dgcontacorrente"

    If fugExisteCampoTabela("ID_FINALIDADE_TRANSF_EXCEPCIONAL", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.ID_FINALIDADE_TRANSF_EXCEPCIONAL "
    End If
    If fugExisteCampoTabela("TIPO_DOCUMENTO_PAGAMENTO", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.TIPO_DOCUMENTO_PAGAMENTO "
    End If

    If fugExisteCampoTabela("ID", "ITENSCHEQUEBORDERO", enuBancoFinanceira.Movimento) Then
      glbSQL = glbSQL & " ,I.ID"
    End If

    ' Wrapping the UNION in a derived table lets the filter apply to the computed vlEmpenho. An
    ' item fully covered by barcodes (1000 - 1000 = 0) disappears and only its barcode row
    ' remains.
    glbSQL = glbSQL & " ) X"
    glbSQL = glbSQL & " WHERE vlEmpenho > 0"

    ' Unlike the probe and the DROP, the CREATE runs through dbPadrao, and its failure is reported
    ' as False.
    If Not supExecutaSQL(glbSQL, dbPadrao, glbDatabaseMvtoODBC) Then
      fun_DATAVIEW_ITENSCHEQUEOB = False
      Exit Function
    End If

    fun_DATAVIEW_ITENSCHEQUEOB = True

  End Function

  Public Function fun_DATAVIEW_Mes() As Boolean

    fun_DATAVIEW_Mes = False

    ' This view lives in the glbDataBasePA database, not in the movement database used by the
    ' other views in this module.
    glbSQL = "DROP VIEW DATAVIEW_MES"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDataBasePA, glbDataBasePAODBC, dbReadOnly, glbPlataforma)

    ' Static lookup of month numbers 1 to 12 with their Portuguese names, built from UNIONed
    ' literal SELECTs, so it needs no table.
    glbSQL = "CREATE VIEW DATAVIEW_MES AS "

    glbSQL = glbSQL & "SELECT  1 AS dtMes, 'Janeiro' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  2 AS dtMes, 'Fevereiro' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  3 AS dtMes, 'Março' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  4 AS dtMes, 'Abril' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  5 AS dtMes, 'Maio' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  6 AS dtMes, 'Junho' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  7 AS dtMes, 'Julho' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  8 AS dtMes, 'Agosto' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT  9 AS dtMes, 'Setembro' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT 10 AS dtMes, 'Outubro' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT 11 AS dtMes, 'Novembro' AS dsMes UNION "
    glbSQL = glbSQL & "SELECT 12 AS dtMes, 'Dezembro' AS dsMes"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDataBasePA, glbDataBasePAODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Mes = True
  End Function
  Public Function fun_DATAVIEW_Credor_UG_Padrao() As Boolean

    fun_DATAVIEW_Credor_UG_Padrao = False

    glbSQL = "DROP VIEW DATAVIEW_CREDOR_UG_PADRAO"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma)

    glbSQL = "CREATE VIEW DATAVIEW_CREDOR_UG_PADRAO AS "

    glbSQL = glbSQL & "SELECT cdFornecedor AS cdCredor, nmFornecedor AS nmCredor,"
    ' Maps IdTipoFornecedor to a document label; codes 5 to 13 and NULL fall to 'Outros'.
    glbSQL = glbSQL & "CASE"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 1 THEN"
    glbSQL = glbSQL & "      'CPF'"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 2 THEN"
    glbSQL = glbSQL & "      'CNPJ'"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 3 THEN"
    glbSQL = glbSQL & "      'CTPS'"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 4 THEN"
    glbSQL = glbSQL & "      'RG'"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor > 13 THEN"
    glbSQL = glbSQL & "      'Insc.G.'"
    glbSQL = glbSQL & "   ELSE"
    glbSQL = glbSQL & "      'Outros'"
    glbSQL = glbSQL & "END AS tpDocumento,"
    ' STR(n,11,0) right-justifies the number in 11 characters and REPLACE turns the leading spaces
    ' into zeros, so digits can be cut by position. Example: 1234567890 becomes 01234567890, then
    ' 012.345.678-90.
    glbSQL = glbSQL & "CAST(CASE"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 1 THEN"
    glbSQL = glbSQL & "      SUBSTRING(REPLACE(STR(nrCGCCPF, 11, 0 ), ' ', '0' ), 1, 3 ) + '.'"
    glbSQL = glbSQL & "      + SUBSTRING(REPLACE(STR(nrCGCCPF, 11, 0 ), ' ', '0' ), 4, 3 ) + '.'"
    glbSQL = glbSQL & "      + SUBSTRING(REPLACE(STR(nrCGCCPF, 11, 0 ), ' ', '0' ), 7, 3 ) + '-'"
    glbSQL = glbSQL & "      + SUBSTRING(REPLACE(STR(nrCGCCPF, 11, 0 ), ' ', '0' ), 10, 2 )"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 2 THEN"
    ' Same padding with width 14, cut as 2.3.3/4-2. Example: 12345678000195 becomes
    ' 12.345.678/0001-95.
    glbSQL = glbSQL & "      SUBSTRING(REPLACE(STR(nrCGCCPF, 14, 0 ), ' ', '0' ), 1, 2 ) + '.'"
    glbSQL = glbSQL & "      + SUBSTRING(REPLACE(STR(nrCGCCPF, 14, 0 ), ' ', '0' ), 3, 3 ) + '.'"
    glbSQL = glbSQL & "      + SUBSTRING(REPLACE(STR(nrCGCCPF, 14, 0 ), ' ', '0' ), 6, 3 ) + '/'"
    glbSQL = glbSQL & "      + SUBSTRING(REPLACE(STR(nrCGCCPF, 14, 0 ), ' ', '0' ), 9, 4 ) + '-'"
    glbSQL = glbSQL & "      + SUBSTRING(REPLACE(STR(nrCGCCPF, 14, 0 ), ' ', '0' ), 13, 2 )"
    ' Types 3, 4 and above 13 show nrInscricaoEstadual instead of the numeric nrCGCCPF.
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 3 THEN"
    glbSQL = glbSQL & "      nrInscricaoEstadual"
    glbSQL = glbSQL & "   WHEN IdTipoFornecedor = 4 THEN"
    glbSQL = glbSQL & "      nrInscricaoEstadual"
    glbSQL = glbSQL & "      WHEN IdTipoFornecedor > 13 THEN"
    glbSQL = glbSQL & "      nrInscricaoEstadual"
    ' CASE stops at the first match, so this zero test is reached only for types 5 to 13. A type 1
    ' with nrCGCCPF 0 still yields 000.000.000-00.
    glbSQL = glbSQL & "   WHEN nrCGCCPF = 0 THEN"
    glbSQL = glbSQL & "      ''"
    glbSQL = glbSQL & "   ELSE"
    ' For the remaining types the spaces are removed, not zero-filled, so the number keeps no
    ' leading zeros.
    glbSQL = glbSQL & "     REPLACE(STR(nrCGCCPF, 14, 0), ' ', '') "
    glbSQL = glbSQL & "END AS VARCHAR (50)) AS nrDocumento "
    glbSQL = glbSQL & "FROM QueryFornecedor "
    glbSQL = glbSQL & "WHERE "
    ' Restricts creditors to a single management unit code taken from
    ' DATAVIEW_UNIDADE_GESTORA_PADRAO, which must be created before this view.
    glbSQL = glbSQL & "cdUnidadeGestora = (SELECT TOP 1 cdUnidadeGestora FROM DATAVIEW_UNIDADE_GESTORA_PADRAO)"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Credor_UG_Padrao = True
  End Function
  Public Function fun_DATAVIEW_Projeto_Atividade_Destino() As Boolean
    fun_DATAVIEW_Projeto_Atividade_Destino = False

    glbSQL = "DROP VIEW DATAVIEW_PROJETO_ATIVIDADE_DESTINO"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma)

    ' Inner join on DATAVIEW_DESTINO, so a project/activity whose cdDestino has no match there is
    ' left out, and that view must already exist.
    glbSQL = "CREATE VIEW DATAVIEW_PROJETO_ATIVIDADE_DESTINO AS SELECT PA.cdProjetoAtividade, PA.dsProjetoAtividade, PA.cdDestino, D.dsDestino " &
             "FROM ProjetoAtividade PA JOIN DATAVIEW_DESTINO D ON (D.cdDestino = PA.cdDestino)"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Projeto_Atividade_Destino = True
  End Function

  Public Function fun_DATAVIEW_Orgao() As Boolean
    fun_DATAVIEW_Orgao = False

    glbSQL = "DROP VIEW DATAVIEW_ORGAO"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma)

    ' The three OrgaoUnidade views split rows by level: cdUnidade 0 for this view, cdUnidade above
    ' 0 with cdDepartamento 0 for units, and cdDepartamento above 0 for departments.
    glbSQL = "CREATE VIEW DATAVIEW_ORGAO AS SELECT * FROM OrgaoUnidade WHERE cdUnidade = 0"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Orgao = True
  End Function

  Public Function fun_DATAVIEW_Unidade() As Boolean
    fun_DATAVIEW_Unidade = False

    glbSQL = "DROP VIEW DATAVIEW_UNIDADE"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma)

    glbSQL = "CREATE VIEW DATAVIEW_UNIDADE AS SELECT * FROM OrgaoUnidade WHERE cdUnidade > 0 AND cdDepartamento = 0"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Unidade = True
  End Function

  Public Function fun_DATAVIEW_Departamento() As Boolean
    fun_DATAVIEW_Departamento = False

    glbSQL = "DROP VIEW DATAVIEW_DEPARTAMENTO"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma)

    glbSQL = "CREATE VIEW DATAVIEW_DEPARTAMENTO AS SELECT * FROM OrgaoUnidade WHERE cdDepartamento > 0"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Departamento = True
  End Function

  Public Function fun_DATAVIEW_Contrato() As Boolean
    fun_DATAVIEW_Contrato = False

    glbSQL = "DROP VIEW DATAVIEW_CONTRATO"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma)

    ' Inner join, so contracts whose cdTipoContratacao is not in TipoContratacao are not listed.
    glbSQL = "CREATE VIEW DATAVIEW_CONTRATO AS SELECT CI.*, TC.nmTipoContratacao FROM ContratoInicial CI JOIN TipoContratacao TC ON (CI.cdTipoContratacao = TC.cdTipoContratacao)"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Contrato = True
  End Function

  Public Function fun_DATAVIEW_Convenio() As Boolean
    fun_DATAVIEW_Convenio = False

    glbSQL = "DROP VIEW DATAVIEW_CONVENIO"
    Call supCreateRecordset(glbSQL, dbConsultaGeral, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma)

    ' Same pattern as the contract view; covenants with an unknown cdTipoConvenio are excluded by
    ' the inner join.
    glbSQL = "CREATE VIEW DATAVIEW_CONVENIO AS SELECT CI.*, TC.nmTipoConvenio FROM ConvenioInicial CI JOIN TipoConvenio TC ON (CI.cdTipoConvenio = TC.cdTipoConvenio)"

    If Not supCreateRecordset(glbSQL, dbPadrao, glbDatabaseMvto, glbDatabaseMvtoODBC, dbReadOnly, glbPlataforma) Then Exit Function

    fun_DATAVIEW_Convenio = True
  End Function

End Module
