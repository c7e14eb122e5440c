' Builds and installs the database view DATAVIEW_SALDO_RECEITA, which turns each revenue movement
' row into dozens of numeric columns. Each column is picked out by the movement type code
' (cdTipoMovimento) and the system history code (cdHistoricoSistema), and carries vlMovimento with
' a sign, or 0. The single function drops the old view and then creates the new one through
' supCreateRecordset. The SQL text is built up in the shared glbSQL variable, so nothing else may
' write to glbSQL between the first append and the create call. The view only splits each row into
' columns; it has no GROUP BY, so any totals come from summing its rows.
Imports SULibrary.UI
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modQuery

    ''' <summary>
    ''' Returns True only when the CREATE VIEW call reports success. The DROP must run first so that
    ''' CREATE does not clash with an existing view of the same name. Both statements go through
    ''' supCreateRecordset against glbDatabaseMvto and glbDatabaseMvtoODBC with the DAO recordset
    ''' type and the current glbPlataforma, so the view is created in the movement database that
    ''' those globals point to.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Receita() As Boolean
        ' Starts as False, so any path that does not reach the success test at the end returns
        ' False.
        Dim result As Boolean = False

        ' glbSQL is shared module state and is overwritten here; any earlier text in it is
        ' discarded.
        glbSQL = "DROP VIEW DATAVIEW_SALDO_RECEITA"
        ' The return value is not checked, so CREATE runs whether or not the drop succeeded. On
        ' the first run the view does not exist yet, and a failed drop does not stop the build.
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, _TIPORECORDSET_DAO, glbPlataforma)

        ' From here on, each piece is appended with +=. Every select column except the last must
        ' end with a comma, and adjacent pieces rely on their own leading or trailing spaces to
        ' keep SQL tokens apart.
        glbSQL = "CREATE VIEW DATAVIEW_SALDO_RECEITA AS "
        ' M.* passes every movement column through unchanged. The receita's fonte de recurso is
        ' renamed cdFonteRecursoReceita so it has its own name beside the M.* columns.
        glbSQL += "SELECT M.*, R.cdFonteRecurso AS cdFonteRecursoReceita, R.cdNaturezaReceita, R.idNaturezaReceita, "
        ' Gross forecast: type 470 with history 470, 551 or 552 adds vlMovimento, and type 471
        ' with 471 or 553 subtracts it. Any other row matches no WHEN, the CASE yields NULL, and
        ' COALESCE turns that into 0. Example: 470/552 with 200 gives 200, 471/553 with 50 gives
        ' -50, and 470/596 gives 0.
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento = 470 and M.cdHistoricoSistema IN (470,551,552)"
        glbSQL += "                   THEN vlMovimento "
        glbSQL += "                   WHEN M.cdTipoMovimento = 471 and M.cdHistoricoSistema IN (471,553)"
        glbSQL += "                   THEN vlMovimento * -1 "
        glbSQL += "        END),0)  AS vlReceitaPrevistaBruta, "
        ' Forecast deduction: the first list holds the even codes 596–608 and 760–786 under type
        ' 470, which add; the second holds the matching odd codes under type 471, which subtract.
        ' Both inner CASEs have ELSE 0, so the outer COALESCE only matters when vlMovimento itself
        ' is NULL. Example: 470/596 with 100 gives 100 - 0 = 100.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN (596,598,600,606,602,608,604,760,762,764,766,768,770,772,774,776,778,780,782,784,786)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema IN (597,599,601,607,603,609,605,761,763,765,767,769,771,773,775,777,779,781,783,785,787)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlReceitaPrevistaDeducao, "
        ' Net forecast: for type 470, history codes inside 582–609 or 760–787 are negated and all
        ' other codes are positive; type 471 uses the opposite signs. Other types give NULL, then
        ' 0. Example: 470/470 with 1000 gives 1000, 470/596 with 100 gives -100, 471/471 with 30
        ' gives -30 and 471/597 with 20 gives 20.
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento = 470 "
        glbSQL += "            THEN CASE WHEN (M.cdHistoricoSistema >= 582 AND M.cdHistoricoSistema <= 609)"
        glbSQL += "                  OR (M.cdHistoricoSistema >= 760 And M.cdHistoricoSistema <= 787)"
        glbSQL += "                  THEN vlMovimento * -1 "
        glbSQL += "                  ELSE vlMovimento END "
        glbSQL += "            WHEN M.cdTipoMovimento = 471"
        glbSQL += "            THEN CASE WHEN (M.cdHistoricoSistema >= 582 AND M.cdHistoricoSistema <= 609)"
        glbSQL += "                  OR (M.cdHistoricoSistema >= 760 And M.cdHistoricoSistema <= 787)"
        glbSQL += "                  THEN vlMovimento  "
        glbSQL += "                  ELSE vlMovimento * -1 END"
        glbSQL += "        END),0)  AS vlReceitaPrevistaLiquida,"
        ' Under type 470, codes 470 and the odd codes 597–609 count as positive. Codes 471 and the
        ' even codes 596–608 count as negative. Under type 471, only code 471 is matched
        ' (negative); any other type-471 row falls through to NULL and becomes 0.
        glbSQL += "  COALESCE((CASE WHEN (M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN(470,597,599,601,603,605,607,609)) "
        glbSQL += "            THEN vlMovimento  "
        ' Example: 470/596 with 100 gives -100, 471/471 with 40 gives -40, and 471/597 with 40
        ' gives 0, because no WHEN covers it.
        glbSQL += "            WHEN ((M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 471) OR (M.cdTipoMovimento = 470 AND M.cdHistoricoSistema  IN (471,596,598,600,602,604,606,608)))  "
        glbSQL += "            THEN vlMovimento * -1 END"
        glbSQL += "           ),0)  AS vlReceitaPrevistaInicialmenosDeducoes,"

        '------------------------------------------------------------------------------------
        ' Valores de Deduções do Orçamento
        '------------------------------------------------------------------------------------
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento IN (470,471)"
        ' Each vlPrevDed* column accepts type 470 or 471 and takes its sign only from the history
        ' code. The first triplet adds and the second subtracts. Each triplet has one code from
        ' the OI block (596–609), one from the RR block (760–773) and one from the CO block
        ' (774–787) below. Example: 470/596 with 100 gives 100, and 471/775 with 25 gives -25.
        glbSQL += "            THEN CASE WHEN M.cdHistoricoSistema IN (596,760,774)"
        glbSQL += "                  THEN vlMovimento "
        glbSQL += "                  WHEN M.cdHistoricoSistema IN (597,761,775)"
        glbSQL += "                  THEN vlMovimento * -1"
        glbSQL += "                  ELSE 0 END "
        glbSQL += "        END),0)  AS vlPrevDedRenuncia,"
        ' Same pattern as the column above, with a different code triplet. A history code outside
        ' both triplets gives 0 through ELSE 0, and a type outside 470/471 gives NULL, which
        ' COALESCE turns into 0.
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento IN (470,471)"
        glbSQL += "            THEN CASE WHEN M.cdHistoricoSistema IN (598,762,776)"
        glbSQL += "                  THEN vlMovimento "
        glbSQL += "                  WHEN M.cdHistoricoSistema IN (599,763,777)"
        glbSQL += "                  THEN vlMovimento * -1"
        glbSQL += "                  ELSE 0 END "
        glbSQL += "        END),0)  AS vlPrevDedRestituicao,"
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento IN (470,471)"
        glbSQL += "            THEN CASE WHEN M.cdHistoricoSistema IN (600,764,778)"
        glbSQL += "                  THEN vlMovimento "
        glbSQL += "                  WHEN M.cdHistoricoSistema IN (601,765,779)"
        glbSQL += "                  THEN vlMovimento * -1"
        glbSQL += "                  ELSE 0 END "
        glbSQL += "        END),0)  AS vlPrevDedDescontoConcedido,"
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento IN (470,471)"
        glbSQL += "            THEN CASE WHEN M.cdHistoricoSistema IN (602,768,782)"
        glbSQL += "                  THEN vlMovimento "
        glbSQL += "                  WHEN M.cdHistoricoSistema IN (603,769,783)"
        glbSQL += "                  THEN vlMovimento * -1"
        glbSQL += "                  ELSE 0 END "
        glbSQL += "        END),0)  AS vlPrevDedCompensacao,             "
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento IN (470,471)"
        ' The triplets are not in the same numeric order across columns: this column uses
        ' 604/772/786 while the FUNDEB column below uses 606/766/780. Match codes against the OI,
        ' RR and CO blocks rather than assuming a fixed step between them.
        glbSQL += "            THEN CASE WHEN M.cdHistoricoSistema IN (604,772,786)"
        glbSQL += "                  THEN vlMovimento "
        glbSQL += "                  WHEN M.cdHistoricoSistema IN (605,773,787)"
        glbSQL += "                  THEN vlMovimento * -1"
        glbSQL += "                  ELSE 0 END "
        glbSQL += "        END),0)  AS vlPrevDedOutrasDeducoes,   "
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento IN (470,471)"
        glbSQL += "            THEN CASE WHEN M.cdHistoricoSistema IN (606,766,780)"
        glbSQL += "                  THEN vlMovimento "
        glbSQL += "                  WHEN M.cdHistoricoSistema IN (607,767,781)"
        glbSQL += "                  THEN vlMovimento * -1"
        glbSQL += "                  ELSE 0 END "
        glbSQL += "        END),0)  AS vlPrevDedFUNDEB,         "
        glbSQL += "  COALESCE((CASE WHEN M.cdTipoMovimento IN (470,471)"
        glbSQL += "            THEN CASE WHEN M.cdHistoricoSistema IN (608,770,784)"
        glbSQL += "                  THEN vlMovimento "
        glbSQL += "                  WHEN M.cdHistoricoSistema IN (609,771,785)"
        glbSQL += "                  THEN vlMovimento * -1"
        glbSQL += "                  ELSE 0 END "
        glbSQL += "        END),0)  AS vlPrevDedRetificacao,   "

        ' Gross collected: type 472 adds and type 473 subtracts. Type 474 subtracts only when its
        ' history code is also 474; other 474 rows fall to the vlDed* columns and give 0 here.
        ' Example: 474/474 with 10 gives -10, and 474/582 with 10 gives 0.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 472"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 473 OR (M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 474)"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlReceitaArrecadadaBruta,   "
        ' Net collected works on type alone: 472 and 475 add, 473 and 474 subtract, whatever the
        ' history code. Example: 474/582 with 10 gives -10 here, and 475/583 with 10 gives 10.
        glbSQL += "     COALESCE(CASE WHEN M.cdTipoMovimento IN (472,475)"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento IN (473,474)"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlReceitaArrecadadaLiquida,    "

        ' Launched revenue uses only types 476 and 477 (added and subtracted). It ignores the
        ' history code, and all other types give 0.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 476"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 477"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlReceitaLancada,"

        ' Each vlDed* column pairs one history code under type 474 (added) with the next code
        ' under type 475 (subtracted), across the run 582–595. Example: 474/582 with 10 gives 10,
        ' and 475/583 with 4 gives -4.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 582"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 AND M.cdHistoricoSistema = 583"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedRenuncia,    "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 584"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 AND M.cdHistoricoSistema = 585"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedRestituicao,                    "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 586"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 AND M.cdHistoricoSistema = 587"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedDescontoConcedido,    "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 588"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 AND M.cdHistoricoSistema = 589"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedCompensacao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 590"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 AND M.cdHistoricoSistema = 591"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedOutrasDeducoes, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 592"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 AND M.cdHistoricoSistema = 593"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedFUNDEB,   "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema = 594"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 AND M.cdHistoricoSistema = 595"
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedRetificacao,  "

        ' Total deduction takes every type-474 row except history 474, which the gross-collected
        ' column handles instead, plus every type-475 row negated. It therefore also picks up
        ' 474/475 rows whose history codes are outside 582–595.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 474 AND M.cdHistoricoSistema <> 474"
        glbSQL += "                     THEN vlMovimento "
        glbSQL += "                 WHEN M.cdTipoMovimento = 475 "
        glbSQL += "                      THEN vlMovimento * -1 "
        glbSQL += "                 ELSE 0 END,0)  AS vlDedTotal,     "

        '-------------------------------------------------------------------------------------------------------------------
        ' Receitas e Deduções OI=>Original Inicial
        '-------------------------------------------------------------------------------------------------------------
        glbSQL += "  'OI-ORCAMENTO INICIAL=>' AS OI_ORCAMENTO_INICIAL, "
        ' The label column is a constant string with no data. Each following OI column holds a
        ' positive amount, not a signed one: type 470 with history 470, or type 471 with history
        ' 471.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 470"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_Receita, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 471"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_ReceitaEstorno, "

        ' Each ...MenosEstorno column is the base column minus its Estorno column. Only one of the
        ' two CASEs can match a given row, so per row the result is the amount, its negation, or
        ' 0. Example: 471/471 with 30 gives -30.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 470"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 471"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_ReceitaMenosEstorno, "

        ' The OI deduction codes pair an even code under type 470 with the next odd code under
        ' type 471, across 596–609. These are the same codes that feed the vlPrevDed* columns with
        ' their signs.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 596"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRenuncia, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 597"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRenunciaEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 596"
        glbSQL += "                     THEN vlMovimento ELSE 0 END -  "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 597"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRenunciaMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 598"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRestituicao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 599"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRestituicaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 598"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 599"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRestituicaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 600"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedDesconto, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 601"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedDescontoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 600"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 601"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedDescontoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 606"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedFUNDEB, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 607"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedFUNDEBEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 606"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 607"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedFUNDEBMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 602"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedCompensacao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 603"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedCompensacaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 602"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 603"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedCompensacaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 608"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRetificacao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 609"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRetificacaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 608"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 609"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedRetificacaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 604"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedOutras, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 605"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedOutrasEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 604"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 605"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedOutrasMenosEstorno, "

        ' OI total deduction adds up the seven even OI codes under type 470. The Estorno and
        ' MenosEstorno totals below use the seven odd codes under type 471 in the same way.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN (596,598,600,606,602,608,604)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedTotal, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema IN (597,599,601,607,603,609,605)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedTotalEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN (596,598,600,606,602,608,604)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema IN (597,599,601,607,603,609,605)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_DedTotalMenosEstorno, "

        ' OI net revenue checks only that the type is 470 or 471, and takes its sign from the
        ' code. Code 470 and the odd deduction codes add; code 471 and the even deduction codes
        ' subtract. Example rows 470/470 1000, 470/596 100 and 471/597 30 sum to 1000 - 100 + 30 =
        ' 930.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento IN (470,471) AND M.cdHistoricoSistema IN (470,597,599,601,607,603,609,605)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento IN (470,471) AND M.cdHistoricoSistema IN (471,596,598,600,606,602,608,604)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlOI_ReceitaTotalLiquido, "

        '------------------------------------------------------------------------------------------------------------------
        ' Receitas e Deduções RR=>Reestimativa da receita
        '------------------------------------------------------------------------------------------------------------------
        glbSQL += "  'RR-REESTIMATIVA DA RECEITA=>' AS RR_REESTIMATIVA_RECEITA, "
        ' The RR block repeats the OI layout with revenue codes 552/553 and deduction codes
        ' 760–773. As in OI, an even code goes with type 470 and the next odd code with type 471.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 552"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_Receita, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 553"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_ReceitaEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 552"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 553"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_ReceitaMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 760"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRenuncia, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 761"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRenunciaEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 760"
        glbSQL += "                     THEN vlMovimento ELSE 0 END -  "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 761"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRenunciaMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 762"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRestituicao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 763"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRestituicaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 762"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 763"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRestituicaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 764"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedDesconto, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 765"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedDescontoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 764"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 765"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedDescontoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 766"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedFUNDEB, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 767"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedFUNDEBEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 766"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 767"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedFUNDEBMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 768"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedCompensacao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 769"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedCompensacaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 768"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 769"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedCompensacaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 770"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRetificacao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 771"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRetificacaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 770"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 771"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedRetificacaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 772"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedOutras, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 773"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedOutrasEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 772"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 773"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedOutrasMenosEstorno, "

        ' RR totals use the seven even codes 760–772 under type 470 and the seven odd codes
        ' 761–773 under type 471.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN (760,762,764,766,768,770,772)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedTotal, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema IN (761,763,765,767,769,771,773)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedTotalEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN (760,762,764,766,768,770,772)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema IN (761,763,765,767,769,771,773)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_DedTotalMenosEstorno, "


        ' Same sign rule as the OI net column: 552 and the odd RR codes add, and 553 and the even
        ' RR codes subtract, as long as the type is 470 or 471. Example: 470/552 with 500 and
        ' 470/760 with 50 sum to 450.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento IN (470,471) AND M.cdHistoricoSistema IN (552,761,763,765,767,769,771,773)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento IN (470,471) AND M.cdHistoricoSistema IN (553,760,762,764,766,768,770,772)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlRR_ReceitaTotalLiquido, "

        '------------------------------------------------------------------------------------------------------------------
        ' Receitas e Deduções CO=> Correcao Orçamentária
        '------------------------------------------------------------------------------------------------------------------
        glbSQL += "  'CO-CORRECAO DO ORCAMENTO=>' AS CO_CORRECAO_ORCAMENTO, "
        ' The CO block has one revenue code, 551, under type 470. It has no reversal code.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 551"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_Receita, "
        ' vlCO_ReceitaEstorno is the constant 0, so vlCO_ReceitaMenosEstorno just repeats
        ' vlCO_Receita. The column stays so the CO block has the same column set as OI and RR.
        glbSQL += "  0 AS vlCO_ReceitaEstorno, "
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 551"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_ReceitaMenosEstorno, "

        ' CO deduction codes pair an even code under type 470 with the next odd code under type
        ' 471, across 774–787.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 774"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRenuncia, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 775"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRenunciaEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 774"
        glbSQL += "                     THEN vlMovimento ELSE 0 END -  "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 775"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRenunciaMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 776"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRestituicao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 777"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRestituicaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 776"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 777"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRestituicaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 778"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedDesconto, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 779"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedDescontoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 778"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 779"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedDescontoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 780"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedFUNDEB, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 781"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedFUNDEBEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 780"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 781"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedFUNDEBMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 782"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedCompensacao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 783"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedCompensacaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 782"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 783"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedCompensacaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 784"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRetificacao, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 785"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRetificacaoEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 784"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 785"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedRetificacaoMenosEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 786"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedOutras, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 787"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedOutrasEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema = 786"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema = 787"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedOutrasMenosEstorno, "

        ' CO totals use the seven even codes 774–786 under type 470 and the seven odd codes
        ' 775–787 under type 471.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN (774,776,778,780,782,784,786)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedTotal, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema IN (775,777,779,781,783,785,787)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedTotalEstorno, "

        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento = 470 AND M.cdHistoricoSistema IN (774,776,778,780,782,784,786)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento = 471 AND M.cdHistoricoSistema IN (775,777,779,781,783,785,787)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_DedTotalMenosEstorno, "


        ' This is the last select column, so it has no trailing comma before FROM. A new column
        ' added after it must put a comma on this line. The sign rule matches the OI and RR net
        ' columns, with 551 as the only revenue code.
        glbSQL += "  COALESCE(CASE WHEN M.cdTipoMovimento IN (470,471) AND M.cdHistoricoSistema IN (551,775,777,779,781,783,785,787)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END - "
        glbSQL += "           CASE WHEN M.cdTipoMovimento IN (470,471) AND M.cdHistoricoSistema IN (774,776,778,780,782,784,786)"
        glbSQL += "                     THEN vlMovimento ELSE 0 END,0) AS vlCO_ReceitaTotalLiquido "

        '------------------------------------------------------------------------------------------------------------------

        glbSQL += "  FROM DATAVIEW_MOVIMENTO M INNER JOIN DATAVIEW_RECEITA R ON (M.cdReceita = R.cdReceita AND M.cdUnidadeGestora = R.cdUnidadeGestora) "
        ' This limits the view to types 470–477, which covers every type code tested in the CASE
        ' expressions above. Rows of other types never reach the view.
        glbSQL += " WHERE M.cdTipoMovimento BETWEEN 470 AND 477"
        ' The call's return value is negated with Not and compared with 0. That comparison holds
        ' for True (or -1), so result becomes True only when the CREATE VIEW call reports success.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _TIPORECORDSET_DAO, glbPlataforma)) = 0 Then _
            result = True

        ' The result is False if the create failed, even though the DROP has already removed the
        ' earlier view by then.
        Return result
    End Function


End Module
