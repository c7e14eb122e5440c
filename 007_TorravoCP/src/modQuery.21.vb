' Each private function here rebuilds one database view by dropping it first and then issuing a
' CREATE VIEW whose SQL is assembled at run time. It returns True when the view is created or is
' deliberately skipped, and False when the CREATE fails. The drop's outcome is never checked, so a
' missing view never stops a rebuild. A skip leaves the view dropped. Several views read from the
' PPA database, whose name is glbPrefixoPPA followed by "PPA". Some read other views
' (DATAVIEW_CDTIPO_META_EMPENHO, DATAVIEW_MOVIMENTO_RESTOS, QueryFonteRecurso), and those must
' exist before the matching function runs.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Module modQuery


  ''' <summary>
  ''' Builds the relationship view for fonte/destinacao codes from the PPA tables, one row per
  ''' relationship, occurrence and level chain.
  ''' </summary>
  Private Function fun_DATAVIEW_Fonte_Destinacao_Relacionada() As Boolean

    ' The drop comes before the column check, so when the check fails the old view is gone and is
    ' not replaced.
    supExecutaSQL("DROP VIEW DATAVIEW_Fonte_Destinacao_Relacionada",
                  128, glbDatabaseMvtoODBC)

    ' The view needs BASE_ORIGEM in the PPA relationship table; without it the function reports
    ' success and the view stays absent.
    If Not fugExisteCampoTabela("BASE_ORIGEM", "FONTEDESTINACAO_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA) Then

      Return True

    End If

    ' FDO is joined on the fonte id rather than on a single occurrence, so a relationship with
    ' several occurrence rows appears once per occurrence. The last join keeps only chains whose
    ' origin has ID 2. CODIGO_NIVEL cuts the code to the mask length and then keeps the last
    ' TAMANHO_MASCARA characters. For example, code '1234567' with a 4-character mask and size 2
    ' gives '1234' and then '34'.
    If Not supExecutaSQL("" & _
                         "CREATE VIEW DATAVIEW_Fonte_Destinacao_Relacionada " & _
                         "As " & _
                         " Select FDR.ID                        AS ID_RELACIONAMENTO_FONTE_DESTINACAO" & _
                         "       ,FDR.BASE_ORIGEM               AS BASE_ORIGEM" & _
                         "       ,FDR.ID_FONTEDESTINACAO        As ID_FONTE_DESTINACAO" & _
                         "       ,FDR.cdFonteRecurso            AS CD_FONTE_RECURSO_SISTEMA " & _
                         "       ,FDR.cdAplicacao               AS CD_APLICACAO " & _
                         "       ,FDR.DATA_INICIO_VIGENCIA      AS DATA_INICIO_RELACIONAMENTO" & _
                         "       ,FDR.DATA_FINAL_VIGENCIA       AS DATA_FINAL_RELACIONAMENTO" & _
                         "       ,FDR.DATA_ALTERACAO            AS DATA_ALTERACAO_RELACIONAMENTO " & _
                         "       ,FD.CODIGO                     As CODIGO_FONTE_DESTINACAO" & _
                         "       ,FDO.ID                        AS ID_FONTE_DESTINACAO_OCORRENCIA" & _
                         "       ,FDO.ATIVADA                   As ATIVADA" & _
                         "       ,FDO.DESCRICAO                 AS DESCRICAO_FONTE_DESTINACAO" & _
                         "       ,FDO.TIPO                      As TIPO" & _
                         "       ,FDN.ID                        AS ID_FONTE_DESTINACAO_NIVEL" & _
                         "       ,FDN.NUMERO_NIVEL              As NUMERO_NIVEL " & _
                         "       ,FDV.ID                        As ID_FONTE_DESTINACAO_VIGENCIA" & _
                         "       ,FDV.DATA_INICIO_VIGENCIA      AS DATA_INICIO_FONTE_DESTINACAO" & _
                         "       ,FDV.DATA_FINAL_VIGENCIA       As DATA_FINAL_FONTE_DESTINACAO" & _
                         "       ,FDV.ID_FONTEDESTINACAO_ORIGEM AS ID_FONTE_DESTINACAO_ORIGEM" & _
                         "       ,right(substring(fd.CODIGO, 1, len(fdn.MASCARA_ATE_NIVEL)), fdn.TAMANHO_MASCARA) AS CODIGO_NIVEL" & _
                         " FROM  " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_RELACIONAMENTO FDR " & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO FD             ON FD.ID                  = FDR.ID_FONTEDESTINACAO" & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_OCORRENCIA FDO On FDO.ID_FONTEDESTINACAO = FDR.ID_FONTEDESTINACAO" & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_NIVEL FDN      ON FDN.ID                 = FD.ID_FONTEDESTINACAO_NIVEL" & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_VIGENCIA FDV   On FDV.ID                 = FDN.ID_FONTEDESTINACAO_VIGENCIA" & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_ORIGEM ORI     On ORI.ID                 = FDV.ID_FONTEDESTINACAO_ORIGEM AND ORI.ID = 2 ",
                         0, glbDatabaseMvtoODBC) Then

      ' Only a failed CREATE reports failure; the earlier drop never does.
      Return False

    End If

    Return True

  End Function


  ''' <summary>
  ''' Same pattern as the fonte view, but for plan accounts. It has no filter on origin, so every
  ''' origin's chain is included.
  ''' </summary>
  Private Function fun_DATAVIEW_Plano_Conta_Relacionada() As Boolean

    supExecutaSQL("DROP VIEW DATAVIEW_Plano_Conta_Relacionada",
                  128, glbDatabaseMvtoODBC)

    ' The guard column here is IN_BASE_ORIGEM, which is exposed as BASE_ORIGEM so both
    ' relationship views share the column name.
    If Not fugExisteCampoTabela("IN_BASE_ORIGEM", "PLANO_CONTA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA) Then

      Return True

    End If

    ' PCO joins on the plan account id, so an account with several occurrence rows yields several
    ' view rows per relationship.
    If Not supExecutaSQL("" & _
                         "CREATE VIEW DATAVIEW_Plano_Conta_Relacionada " & _
                         "As " & _
                         " Select PCR.ID                         as ID_RELACIONAMENTO_PLANO_CONTA " & _
                         "       ,PCR.IN_BASE_ORIGEM             as BASE_ORIGEM " & _
                         "       ,PCR.ID_PLANO_CONTA             as ID_PLANO_CONTA " & _
                         "       ,PCR.ID_PLANO_CONTA_TORRAVO      as ID_PLANO_CONTA_TORRAVO " & _
                         "       ,PCR.DATA_INICIO_VIGENCIA       as DATA_INICIO_RELACIONAMENTO " & _
                         "       ,PCR.DATA_FINAL_VIGENCIA        as DATA_FINAL_RELACIONAMENTO " & _
                         "       ,PCR.DATA_ALTERACAO             as DATA_ALTERACAO_RELACIONAMENTO " & _
                         "       ,PC.CODIGO                      as CODIGO_PLANO_CONTA " & _
                         "       ,PCO.ID                         as ID_PLANO_CONTA_OCORRENCIA " & _
                         "       ,PCO.ATIVADA                    as ATIVADA " & _
                         "       ,PCO.DESCRICAO                  as DESCRICAO_PLANO_CONTA " & _
                         "       ,PCO.TIPO                       as TIPO " & _
                         "       ,PCN.ID                         as ID_PLANO_CONTA_NIVEL " & _
                         "       ,PCN.NUMERO_NIVEL               as NUMERO_NIVEL " & _
                         "       ,PCV.ID                         as ID_PLANO_CONTA_VIGENCIA " & _
                         "       ,PCV.DATA_INICIO_VIGENCIA       as DATA_INICIO_PLANO_CONTA " & _
                         "       ,PCV.DATA_FINAL_VIGENCIA        as DATA_FINAL_PLANO_CONTA " & _
                         "       ,PCOR.ID                        as ID_PLANO_CONTA_ORIGEM  " & _
                         " FROM  " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO PCR  " & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA PC             ON PC.ID              = PCR.ID_PLANO_CONTA " & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_OCORRENCIA PCO ON PCO.ID_PLANO_CONTA = PC.ID " & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_NIVEL PCN      ON PCN.ID             = PC.ID_PLANO_CONTA_NIVEL " & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_VIGENCIA PCV   ON PCV.ID             = PCN.ID_PLANO_CONTA_VIGENCIA " & _
                         " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_ORIGEM PCOR    ON PCOR.ID            = PCV.ID_PLANO_CONTA_ORIGEM ",
                         0, glbDatabaseMvtoODBC) Then

      Return False

    End If

    Return True

  End Function


  ''' <summary>
  ''' Derives a per-empenho nrTipoMeta text from nrMeta, depending on the prefeitura's state and the
  ''' tipo meta.
  ''' </summary>
  Private Function fun_DATAVIEW_NRTipo_Meta_Empenho() As Boolean

    Dim booRetorno As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_NRTIPO_META_EMPENHO"
    ' The empty If discards the drop result on purpose, so the CREATE runs whether or not the view
    ' existed.
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) Then
    End If

    glbSQL = "CREATE VIEW DATAVIEW_NRTIPO_META_EMPENHO As"
    glbSQL = glbSQL & " Select E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho, CD.cdTipoMeta,"
    ' The meta number is derived only outside 'PR' and not for tipo meta 4 on empenhos issued from
    ' 2001. When nrMeta is longer than 8 characters, the last five are kept: '123456789' has
    ' length 9, so SUBSTRING starts at 5 and yields '56789'. Length 8 or less yields a single
    ' space in both remaining branches.
    glbSQL = glbSQL & "        Case When (P.sgUFPrefeitura <> 'PR') AND (NOT ((CD.cdTipoMeta = 4) AND (Year(E.dtEmissaoEmpenho) >= 2001))) THEN"
    glbSQL = glbSQL & "          CASE"
    glbSQL = glbSQL & "            WHEN (LEN(E.nrMeta) > 8) THEN SUBSTRING(E.nrMeta, LEN(E.nrMeta)-4, 5)"
    glbSQL = glbSQL & "            WHEN CONVERT(INTEGER, E.nrMeta) = 0 THEN ' '"
    glbSQL = glbSQL & "            Else ' '"
    glbSQL = glbSQL & "          End"
    glbSQL = glbSQL & "          Else ' '"
    glbSQL = glbSQL & "        END As nrTipoMeta"
    ' The LEFT JOIN keeps empenhos with no tipo meta row, and cdTipoMeta is then NULL. For issue
    ' years before 2001 the inner test is FALSE and the meta is still derived. From 2001 it is
    ' UNKNOWN, so the result falls to ' '.
    glbSQL = glbSQL & " FROM Empenho E"
    ' DATAVIEW_CDTIPO_META_EMPENHO must already exist for this CREATE to succeed, so it has to be
    ' rebuilt first.
    glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CDTIPO_META_EMPENHO CD ON (E.cdUnidadeGestora = CD.cdUnidadeGestora"
    glbSQL = glbSQL & "                                    AND E.dtAnoEmissao = CD.dtAnoEmissao"
    glbSQL = glbSQL & "                                    AND E.nrEmpenho = CD.nrEmpenho)"
    ' The cross joins multiply rows. One row in each parameter table keeps one row per empenho,
    ' and an empty table empties the view. PM is not selected, but it still takes part in the
    ' multiplication.
    glbSQL = glbSQL & " CROSS JOIN " & glbPrefixoSql & "CPC.dbo.Parametros P"
    glbSQL = glbSQL & " CROSS JOIN ParametrosMovimento PM"
    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) = True Then
      booRetorno = True
    End If

    Return booRetorno

  End Function


  ''' <summary>
  ''' Exposes instalment rows, limited to those whose idEmpenho is 1.
  ''' </summary>
  Private Function fun_DATAVIEW_Parcelas_Empenho() As Boolean

    Dim booRetorno As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_PARCELAS_EMPENHO"
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) Then
    End If

    glbSQL = "CREATE VIEW DATAVIEW_PARCELAS_EMPENHO AS"
    glbSQL = glbSQL & " SELECT P.cdUnidadeGestora, P.dtAnoEmissao, P.nrEmpenho, P.nrParcela, P.dtVencimento, P.dtPagamento, P.vlParcela, P.nrSequenciaSubempenho"
    glbSQL = glbSQL & " FROM Parcelas P"
    glbSQL = glbSQL & " WHERE idEmpenho = 1"
    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) = True Then
      booRetorno = True
    End If

    Return booRetorno

  End Function


  ''' <summary>
  ''' Per empenho, counts matching RelGastosEducacao entries of idTipo 8, both directly and through
  ''' DespesaSecundaria. The effective expense is cdDespesaSecundaria when it is non-zero, otherwise
  ''' cdDespesa; for example, 0 and 15 match cdReduzido 15.
  ''' </summary>
  Private Function fun_DATAVIEW_QTD_Despesa_Fundeb_Empenho() As Boolean

    Dim booRetorno As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_QTD_DESPESA_FUNDEB_EMPENHO"
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) Then
    End If

    glbSQL = "CREATE VIEW DATAVIEW_QTD_DESPESA_FUNDEB_EMPENHO AS"
    glbSQL = glbSQL & " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho,"
    glbSQL = glbSQL & "        (SELECT COUNT(*)"
    glbSQL = glbSQL & "         FROM RelGastosEducacao DF"
    glbSQL = glbSQL & "         Where (DF.idTipo = 8)"
    glbSQL = glbSQL & "           AND (DF.cdReduzido = CASE WHEN (E.cdDespesaSecundaria <> 0) THEN E.cdDespesaSecundaria ELSE E.cdDespesa END)"
    glbSQL = glbSQL & "           AND (DF.cdUnidadeGestora = E.cdUnidadeGestora)"
    glbSQL = glbSQL & "        ) AS qtDespesaFUNDEB,"
    ' The second count goes through DespesaSecundaria. It finds education entries whose cdReduzido
    ' is a parent cdDespesa of the effective secondary expense in the same unidade gestora.
    glbSQL = glbSQL & "        (SELECT COUNT(*)"
    glbSQL = glbSQL & "         FROM RelGastosEducacao DSF, DespesaSecundaria DS"
    glbSQL = glbSQL & "         Where (DSF.idTipo = 8)"
    glbSQL = glbSQL & "           AND (DSF.cdUnidadeGestora = E.cdUnidadeGestora)"
    glbSQL = glbSQL & "           AND (DSF.cdReduzido = DS.cdDespesa)"
    glbSQL = glbSQL & "           AND (DSF.cdUnidadeGestora = DS.cdUnidadeGestora)"
    glbSQL = glbSQL & "           AND (DS.cdDespesaSecundaria = CASE WHEN (E.cdDespesaSecundaria <> 0) THEN E.cdDespesaSecundaria ELSE E.cdDespesa END)"
    glbSQL = glbSQL & "        ) AS qtDespesaSecundariaFUNDEB"
    glbSQL = glbSQL & " FROM Empenho E"
    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) = True Then
      booRetorno = True
    End If

    Return booRetorno

  End Function


  ''' <summary>
  ''' Builds the revenue view. It joins each Receita to the PPA natureza in force for the exercise
  ''' and adds descriptions of the fonte and aplicacao.
  ''' </summary>
  Private Function fun_DATAVIEW_Receita() As Boolean

    Dim booRetorno As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_Receita"
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) Then
    End If

    glbSQL = "CREATE VIEW DATAVIEW_RECEITA AS"
    glbSQL = glbSQL & " SELECT cdUnidadeGestora, cdReceita, idDividaAtiva, pcSegExercicio, pcTerExercicio, pcQuaExercicio,"
    glbSQL = glbSQL & " pcQuiExercicio, idRendaLocal, idOrigemTributaria, cdElencoPadraoTC, idContaRedutora, Receita.cdFonteRecurso,"
    glbSQL = glbSQL & " idVinculoContrato, Receita.idNaturezaReceita, cdNaturezaReceita,"
    glbSQL = glbSQL & " dsNaturezaReceita , dsDetalhadaNaturezaReceita, "
    glbSQL = glbSQL & " dsFonteRecurso, "

    ' Receita.ID is added only when the column exists in the main database. The trailing comma on
    ' the line before stays valid because the COALESCE columns always follow.
    If fugExisteCampoTabela("ID", "RECEITA", enuBancoFinanceira.MSSQL) Then
      glbSQL = glbSQL & " Receita.ID ID,"
    End If

    ' The COALESCE defaults give 0 or a blank when the aplicacao joins find nothing.
    glbSQL = glbSQL & " COALESCE(idCodigoAplicacao,0) AS cdAplicacao, "
    glbSQL = glbSQL & " COALESCE(PPACA.cdAplicacao,0) AS cdAplicacaoTC, "
    glbSQL = glbSQL & " COALESCE(PPACA.nmAplicacao,' ') AS nmAplicacao "

    glbSQL = glbSQL & " FROM Receita INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita ND"
    glbSQL = glbSQL & " ON Receita.idNaturezaReceita = ND.idNaturezaReceita "
    glbSQL = glbSQL & " INNER JOIN (SELECT NDO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia NDO"
    ' Because + binds tighter than &, the cutoff is 01/01 of the following year; for glbExercicio
    ' 2020 it becomes "01/01/2021". Only the latest occurrence before the cutoff is kept.
    ' idSituacao = 0 is tested on that row only, so when the latest occurrence has another
    ' situation, the natureza and its receitas drop out instead of falling back to an earlier one.
    ' Two occurrences sharing the latest date both match and duplicate rows.
    glbSQL = glbSQL & "              WHERE NDO.dtAlteracao < " & funSQLAjustaData("01/01/" & glbExercicio + 1)
    glbSQL = glbSQL & "                AND idSituacao = 0 "
    glbSQL = glbSQL & "                AND dtAlteracao = (SELECT Max(dtAlteracao) "
    glbSQL = glbSQL & "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia DO"
    glbSQL = glbSQL & "                                    WHERE DO.idNaturezaReceita = NDO.idNaturezaReceita "
    glbSQL = glbSQL & "                                      AND DO.dtAlteracao < " & funSQLAjustaData("01/01/" & glbExercicio + 1) & ")"
    glbSQL = glbSQL & " ) OCORRENCIA "
    glbSQL = glbSQL & " ON ND.idNaturezaReceita = OCORRENCIA.idNaturezaReceita"
    ' The grouping gives one row per vigencia id. A vigencia with no reference date before the
    ' cutoff produces no row, which removes its receitas through the INNER JOIN.
    glbSQL = glbSQL & " INNER JOIN (SELECT NDV.idNaturezaReceitaVigencia, MAX(NDV.dtReferencia) dtVigencia"
    glbSQL = glbSQL & "               FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaVigencia NDV"
    glbSQL = glbSQL & "              WHERE NDV.dtReferencia < " & funSQLAjustaData("01/01/" & glbExercicio + 1)
    glbSQL = glbSQL & "              GROUP BY NDV.idNaturezaReceitaVigencia) VIGENCIA"
    glbSQL = glbSQL & " ON ND.idNaturezaReceitaVigencia = VIGENCIA.idNaturezaReceitaVigencia"
    ' The LEFT JOINs keep receitas without a fonte or aplicacao match; dsFonteRecurso is then
    ' NULL.
    glbSQL = glbSQL & " LEFT JOIN QueryFonteRecurso "
    glbSQL = glbSQL & " ON Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
    glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao PPACA "
    glbSQL = glbSQL & " ON Receita.cdAplicacao = PPACA.idCodigoAplicacao "

    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) = True Then
      booRetorno = True
    End If

    Return booRetorno

  End Function


  ''' <summary>
  ''' Builds the view of restos movements for empenhos issued before the current movement year, read
  ''' from DATAVIEW_MOVIMENTO_RESTOS.
  ''' </summary>
  Private Function fun_DATAVIEW_Empenhado_Restos() As Boolean

    Dim booRetorno As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_EMPENHADO_RESTOS"
    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) Then
    End If

    ' The source view is looked up in SysObjects first, and the result lands in glbSnapShot.
    glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
    If supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpShot, 2) = True Then
      ' No row means the source view is missing. This is treated as success, and the target view
      ' stays dropped.
      If glbSnapShot.EOF Then
        glbSnapShot.Close()
        booRetorno = True
      Else

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHADO_RESTOS AS"
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, nrSequencia, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, nrSequenciaSistema, dtMovimento,  cdContaContabil"
        glbSQL = glbSQL & "       , cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario"
        glbSQL = glbSQL & "       , vlEmpenhadoBruto"
        ' nrSequenciaSistema is exposed a second time under the name nrSequenciaPagamento.
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema AS nrSequenciaPagamento "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
        glbSQL = glbSQL & " WHERE   "
        ' For types 830–832, the threshold is the latest year among any 830–832 movement of the
        ' same empenho; the correlated subquery matches on unidade, issue year and number. For
        ' every other type the threshold is 0, so any movement year passes.
        glbSQL = glbSQL & " YEAR(dtMovimento) >"
        glbSQL = glbSQL & " CASE WHEN cdTipoMovimento IN (830,831,832) then  "
        glbSQL = glbSQL & " COALESCE((SELECT MAX(YEAR(dtMovimento)) FROM DATAVIEW_MOVIMENTO_RESTOS DPREA"
        glbSQL = glbSQL & " WHERE DPREA.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DPREA.dtAnoEmissao = DATAVIEW_MOVIMENTO_RESTOS.dtanoemissao"
        glbSQL = glbSQL & " AND DPREA.nrEmpenho = DATAVIEW_MOVIMENTO_RESTOS.nrempenho"
        glbSQL = glbSQL & " AND DPREA.cdTipoMovimento IN (830,831,832)),0)"
        glbSQL = glbSQL & " ELSE 0 END"
        glbSQL = glbSQL & " AND idEmpenho = 1"
        ' The year of glbDtMovimento is fixed into the view as a literal; a 2024 date keeps
        ' emissions up to 2023. The view therefore has to be rebuilt when that year changes.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
        ' Only rows with a positive gross committed value are kept, which removes zero and
        ' negative movements.
        glbSQL = glbSQL & " AND vlEmpenhadoBruto > 0"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Opcao4, glbPlataforma) = True Then
          booRetorno = True
        End If

      End If
    End If

    Return booRetorno

  End Function

End Module
