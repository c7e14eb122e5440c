' Builds the SQL Server functions, view and queries behind a chronological payment-order listing
' of commitment installments. CriaFuncaoMovimentacao checks that the needed columns and tables
' exist, drops two older functions, and recreates several functions in the movement database. It
' then calls an application service and, when glbUsaVencimento is off, recreates a view from the
' same query text the listing uses. CarregaValoresPorFiltro fills a container from
' FC_MovimentacaoOrdemCronologica when glbUsaVencimento is set, or otherwise from a UNION of
' installment queries put together by montaSQLParcelas and its helpers. All SQL is built by
' joining strings from globals such as glbExercicio, glbPrefixoSql, glbCdUgCriacao and
' glbPrefixoPPA with the caller's filter values, so the text must stay valid SQL for every
' combination of flags.
Imports System.Text
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.FM.Aplicacao

''' <summary>
''' Declares no fields. Every method works only through global connection names, global settings and
''' shared helpers, so an instance keeps no state between calls and methods can be called in any
''' order, apart from the sequence CriaFuncaoMovimentacao enforces.
''' </summary>
Public Class clsOrdemCronologicaDAO

   ''' <summary>
   ''' Recreates the scalar function FC_RetornaDataMovimentoVencimentoEmpenho. The function returns
   ''' the movement date of a MovimentoVencimentoEmpenho row matched by unit, sequence, due date and
   ''' movement type. It returns False only when the CREATE fails.
   ''' </summary>
   Private Function funCriaRetornaDataMovimentoVencimentoEmpenho() As Boolean

      ' The DROP result is ignored on purpose. On a database where the function does not exist
      ' yet, the failed drop must not stop the CREATE that follows.
      supExecutaSQL("DROP FUNCTION FC_RetornaDataMovimentoVencimentoEmpenho", 128, glbDatabaseMvtoODBC)

      ' The body is a single TOP 1 with no ORDER BY. When several rows match all four keys, any
      ' one of their dates may come back, and when none match the function returns NULL.
      If Not supExecutaSQL("CREATE FUNCTION FC_RetornaDataMovimentoVencimentoEmpenho (" &
                           "@cdUnidadeGestora      INTEGER," &
                           "@nrSequencia           INTEGER," &
                           "@dtVencimento          DATETIME," &
                           "@idTipoMovimento       INTEGER) RETURNS DATE AS " &
                           "BEGIN" &
                           " RETURN (SELECT TOP 1 dtMovimento " &
                           "           FROM MovimentoVencimentoEmpenho" &
                           "          WHERE MovimentoVencimentoEmpenho.nrSequencia = @nrSequencia" &
                           "            AND MovimentoVencimentoEmpenho.cdUnidadeGestora = @cdUnidadeGestora" &
                           "            AND MovimentoVencimentoEmpenho.dtVencimento = @dtVencimento" &
                           "            AND MovimentoVencimentoEmpenho.idTipoMovimento = @idTipoMovimento)" &
                           " END", 512, glbDatabaseMvtoODBC) Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Recreates FC_RetornaDocumentoFiscalLiquidacao, a table-valued function. It returns one row
   ''' per unit, emission year, commitment number and sequence in the yearly CPE database's
   ''' DOCUMENTO_LIQUIDACAO table, with that group's documents joined into text columns.
   ''' </summary>
   Private Function FunCriarDocumentoFiscalLiquidacao() As Boolean

      ' The drop's outcome is not checked, so the first run, when the function is still absent,
      ' carries on to the CREATE.
      ExecutaSQL("DROP FUNCTION FC_RetornaDocumentoFiscalLiquidacao", glbDatabaseMvtoODBC)

      ' Each column concatenates the group's rows in dtEmissaoDocto order with FOR XML PATH(''),
      ' then STUFF removes the first character. With the ', ' separator, documents A and B give ",
      ' A, B", which becomes " A, B" with a leading space. The dtEmissaoDocto column uses ',' with
      ' no space and style 102 (yyyy.mm.dd), so its text has no leading space. The formatted date
      ' uses style 103 (dd/mm/yyyy). The process column prefixes "year/" only when
      ' dtAnoProcessoPagamento is nonzero. Every result is cut to VARCHAR(1000).
      If Not supExecutaSQL("CREATE FUNCTION FC_RetornaDocumentoFiscalLiquidacao ()" &
                           "  RETURNS TABLE AS" &
                           "  RETURN (" &
                           "           SELECT Docto.cdUnidadeGestora" &
                           "                , Docto.dtAnoEmissao" &
                           "                , Docto.nrEmpenho" &
                           "                , Docto.nrSequencia" &
                           "                , CAST(STUFF (( " &
                           "                           SELECT CAST(', ' AS VARCHAR(1000)) + U.nrDocumento " &
                           "                             FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DOCUMENTO_LIQUIDACAO U" &
                           "                            WHERE U.nrSequencia = Docto.nrSequencia" &
                           "                              AND U.cdUnidadeGestora = Docto.cdUnidadeGestora" &
                           "                              AND U.nrEmpenho = Docto.nrEmpenho" &
                           "                              AND U.dtAnoEmissao = Docto.dtAnoEmissao" &
                           "                            ORDER BY dtEmissaoDocto" &
                           "                              FOR XML path('')" &
                           "                         ), 1, 1, '') AS VARCHAR(1000)) AS nrDocumentoFiscal" &
                           "                , CAST(STUFF (( " &
                           "                           SELECT CAST(',' AS VARCHAR(1000)) + CONVERT(CHAR(10), U.dtEmissaoDocto, 102)" &
                           "                             FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DOCUMENTO_LIQUIDACAO U" &
                           "                            WHERE U.nrSequencia = Docto.nrSequencia" &
                           "                              AND U.cdUnidadeGestora = Docto.cdUnidadeGestora" &
                           "                              AND U.nrEmpenho = Docto.nrEmpenho" &
                           "                              AND U.dtAnoEmissao = Docto.dtAnoEmissao" &
                           "                            ORDER BY dtEmissaoDocto" &
                           "                              FOR XML path('')" &
                           "                         ), 1, 1, '') AS VARCHAR(1000)) AS dtEmissaoDocto" &
                           "                , CAST(STUFF (( " &
                           "                           SELECT CAST(', ' AS VARCHAR(1000)) + CONVERT(CHAR(10), U.dtEmissaoDocto, 103)" &
                           "                             FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DOCUMENTO_LIQUIDACAO U" &
                           "                            WHERE U.nrSequencia = Docto.nrSequencia" &
                           "                              AND U.cdUnidadeGestora = Docto.cdUnidadeGestora" &
                           "                              AND U.nrEmpenho = Docto.nrEmpenho" &
                           "                              AND U.dtAnoEmissao = Docto.dtAnoEmissao" &
                           "                            ORDER BY dtEmissaoDocto" &
                           "                              FOR XML path('')" &
                           "                         ), 1, 1, '') AS VARCHAR(1000)) AS dtEmissaoDoctoFormatado" &
                           "                , CAST(STUFF (( " &
                           "                           SELECT CAST(', ' AS VARCHAR(1000)) + " &
                           "                                  CASE WHEN dtAnoProcessoPagamento <> 0 THEN CONVERT(CHAR(4), dtAnoProcessoPagamento) + '/' + nrProcessoPagamento " &
                           "                                  ELSE nrProcessoPagamento END" &
                           "                             FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DOCUMENTO_LIQUIDACAO U" &
                           "                            WHERE U.nrSequencia = Docto.nrSequencia" &
                           "                              AND U.cdUnidadeGestora = Docto.cdUnidadeGestora" &
                           "                              AND U.nrEmpenho = Docto.nrEmpenho" &
                           "                              AND U.dtAnoEmissao = Docto.dtAnoEmissao" &
                           "                            ORDER BY dtEmissaoDocto" &
                           "                              FOR XML path('')" &
                           "                         ), 1, 1, '') AS VARCHAR(1000)) AS nrProcessoPagamentoFormatado" &
                           "           FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DOCUMENTO_LIQUIDACAO Docto" &
                           "          GROUP BY Docto.cdUnidadeGestora" &
                           "                 , Docto.dtAnoEmissao" &
                           "                 , Docto.nrEmpenho" &
                           "                 , Docto.nrSequencia" &
                           ");", 512, glbDatabaseMvtoODBC) Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Recreates the view DATAVIEW_ORDEM_CRONOLOGICA_TB, but only in the mode without vencimento.
   ''' When glbUsaVencimento is set, the view is left as it is and the method returns True.
   ''' </summary>
   Private Function funCriaViewTorravoTB() As Boolean

      If Not glbUsaVencimento Then
         ' The view is dropped before CREATE VIEW because SQL Server does not allow creating a
         ' view over an existing name. A failed drop, for example when the view does not exist
         ' yet, is ignored.
         supExecutaSQL("DROP VIEW DATAVIEW_ORDEM_CRONOLOGICA_TB", 128, glbDatabaseMvtoODBC)

         Dim objFiltro As New clsFiltro
         Dim objUnidadeGestora As New objGrupoUnidadeGestora
         ' Marking the group as consolidated, without direct administration, means the parcel
         ' queries add no unit restriction, so the view covers every management unit.
         objUnidadeGestora.Consolidado = True

         ' The view reuses the listing query with situation 3, so it holds both unpaid and paid
         ' parcels, and with parConsideraTodosEmpenhos 0, so extra-budget commitments are left
         ' out. Due dates run from the start of 2000 to year-end of glbExercicio, with the
         ' position taken at that year-end. Zero values and the 1900 dates switch the value and
         ' emission filters off. The date strings are written day first and are parsed by CDate
         ' under the current culture.
         Return supExecutaSQL(" CREATE VIEW DATAVIEW_ORDEM_CRONOLOGICA_TB AS " &
                              montaSQLParcelas(objFiltro, objUnidadeGestora, CDate("01/01/2000"), CDate("31/12/" & glbExercicio), CDate("31/12/" & glbExercicio), 3, 0, 0, #1/1/1900#, #1/1/1900#, 0),
                              0, glbDatabaseMvtoODBC)
      Else
         Return True
      End If

   End Function

   ''' <summary>
   ''' Runs the application service that creates the chronological-order movement objects. It does
   ''' so only when the creating unit's budget approval situation is enuOrcamentoAprovaContabiliza.
   ''' In any other situation it does nothing and reports success, so CriaFuncaoMovimentacao carries
   ''' on to the view.
   ''' </summary>
   Private Function FunCriaMovimentacaoOrdemCronologica() As Boolean

      ' glbCdUgCriacao is converted with val before the lookup, so a non-numeric value becomes 0
      ' and is looked up as unit 0.
      If fugRetornaSituacaoAprovacao(val(glbCdUgCriacao), enumTipoAprovacao.enuTipoAprovacaoOrcamento) <> enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
         Return True
      End If

      ' The service receives the CP, movement and PA connection names. Its Boolean result is
      ' passed straight through as this step's success.
      Dim ordemCronologicaServico As IOrdemCronologicaServico = New OrdemCronologicaServico(False)
      If Not ordemCronologicaServico.CriarMovimentacaoOrdemCronologica(False, glbDataBaseCPODBC, glbDatabaseMvtoODBC, glbDataBasePAODBC) Then
         Return False
      End If

      Return True
   End Function

   ''' <summary>
   ''' Recreates FC_MovimentoVencimentoEmpenho, a table-valued function. For movements with a due
   ''' date in the given range, recorded on or before the position date, it returns one row per due
   ''' date, liquidation sequence, commitment kind, payment sequence and commitment keys.
   ''' </summary>
   Private Function FunCriaMovimentoVencimentoEmpenho() As Boolean

      ' The drop result is ignored, so a missing function on a first run does not block the
      ' CREATE.
      supExecutaSQL("DROP FUNCTION FC_MovimentoVencimentoEmpenho", 128, glbDatabaseMvtoODBC)

      ' inVencimento 1 to 3 maps to idEmpenho 1 and 4 maps to 2. nrSequenciaPagamento comes from
      ' the movement's own sequence for type 3, from the joined Movimento row's nrSequenciaSistema
      ' for type 4, and is 0 otherwise. vlPago adds type 3 and subtracts type 4. HAVING keeps a
      ' group only when types 1 and 3 minus types 2 and 4 stay above zero. For example, a group
      ' holding only a type 1 row of 1000 is kept with vlPago 0 and payment sequence 0. Because
      ' the payment sequence is a grouping key, type 3 and type 4 rows can fall into separate
      ' groups.
      If Not supExecutaSQL(
                           "CREATE FUNCTION FC_MovimentoVencimentoEmpenho (" &
                           "@dtVencimentoInicial DATETIME," &
                           "@dtVencimentoFinal   DATETIME," &
                           "@PosicaoAteData      DATETIME) RETURNS TABLE AS RETURN (" &
                           " SELECT Vencimento.dtVencimento, Vencimento.nrSequenciaLiquidacao," &
                           "        CASE WHEN Vencimento.inVencimento IN (1,2,3) THEN 1 ELSE 2 END idEmpenho," &
                           "        CASE WHEN Vencimento.idTipoMovimento = 3 THEN Vencimento.nrSequencia ELSE CASE WHEN idTipoMovimento = 4 THEN Pagamento.nrSequenciaSistema ELSE 0 END END nrSequenciaPagamento," &
                           "        Vencimento.dtAnoEmissao, Vencimento.cdUnidadeGestora, Vencimento.nrEmpenho, Vencimento.nrSequenciaSubEmpenho, " &
                           "        SUM(CASE WHEN Vencimento.idTipoMovimento = 3 THEN Vencimento.vlMovimento ELSE CASE WHEN Vencimento.idTipoMovimento = 4 THEN Vencimento.vlMovimento * -1 ELSE 0 END END) vlPago" &
                           "   FROM MovimentoVencimentoEmpenho Vencimento " &
                           "   LEFT JOIN Movimento Pagamento ON (Pagamento.cdUnidadeGestora = Vencimento.cdUnidadeGestora" &
                           "                                 AND Pagamento.nrSequencia = Vencimento.nrSequencia" &
                           "                                 AND Pagamento.dtAnoEmissao = Vencimento.dtAnoEmissao" &
                           "                                 AND Pagamento.nrEmpenho = Vencimento.nrEmpenho)" &
                           "  WHERE Vencimento.inVencimento IN (1,2,3,4)" &
                           "    AND Vencimento.dtVencimento BETWEEN @dtVencimentoInicial AND @dtVencimentoFinal" &
                           "    AND Vencimento.dtMovimento <= @PosicaoAteData" &
                           "  GROUP BY " &
                           "        Vencimento.dtVencimento, Vencimento.nrSequenciaLiquidacao," &
                           "        CASE WHEN Vencimento.inVencimento IN (1,2,3) THEN 1 ELSE 2 END," &
                           "        CASE WHEN Vencimento.idTipoMovimento = 3 THEN Vencimento.nrSequencia ELSE CASE WHEN idTipoMovimento = 4 THEN Pagamento.nrSequenciaSistema ELSE 0 END END," &
                           "        Vencimento.dtAnoEmissao, Vencimento.cdUnidadeGestora, Vencimento.nrEmpenho, Vencimento.nrSequenciaSubEmpenho " &
                           "  HAVING (SUM(CASE WHEN Vencimento.idTipoMovimento IN (1, 3) THEN Vencimento.vlMovimento" &
                           "         ELSE CASE WHEN Vencimento.idTipoMovimento IN (2, 4) THEN Vencimento.vlMovimento*-1 ELSE 0 END END) > 0)" &
                           ");", 512, glbDatabaseMvtoODBC) Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Recreates FC_SaldoVencimentoEmpenhoLiquidacao, which totals one liquidation's movements for
   ''' one due date and unit up to the position date. It returns two sums: vlParcela (type 1 minus
   ''' type 2) and vlSaldo (types 1, 4 and 6 minus types 2, 3 and 5). For example, type 1 of 1000,
   ''' type 3 of 400 and type 4 of 100 give vlParcela 1000 and vlSaldo 700. With no matching rows,
   ''' the aggregate without GROUP BY still returns one row, with both sums NULL.
   ''' </summary>
   Private Function funCriaSaldoVencimentoEmpenhoLiquidacao() As Boolean
      ' The drop's result is discarded so that a first run, when the function does not exist,
      ' still reaches the CREATE.
      supExecutaSQL("DROP FUNCTION FC_SaldoVencimentoEmpenhoLiquidacao", 128, glbDatabaseMvtoODBC)

      If supExecutaSQL(
                       "CREATE FUNCTION FC_SaldoVencimentoEmpenhoLiquidacao (" &
                       "@cdUnidadeGestora      INTEGER," &
                       "@nrSequenciaLiquidacao INTEGER," &
                       "@dtVencimento          DATETIME," &
                       "@PosicaoAteData        DATETIME) RETURNS TABLE AS RETURN (" &
                       " SELECT SUM(CASE WHEN idTipoMovimento = 1        THEN vlMovimento ELSE CASE WHEN idTipoMovimento = 2        THEN vlMovimento * -1 ELSE 0 END END) vlParcela," &
                       "        SUM(CASE WHEN idTipoMovimento IN (1,4,6) THEN vlMovimento ELSE CASE WHEN idTipoMovimento IN (2,3,5) THEN vlMovimento * -1 ELSE 0 END END) vlSaldo" &
                       "   FROM MovimentoVencimentoEmpenho Vencimento " &
                       "  WHERE Vencimento.inVencimento IN (1,2,3,4)" &
                       "    AND Vencimento.dtVencimento = @dtVencimento" &
                       "    AND Vencimento.cdUnidadeGestora = @cdUnidadeGestora" &
                       "    AND Vencimento.nrSequenciaLiquidacao = @nrSequenciaLiquidacao" &
                       "    AND Vencimento.dtMovimento <= @PosicaoAteData" &
                       ");", 512, glbDatabaseMvtoODBC) Then
         ' Only a successful CREATE reaches this Return. A failed CREATE falls through to End
         ' Function, and the method returns the Boolean default, False, which stops
         ' CriaFuncaoMovimentacao.
         Return True
      End If

   End Function

   ''' <summary>
   ''' Checks the prerequisites for the whole setup. It needs two columns in the movement database
   ''' and two tables in the PA and movement databases. The first missing one makes it return False,
   ''' which CriaFuncaoMovimentacao treats as "nothing to do" rather than as an error.
   ''' </summary>
   Private Function FunVerificaExisteCamposTabela() As Boolean

      ' FC_RetornaDocumentoFiscalLiquidacao reads dtAnoProcessoPagamento from
      ' DOCUMENTO_LIQUIDACAO, so the setup must not run without this column.
      If Not fugExisteCampoTabela("dtAnoProcessoPagamento", "DOCUMENTO_LIQUIDACAO", enuBancoFinanceira.Movimento) Then
         Return False
      End If

      If Not fugExisteCampoTabela("dtAnoProcessoAdministrativo", "Empenho", enuBancoFinanceira.Movimento) Then
         Return False
      End If

      ' This table is looked up through the PA connection, not the movement one, which is also one
      ' of the connections handed to the service in FunCriaMovimentacaoOrdemCronologica.
      If Not fugExisteTabela("ORDEM_CRONOLOGICA", glbDataBasePAODBC) Then
         Return False
      End If

      If Not fugExisteTabela("BLOQUEIO_PAGAMENTO_EMPENHO", glbDatabaseMvtoODBC) Then
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Removes two older functions only where they exist, so a database that never had them passes
   ''' straight through. Unlike the DROPs in the creation methods, a failed DROP here stops the
   ''' setup by returning False.
   ''' </summary>
   Private Function FunExcluirFunctions() As Boolean

      If fugExisteFunction("FC_RetornaNumeroDocumentoFiscalLiquidacao", glbDatabaseMvtoODBC) Then
         If Not supExecutaSQL("DROP FUNCTION FC_RetornaNumeroDocumentoFiscalLiquidacao", 512, glbDatabaseMvtoODBC) Then
            Return False
         End If
      End If

      If fugExisteFunction("FC_RetornaProcessoPagamentoDocumentoFiscalLiquidacao", glbDatabaseMvtoODBC) Then
         If Not supExecutaSQL("DROP FUNCTION FC_RetornaProcessoPagamentoDocumentoFiscalLiquidacao", 512, glbDatabaseMvtoODBC) Then
            Return False
         End If
      End If

      Return True

   End Function

   ''' <summary>
   ''' Runs the whole setup in a fixed order. It drops the old functions, creates the balance,
   ''' movement, date and fiscal-document functions, calls the service, and then builds the view.
   ''' The first step that fails returns False at once, so objects after it keep whatever state they
   ''' had. Objects already recreated before it stay recreated.
   ''' </summary>
   Function CriaFuncaoMovimentacao() As Boolean

      ' A missing prerequisite counts as success. The caller gets True and no object is dropped or
      ' created.
      If Not FunVerificaExisteCamposTabela() Then
         'se não atende pré-requisitos, não executa script e entende que já foi criado
         Return True
      End If

      ' Obsolete functions are removed before anything is created. A failure here leaves every
      ' managed object untouched.
      If Not FunExcluirFunctions() Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      If Not funCriaSaldoVencimentoEmpenhoLiquidacao() Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      If Not FunCriaMovimentoVencimentoEmpenho() Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      If Not funCriaRetornaDataMovimentoVencimentoEmpenho() Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      If Not FunCriarDocumentoFiscalLiquidacao() Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      ' The service call runs after all the functions above exist in the movement database. The
      ' view is built only after the service call has succeeded.
      If Not FunCriaMovimentacaoOrdemCronologica() Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If

      ' With glbUsaVencimento set, this step is a no-op that returns True.
      If Not funCriaViewTorravoTB() Then
         'se houver algum erro encerra a execução do cadastro
         Return False
      End If


      Return True

   End Function

   ''' <summary>
   ''' Returns, without running it, a query for everything still unpaid up to parPosicaoAteData,
   ''' read from FC_MovimentacaoOrdemCronologica over the widest possible due-date range. The outer
   ''' "WHERE 1 = 1" lets callers append further "AND ..." conditions on the Registros alias.
   ''' </summary>
   Function ObterSQL_ValoresAPagar(ByVal parUnidadeGestora As objGrupoUnidadeGestora, ByVal parPosicaoAteData As Date) As String

      Dim strCmdSQL As String = "SELECT *"
      strCmdSQL = strCmdSQL & " FROM ("
      strCmdSQL = strCmdSQL & " SELECT Movimentacao.*, "
      ' vlMovimento, idSituacao and idTipoSituacao pick one side per row. A row with vlAPagar 150
      ' shows 150, 'A Pagar' and 1, while a row with vlAPagar 0 and vlPago 80 shows 80, 'Pago' and
      ' 2.
      strCmdSQL = strCmdSQL & "      CASE WHEN vlAPagar > 0 then vlAPagar  ELSE vlPago END vlMovimento, "
      strCmdSQL = strCmdSQL & "      CASE WHEN vlAPagar > 0 then 'A Pagar' ELSE 'Pago' END idSituacao, "
      strCmdSQL = strCmdSQL & "      CASE WHEN vlAPagar > 0 then 1         ELSE 2      END idTipoSituacao"
      ' Date.MinValue and Date.MaxValue are passed as the due-date bounds so no due date is
      ' excluded. The 1 includes every commitment, and '#99999999#' is the same text
      ' ObterRelacaoOrdemCronologicaFiltro produces when no order relation is chosen.
      strCmdSQL = strCmdSQL & " FROM FC_MovimentacaoOrdemCronologica (" & funSQLAjustaData(Date.MinValue)
      strCmdSQL = strCmdSQL & "                                      ," & funSQLAjustaData(Date.MaxValue)
      strCmdSQL = strCmdSQL & "                                      ," & funSQLAjustaData(parPosicaoAteData)
      strCmdSQL = strCmdSQL & "                                      ,1"
      strCmdSQL = strCmdSQL & "                                      ,'#99999999#'"
      strCmdSQL = strCmdSQL & "                                      ) Movimentacao"
      ' For direct administration, UnidadeGestora is added as a comma join. The WHERE clause below
      ' links it by unit code and keeps institution types 1, 2 and 7 only.
      If parUnidadeGestora.AdministracaoDireta Then
         strCmdSQL = strCmdSQL & "    , UnidadeGestora"
      End If
      strCmdSQL = strCmdSQL & " WHERE 1 = 1"
      If parUnidadeGestora.AdministracaoDireta Then
         strCmdSQL = strCmdSQL & "      AND Movimentacao.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
         strCmdSQL = strCmdSQL & "      AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
      Else
         ' A consolidated group adds no unit condition. Otherwise inGrupoUnidadeGestora is
         ' appended right after IN, so it must already be a parenthesised list that SQL accepts.
         If Not parUnidadeGestora.Consolidado Then
            strCmdSQL = strCmdSQL & "      AND Movimentacao.cdUnidadeGestora IN " & parUnidadeGestora.inGrupoUnidadeGestora
         End If
      End If
      ' Only rows with something left to pay are kept, so idSituacao in this query's result is
      ' always 'A Pagar'.
      strCmdSQL = strCmdSQL & "      AND Movimentacao.vlAPagar > 0"
      strCmdSQL = strCmdSQL & " ) Registros"
      strCmdSQL = strCmdSQL & " WHERE 1 = 1"

      Return strCmdSQL

   End Function

   ''' <summary>
   ''' Turns the order relations chosen in the filter into one string. Each value's
   ''' ConteudoFormatado is wrapped in '#', so values 1 and 3 give "#1##3#". When nothing is chosen,
   ''' the fixed "#99999999#" is used instead.
   ''' </summary>
   Private Function ObterRelacaoOrdemCronologicaFiltro(ByVal parFiltro As clsFiltro) As String

      Dim strDadosOC As New StringBuilder

      Dim objRelacaoOC As clsContainer
      objRelacaoOC = parFiltro.funRetornaListaValoresInformados(enuCamposDoFiltro.cdRelacaoOrdemCronologica)
      ' The null-conditional makes a Nothing list compare as Nothing, which If treats as False, so
      ' a missing list takes the same fallback as an empty one.
      If (objRelacaoOC?.Count > 0) Then
         objRelacaoOC.MoveFirst()
         Do While Not objRelacaoOC.EOF
            ' Values are appended with no separator; the surrounding '#' marks alone delimit them.
            strDadosOC.Append("#" & objRelacaoOC.FieldByName("ConteudoFormatado").AsString & "#")
            objRelacaoOC.MoveNext()
         Loop
      Else
         ' The builder is replaced rather than appended to, so the result is exactly this text.
         strDadosOC = New StringBuilder("#99999999#")
      End If

      Return strDadosOC.ToString

   End Function

   ''' <summary>
   ''' Fills parContainerDados with the order listing and returns False only when the load fails.
   ''' With glbUsaVencimento set, it queries FC_MovimentacaoOrdemCronologica and filters the result.
   ''' Otherwise it uses the parcel UNION from montaSQLParcelas. Value limits of 0 and emission
   ''' dates on or before 1/1/1900 mean "no limit".
   ''' </summary>
   Function CarregaValoresPorFiltro(ByVal parContainerDados As SULibrary.clsContainer _
                             , ByVal parFiltro As clsFiltro _
                             , ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                             , ByVal pardtVencimentoInicial As Date _
                             , ByVal pardtVencimentoFinal As Date _
                             , ByVal parPosicaoAteData As Date _
                             , ByVal parSituacao As Short _
                             , ByVal parValorInicial As Decimal _
                             , ByVal parValorFinal As Decimal _
                             , ByVal pardtEmissaoInicial As Date _
                             , ByVal pardtEmissaoFinal As Date _
                             , ByVal parConsideraTodosEmpenhos As Short) As Boolean

      Dim strCmd As String

      If glbUsaVencimento Then

         strCmd = "SELECT * "
         strCmd = strCmd & " FROM ("
         strCmd = strCmd & " SELECT Movimentacao.*, "
         strCmd = strCmd & "      CASE WHEN vlAPagar > 0 then vlAPagar  ELSE vlPago END vlMovimento, "
         strCmd = strCmd & "      CASE WHEN vlAPagar > 0 then 'A Pagar' ELSE 'Pago' END idSituacao, "
         strCmd = strCmd & "      CASE WHEN vlAPagar > 0 then 1         ELSE 2      END idTipoSituacao"
         ' Unlike ObterSQL_ValoresAPagar, the caller's due-date range, position date, "all
         ' commitments" flag and chosen order relations are all passed to the function.
         strCmd = strCmd & String.Format(" FROM FC_MovimentacaoOrdemCronologica ({0}", funSQLAjustaData(pardtVencimentoInicial))
         strCmd = strCmd & String.Format("                                      ,{0}", funSQLAjustaData(pardtVencimentoFinal))
         strCmd = strCmd & String.Format("                                      ,{0}", funSQLAjustaData(parPosicaoAteData))
         strCmd = strCmd & String.Format("                                      ,{0}", parConsideraTodosEmpenhos)
         ' The relation string from the filter, for example "#1##3#", is passed through
         ' funSQLAjustaString_SQLSemConversao before it is placed as the fifth argument.
         strCmd = strCmd & String.Format("                                      ,{0}", funSQLAjustaString_SQLSemConversao(ObterRelacaoOrdemCronologicaFiltro(parFiltro)))
         strCmd = strCmd & "                                      ) Movimentacao"
         If parUnidadeGestora.AdministracaoDireta Then
            strCmd = strCmd & "    , UnidadeGestora"
         End If
         strCmd = strCmd & " WHERE 1 = 1"
         If parUnidadeGestora.AdministracaoDireta Then
            strCmd = strCmd & "      AND Movimentacao.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            strCmd = strCmd & "      AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
         Else
            If Not parUnidadeGestora.Consolidado Then
               strCmd = strCmd & "      AND Movimentacao.cdUnidadeGestora IN " & parUnidadeGestora.inGrupoUnidadeGestora
            End If
         End If

         ' Situation 1 keeps unpaid rows and 2 keeps rows with a paid amount. Any other value,
         ' such as 3, adds no condition, so both kinds are returned.
         If parSituacao = 1 Then
            strCmd = strCmd & "      AND Movimentacao.vlAPagar > 0"
         ElseIf parSituacao = 2 Then
            strCmd = strCmd & "      AND Movimentacao.vlPago > 0"
         End If

         strCmd = strCmd & " ) Registros"
         strCmd = strCmd & " WHERE 1 = 1"
         ' The limits apply to vlMovimento, which is vlAPagar when positive and vlPago otherwise.
         ' For example, parValorInicial 100 with parValorFinal 0 keeps every row of 100 or more
         ' with no upper bound.
         If parValorInicial > 0 Then
            strCmd = strCmd & " AND Registros.vlMovimento >= " & funSQLAjustaNumericoDecimal(parValorInicial)
         End If
         If parValorFinal > 0 Then
            strCmd = strCmd & " AND Registros.vlMovimento <= " & funSQLAjustaNumericoDecimal(parValorFinal)
         End If
         ' #1/1/1900# is a VB literal (month/day/year) that serves as "not set". Only dates after
         ' it add an emission bound.
         If pardtEmissaoInicial > #1/1/1900# Then
            strCmd = strCmd & " AND Registros.dtEmissaoEmpenho >= " & funSQLAjustaData(pardtEmissaoInicial)
         End If
         If pardtEmissaoFinal > #1/1/1900# Then
            strCmd = strCmd & " AND Registros.dtEmissaoEmpenho <= " & funSQLAjustaData(pardtEmissaoFinal)
         End If
         ' The filter's own conditions are applied to the outer Registros alias, after the
         ' computed columns exist, and are placed before ORDER BY.
         strCmd = strCmd & parFiltro.fugRetornaSQLFiltro("Registros", TipoConsultaFiltro.Padrao)
         ' The ordering columns come from FC_MovimentacaoOrdemCronologica's result, so they must
         ' stay in what that function returns.
         strCmd = strCmd & " ORDER BY OrdenacaoOrdemCronologica, OrdenacaoEmpenhosOrdemCronologica, cdUnidadeGestora, dtAnoEmissao, nrEmpenho"

      Else

         ' This branch passes every argument on unchanged. In this path, parSituacao chooses which
         ' parcel queries are joined by UNION rather than acting as a WHERE condition.
         strCmd = montaSQLParcelas(parFiltro _
                                   , parUnidadeGestora _
                                   , pardtVencimentoInicial _
                                   , pardtVencimentoFinal _
                                   , parPosicaoAteData _
                                   , parSituacao _
                                   , parValorInicial _
                                   , parValorFinal _
                                   , pardtEmissaoInicial _
                                   , pardtEmissaoFinal _
                                   , parConsideraTodosEmpenhos)

         ' ORDER BY is appended after the last UNION part, so it sorts the combined result by unit
         ' and then due date.
         strCmd = strCmd & " ORDER BY cdUnidadeGestora, dtVencimento"

      End If

      'Executar Consulta
      If Not parContainerDados.LoadFromSQL(strCmd, glbDatabaseMvtoODBC, 0, False) Then
         ' A failed load is reported only as False; no error text is returned to the caller.
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Joins up to four parcel queries into one UNION string, in this order: budget unpaid, budget
   ''' paid, extra unpaid, extra paid. Situation 1 gives only the unpaid parts, 2 only the paid
   ''' parts, and 3 all of them. Extra parts are added only when parConsideraTodosEmpenhos is
   ''' nonzero. For example, situation 1 with the flag set gives budget unpaid UNION extra unpaid.
   ''' </summary>
   Private Function montaSQLParcelas(ByVal parFiltro As clsFiltro _
                             , ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                             , ByVal pardtVencimentoInicial As Date _
                             , ByVal pardtVencimentoFinal As Date _
                             , ByVal parPosicaoAteData As Date _
                             , ByVal parSituacao As Short _
                             , ByVal parValorInicial As Decimal _
                             , ByVal parValorFinal As Decimal _
                             , ByVal pardtEmissaoInicial As Date _
                             , ByVal pardtEmissaoFinal As Date _
                             , ByVal parConsideraTodosEmpenhos As Short) As String

      Dim strCmdSQL As String = ""

      ' "Or" here is VB's non-short-circuit operator, which is harmless because both sides are
      ' plain comparisons.
      If parSituacao = 1 Or parSituacao = 3 Then
         strCmdSQL = montaSQLParcelasAPagar(parFiltro _
                                            , parUnidadeGestora _
                                            , pardtVencimentoInicial _
                                            , pardtVencimentoFinal _
                                            , parPosicaoAteData _
                                            , parSituacao _
                                            , parValorInicial _
                                            , parValorFinal _
                                            , pardtEmissaoInicial _
                                            , pardtEmissaoFinal _
                                            , parConsideraTodosEmpenhos)
      End If

      ' The UNION keyword between the unpaid and paid budget queries is added only when both are
      ' present, which is when situation is 3.
      If parSituacao = 3 Then
         strCmdSQL = strCmdSQL & " UNION "
      End If

      If parSituacao = 2 Or parSituacao = 3 Then
         strCmdSQL = strCmdSQL & montaSQLParcelasPagas(parFiltro _
                                                       , parUnidadeGestora _
                                                       , pardtVencimentoInicial _
                                                       , pardtVencimentoFinal _
                                                       , parPosicaoAteData _
                                                       , parSituacao _
                                                       , parValorInicial _
                                                       , parValorFinal _
                                                       , pardtEmissaoInicial _
                                                       , pardtEmissaoFinal _
                                                       , parConsideraTodosEmpenhos)
      End If

      ' The Short flag is converted to Boolean, so any nonzero value counts as true. The leading
      ' UNION links the extra queries to whatever budget query text came before.
      If parConsideraTodosEmpenhos Then
         strCmdSQL = strCmdSQL & " UNION "

         If parSituacao = 1 Or parSituacao = 3 Then
            strCmdSQL = strCmdSQL & montaSQLParcelasExtraAPagar(parFiltro _
                                                                , parUnidadeGestora _
                                                                , pardtVencimentoInicial _
                                                                , pardtVencimentoFinal _
                                                                , parPosicaoAteData _
                                                                , parSituacao _
                                                                , parValorInicial _
                                                                , parValorFinal _
                                                                , pardtEmissaoInicial _
                                                                , pardtEmissaoFinal _
                                                                , parConsideraTodosEmpenhos)

         End If
         ' As in the budget part, the separator is added only when both extra queries follow.
         If parSituacao = 3 Then
            strCmdSQL = strCmdSQL & " UNION "
         End If

         If parSituacao = 2 Or parSituacao = 3 Then
            strCmdSQL = strCmdSQL & montaSQLParcelasExtraPagas(parFiltro _
                                                                , parUnidadeGestora _
                                                                , pardtVencimentoInicial _
                                                                , pardtVencimentoFinal _
                                                                , parPosicaoAteData _
                                                                , parSituacao _
                                                                , parValorInicial _
                                                                , parValorFinal _
                                                                , pardtEmissaoInicial _
                                                                , pardtEmissaoFinal _
                                                                , parConsideraTodosEmpenhos)
         End If

      End If

      Return strCmdSQL

   End Function

   ''' <summary>
   ''' Wraps the extra-budget paid parcels as the Registros alias and appends the caller's filter
   ''' conditions to it, so the filter sees the same column names as in the other parts.
   ''' </summary>
   Private Function montaSQLParcelasExtraPagas(ByVal parFiltro As clsFiltro _
                             , ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                             , ByVal pardtVencimentoInicial As Date _
                             , ByVal pardtVencimentoFinal As Date _
                             , ByVal parPosicaoAteData As Date _
                             , ByVal parSituacao As Short _
                             , ByVal parValorInicial As Decimal _
                             , ByVal parValorFinal As Decimal _
                             , ByVal pardtEmissaoInicial As Date _
                             , ByVal pardtEmissaoFinal As Date _
                             , ByVal parConsideraTodosEmpenhos As Short) As String

      Dim sqlCmd = "SELECT * FROM (" & montaSQLTabelaParcelasDocumentoExtra(parUnidadeGestora _
                                                               , pardtVencimentoInicial _
                                                               , pardtVencimentoFinal _
                                                               , parPosicaoAteData _
                                                               , parSituacao _
                                                               , parValorInicial _
                                                               , parValorFinal _
                                                               , pardtEmissaoInicial _
                                                               , pardtEmissaoFinal _
                                                               , parConsideraTodosEmpenhos _
                                                               , True) & " ) Registros"
      sqlCmd = sqlCmd & " WHERE 1 = 1"
      sqlCmd = sqlCmd & parFiltro.fugRetornaSQLFiltro("Registros", TipoConsultaFiltro.Padrao)

      Return sqlCmd

   End Function

   ''' <summary>
   ''' Same wrapping as montaSQLParcelasExtraPagas, but with parParcelasPagas False, so only parcels
   ''' with no payment date are selected.
   ''' </summary>
   Private Function montaSQLParcelasExtraAPagar(ByVal parFiltro As clsFiltro _
                             , ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                             , ByVal pardtVencimentoInicial As Date _
                             , ByVal pardtVencimentoFinal As Date _
                             , ByVal parPosicaoAteData As Date _
                             , ByVal parSituacao As Short _
                             , ByVal parValorInicial As Decimal _
                             , ByVal parValorFinal As Decimal _
                             , ByVal pardtEmissaoInicial As Date _
                             , ByVal pardtEmissaoFinal As Date _
                             , ByVal parConsideraTodosEmpenhos As Short) As String

      Dim sqlCmd = "SELECT * FROM (" & montaSQLTabelaParcelasDocumentoExtra(parUnidadeGestora _
                                                               , pardtVencimentoInicial _
                                                               , pardtVencimentoFinal _
                                                               , parPosicaoAteData _
                                                               , parSituacao _
                                                               , parValorInicial _
                                                               , parValorFinal _
                                                               , pardtEmissaoInicial _
                                                               , pardtEmissaoFinal _
                                                               , parConsideraTodosEmpenhos _
                                                               , False) & " ) Registros"
      sqlCmd = sqlCmd & " WHERE 1 = 1"
      sqlCmd = sqlCmd & parFiltro.fugRetornaSQLFiltro("Registros", TipoConsultaFiltro.Padrao)

      Return sqlCmd

   End Function

   ''' <summary>
   ''' Builds the SELECT for extra-budget commitment parcels (idEmpenho 2) joined to EmpenhoExtra.
   ''' It returns the same kind of columns as montaSQLTabelaParcelas, but fills the budget
   ''' classification, administrative process and tender year with fixed zeros or empty text.
   ''' parParcelasPagas picks paid or unpaid parcels and sets the situation columns to match.
   ''' </summary>
   Private Function montaSQLTabelaParcelasDocumentoExtra(ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                                                         , ByVal pardtVencimentoInicial As Date _
                                                         , ByVal pardtVencimentoFinal As Date _
                                                         , ByVal parPosicaoAteData As Date _
                                                         , parSituacao As Short _
                                                         , ByVal parValorInicial As Decimal _
                                                         , ByVal parValorFinal As Decimal _
                                                         , ByVal pardtEmissaoInicial As Date _
                                                         , ByVal pardtEmissaoFinal As Date _
                                                         , ByVal parConsideraTodosEmpenhos As Short _
                                                         , parParcelasPagas As Boolean) As String

      Dim strCmdSQL As String = "SELECT Parcelas.dtVencimento"
      strCmdSQL = strCmdSQL & " ,CASE"
      ' Days overdue are counted only for unpaid parcels whose due date is before the position
      ' date. A parcel due ten days before it gives 10, while a paid or not-yet-due parcel gives
      ' 0.
      strCmdSQL = strCmdSQL & "     WHEN (Parcelas.dtVencimento < " & funSQLAjustaData(parPosicaoAteData) & ") AND (Parcelas.dtPagamento is null)"
      strCmdSQL = strCmdSQL & "        THEN DATEDIFF(d, Parcelas.dtVencimento, " & funSQLAjustaData(parPosicaoAteData) & ")"
      strCmdSQL = strCmdSQL & "     ELSE 0"
      strCmdSQL = strCmdSQL & " END dtDiasVencimento"
      strCmdSQL = strCmdSQL & " ,0 AS nrSequenciaLiquidacao"
      ' The liquidation date is the latest matching movement with type code 440 or 443 in
      ' MOVIMENTORESTOS. MOVIMENTO is used only when that first lookup is NULL.
      strCmdSQL = strCmdSQL & " ,COALESCE((SELECT MAX(dtMovimento)"
      strCmdSQL = strCmdSQL & "            FROM MOVIMENTORESTOS restos"
      strCmdSQL = strCmdSQL & "            WHERE restos.cdUnidadeGestora = Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "              AND restos.nrEmpenho = Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & "              AND restos.dtAnoEmissao = Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "              AND restos.idEmpenho = Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & "              AND restos.cdTipoMovimento in (440, 443)"
      strCmdSQL = strCmdSQL & "              AND restos.nrSequenciaSubempenho = Parcelas.nrSequenciaSubempenho), (SELECT MAX(dtMovimento)"
      strCmdSQL = strCmdSQL & "                                                                                   FROM MOVIMENTO mov"
      strCmdSQL = strCmdSQL & "                                                                                   WHERE mov.cdUnidadeGestora = Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.nrEmpenho = Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.dtAnoEmissao = Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.idEmpenho = Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.cdTipoMovimento IN (440, 443)"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.nrSequenciaSubempenho = Parcelas.nrSequenciaSubempenho)) AS dtLiquidacao"
      strCmdSQL = strCmdSQL & " ,parcelas.dtPagamento AS dtPagamento"
      strCmdSQL = strCmdSQL & " ,Parcelas.vlParcela as vlMovimento"
      strCmdSQL = strCmdSQL & " ,0 AS nrSequenciaPagamento"
      strCmdSQL = strCmdSQL & " ,'' AS nrDocumentoFiscal"
      strCmdSQL = strCmdSQL & " ,'' AS nrProcessoPagamentoFormatado"
      strCmdSQL = strCmdSQL & " ,Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & " ,Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & " ,Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & " ,Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & " ,Parcelas.nrSequenciaSubempenho"
      ' The commitment number is shown as "year/number" using the four-character year.
      strCmdSQL = strCmdSQL & " ,CONVERT(CHAR(4), EmpenhoExtra.dtAnoEmissao) + '/' + EmpenhoExtra.nrEmpenho AS nrEmpenhoFormatado"

      ' Fixed text and codes mark these rows as extra-budget. The budget-only columns are filled
      ' with zeros so the row keeps the shape of the budget query.
      strCmdSQL = strCmdSQL & " ,'Extra' idTipoEmpenho"
      strCmdSQL = strCmdSQL & " ,2 idTipoDocumento"

      strCmdSQL = strCmdSQL & " ,0 cdCatEmpenho"

      strCmdSQL = strCmdSQL & " ,0 cdTipoEmpenho"

      strCmdSQL = strCmdSQL & " ,EmpenhoExtra.dtEmissaoEmpenho"
      strCmdSQL = strCmdSQL & " ,0 idNaturezaDespesa"
      strCmdSQL = strCmdSQL & " ,0 cdOrgao"
      strCmdSQL = strCmdSQL & " ,0 cdUnidadeOrcamentaria"
      strCmdSQL = strCmdSQL & " ,0 cdUnidadeExecutora"
      strCmdSQL = strCmdSQL & " ,0 cdFuncao"
      strCmdSQL = strCmdSQL & " ,0 cdPrograma"
      strCmdSQL = strCmdSQL & " ,0 cdAcao"
      strCmdSQL = strCmdSQL & " ,EmpenhoExtra.dtAnoContrato"
      strCmdSQL = strCmdSQL & " ,EmpenhoExtra.nrContrato"
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN dtAnoContrato <> 0 THEN CONVERT(CHAR(4), dtAnoContrato) + '/' + nrContrato"
      strCmdSQL = strCmdSQL & "     ELSE nrContrato"
      strCmdSQL = strCmdSQL & "  END nrContratoFormatado"
      strCmdSQL = strCmdSQL & " ,EmpenhoExtra.dtAnoProcessoCompra"
      strCmdSQL = strCmdSQL & " ,EmpenhoExtra.nrProcessoCompra"
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN dtAnoProcessoCompra <> 0 THEN CONVERT(CHAR(4), dtAnoProcessoCompra) + '/' + nrProcessoCompra"
      strCmdSQL = strCmdSQL & "     ELSE nrProcessoCompra"
      strCmdSQL = strCmdSQL & "  END nrProcessoCompraFormatado"
      strCmdSQL = strCmdSQL & " ,0 dtAnoProcessoAdministrativo"
      strCmdSQL = strCmdSQL & " ,'' nrProcessoAdministrativo"
      strCmdSQL = strCmdSQL & " ,'' nrProcessoAdministrativoFormatado"
      strCmdSQL = strCmdSQL & " ,EmpenhoExtra.cdTipoLicitacao"
      strCmdSQL = strCmdSQL & " ,0 dtAnoLicitacao"
      strCmdSQL = strCmdSQL & " ,EmpenhoExtra.nrLicitacao"

      ' The situation text and code come from the flag, not from the data, because the WHERE
      ' clause below already limits the rows to paid or unpaid parcels.
      If parParcelasPagas Then
         strCmdSQL = strCmdSQL & " ,'Pago' as idSituacao"
         strCmdSQL = strCmdSQL & " ,2 as idTipoSituacao"
      Else
         strCmdSQL = strCmdSQL & " ,'A Pagar' as idSituacao"
         strCmdSQL = strCmdSQL & " ,1 as idTipoSituacao"
      End If

      ' The CPF/CNPJ is formatted only for supplier types 1 and 2; other types show 'N/A'.
      strCmdSQL = strCmdSQL & " ,QueryFornecedor.cdFornecedor"
      strCmdSQL = strCmdSQL & " ,QueryFornecedor.idTipoFornecedor"
      strCmdSQL = strCmdSQL & " ,QueryFornecedor.nmFornecedor dsRazaoSocial"
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN QueryFornecedor.idTipoFornecedor IN (1, 2) THEN dbo.FC_CpfCnpjFormatado(QueryFornecedor.nrCGCCPF, idTipoFornecedor)"
      strCmdSQL = strCmdSQL & "     ELSE 'N/A'"
      strCmdSQL = strCmdSQL & "  END nrCGCCPF"
      strCmdSQL = strCmdSQL & " ,QueryFornecedor.cdAtividade"
      strCmdSQL = strCmdSQL & " ,COALESCE(FonteRecurso.cdFonteRecurso, 0) cdFonteRecurso"
      strCmdSQL = strCmdSQL & " ,COALESCE(FonteRecurso.dsFonteRecurso, '') dsFonteRecurso"
      strCmdSQL = strCmdSQL & " ,COALESCE(CodigoAplicacao.idCodigoAplicacao, 0) cdAplicacao"
      strCmdSQL = strCmdSQL & " ,COALESCE(CodigoAplicacao.cdAplicacao, 0) cdAplicacaoFormatado"
      strCmdSQL = strCmdSQL & " ,COALESCE(CodigoAplicacao.nmAplicacao, '') nmAplicacao"
      ' The history text is the first item with idItem 1 for the same commitment and
      ' sub-commitment. Items with zero quantity sort first because of the -1 key, and the others
      ' follow by nrSequenciaItens. The text is empty when no item exists and is cut to 250
      ' characters.
      strCmdSQL = strCmdSQL & " ,CAST(COALESCE((SELECT TOP 1 dsItem"
      strCmdSQL = strCmdSQL & "                 FROM ItensEmpenho"
      strCmdSQL = strCmdSQL & "                 WHERE ItensEmpenho.idEmpenho = Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.cdUnidadeGestora = Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.nrEmpenho = Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.dtAnoEmissao = Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.nrSequenciaSubEmpenho = Parcelas.nrSequenciaSubEmpenho"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.idItem = 1"
      strCmdSQL = strCmdSQL & "                 ORDER BY CASE"
      strCmdSQL = strCmdSQL & "                             WHEN ItensEmpenho.qtItem = 0 THEN - 1"
      strCmdSQL = strCmdSQL & "                             ELSE nrSequenciaItens"
      strCmdSQL = strCmdSQL & "                          END), '') as varchar(250)) dsHistoricoEmpenho"
      strCmdSQL = strCmdSQL & " FROM Parcelas"
      strCmdSQL = strCmdSQL & " INNER JOIN EmpenhoExtra ON (Parcelas.dtAnoEmissao = EmpenhoExtra.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "                         AND Parcelas.nrEmpenho = EmpenhoExtra.nrEmpenho"
      strCmdSQL = strCmdSQL & "                         AND Parcelas.cdUnidadeGestora = EmpenhoExtra.cdUnidadeGestora)"
      strCmdSQL = strCmdSQL & " INNER JOIN UnidadeGestora ON (UnidadeGestora.cdUnidadeGestora = EmpenhoExtra.cdUnidadeGestora)"
      ' The supplier row is read from the commitment's own unit when that unit's
      ' idFormaContabilizacao is 2, and from glbCdUgCriacao otherwise. Because this is an INNER
      ' JOIN, a parcel with no matching supplier row is dropped.
      strCmdSQL = strCmdSQL & " INNER JOIN QueryFornecedor ON (EmpenhoExtra.cdFornecedor = queryfornecedor.cdFornecedor"
      strCmdSQL = strCmdSQL & "                            AND queryfornecedor.cdunidadegestora = CASE"
      strCmdSQL = strCmdSQL & "                                                                      WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN EmpenhoExtra.cdunidadegestora"
      strCmdSQL = strCmdSQL & "                                                                      ELSE " & glbCdUgCriacao
      strCmdSQL = strCmdSQL & "                                                                   End)"
      strCmdSQL = strCmdSQL & " LEFT JOIN QueryFonteRecurso FonteRecurso ON EmpenhoExtra.cdFonteRecurso = FonteRecurso.cdFonteRecurso"
      ' The PPA database name is glbPrefixoPPA followed by "PPA". With a LEFT JOIN, a missing
      ' application code gives the COALESCE defaults rather than losing the row.
      strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CodigoAplicacao ON EmpenhoExtra.cdAplicacao = CodigoAplicacao.idCodigoAplicacao"


      ' Both due-date bounds are inclusive because of BETWEEN.
      strCmdSQL = strCmdSQL & " WHERE Parcelas.dtVencimento BETWEEN " & funSQLAjustaData(pardtVencimentoInicial) & " AND " & funSQLAjustaData(pardtVencimentoFinal)
      strCmdSQL = strCmdSQL & "   AND Parcelas.idEmpenho = 2" 'Extra
      strCmdSQL = strCmdSQL & "   AND Parcelas.nrSequenciaSubempenho >= 0"
      ' The clause becomes "is  not  null" for paid parcels and "is  null" for unpaid ones. The
      ' extra spaces are harmless in SQL.
      strCmdSQL = strCmdSQL & "   AND Parcelas.dtPagamento is "
      If parParcelasPagas Then strCmdSQL += " not "
      strCmdSQL = strCmdSQL & " null"

      ' Here the unit condition works on the joined UnidadeGestora or on Parcelas directly, inside
      ' the inner query. The listing built from FC_MovimentacaoOrdemCronologica applies it to the
      ' outer Movimentacao alias instead.
      If parUnidadeGestora.AdministracaoDireta Then
         strCmdSQL = strCmdSQL & "      AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
      Else
         If Not parUnidadeGestora.Consolidado Then
            strCmdSQL = strCmdSQL & "      AND Parcelas.cdUnidadeGestora IN " & parUnidadeGestora.inGrupoUnidadeGestora
         End If
      End If

      ' Value limits apply to the raw vlParcela, and a limit of 0 means unbounded, matching
      ' CarregaValoresPorFiltro.
      If parValorInicial > 0 Then
         strCmdSQL = strCmdSQL & " AND Parcelas.vlParcela >= " & funSQLAjustaNumericoDecimal(parValorInicial)
      End If
      If parValorFinal > 0 Then
         strCmdSQL = strCmdSQL & " AND Parcelas.vlParcela <= " & funSQLAjustaNumericoDecimal(parValorFinal)
      End If
      ' The emission-date bounds use EmpenhoExtra's date, and #1/1/1900# or earlier means no
      ' bound.
      If pardtEmissaoInicial > #1/1/1900# Then
         strCmdSQL = strCmdSQL & " AND EmpenhoExtra.dtEmissaoEmpenho >= " & funSQLAjustaData(pardtEmissaoInicial)
      End If
      If pardtEmissaoFinal > #1/1/1900# Then
         strCmdSQL = strCmdSQL & " AND EmpenhoExtra.dtEmissaoEmpenho <= " & funSQLAjustaData(pardtEmissaoFinal)
      End If

      Return strCmdSQL

   End Function

   ''' <summary>
   ''' Wraps the budget parcels that have no payment date as Registros and appends the caller's
   ''' filter. It is the first part of the UNION whenever situation is 1 or 3.
   ''' </summary>
   Private Function montaSQLParcelasAPagar(ByVal parFiltro As clsFiltro _
                             , ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                             , ByVal pardtVencimentoInicial As Date _
                             , ByVal pardtVencimentoFinal As Date _
                             , ByVal parPosicaoAteData As Date _
                             , ByVal parSituacao As Short _
                             , ByVal parValorInicial As Decimal _
                             , ByVal parValorFinal As Decimal _
                             , ByVal pardtEmissaoInicial As Date _
                             , ByVal pardtEmissaoFinal As Date _
                             , ByVal parConsideraTodosEmpenhos As Short) As String

      Dim sqlCmd = "SELECT * FROM (" & montaSQLTabelaParcelas(parUnidadeGestora _
                                                               , pardtVencimentoInicial _
                                                               , pardtVencimentoFinal _
                                                               , parPosicaoAteData _
                                                               , parSituacao _
                                                               , parValorInicial _
                                                               , parValorFinal _
                                                               , pardtEmissaoInicial _
                                                               , pardtEmissaoFinal _
                                                               , parConsideraTodosEmpenhos _
                                                               , False) & " ) Registros"
      sqlCmd = sqlCmd & " WHERE 1 = 1"
      sqlCmd = sqlCmd & parFiltro.fugRetornaSQLFiltro("Registros", TipoConsultaFiltro.Padrao)

      Return sqlCmd

   End Function

   ''' <summary>
   ''' Wraps the budget parcels that already have a payment date as Registros and appends the
   ''' caller's filter. It is used when situation is 2 or 3.
   ''' </summary>
   Private Function montaSQLParcelasPagas(ByVal parFiltro As clsFiltro _
                             , ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                             , ByVal pardtVencimentoInicial As Date _
                             , ByVal pardtVencimentoFinal As Date _
                             , ByVal parPosicaoAteData As Date _
                             , ByVal parSituacao As Short _
                             , ByVal parValorInicial As Decimal _
                             , ByVal parValorFinal As Decimal _
                             , ByVal pardtEmissaoInicial As Date _
                             , ByVal pardtEmissaoFinal As Date _
                             , ByVal parConsideraTodosEmpenhos As Short) As String

      Dim sqlCmd = "SELECT * FROM (" & montaSQLTabelaParcelas(parUnidadeGestora _
                                                               , pardtVencimentoInicial _
                                                               , pardtVencimentoFinal _
                                                               , parPosicaoAteData _
                                                               , parSituacao _
                                                               , parValorInicial _
                                                               , parValorFinal _
                                                               , pardtEmissaoInicial _
                                                               , pardtEmissaoFinal _
                                                               , parConsideraTodosEmpenhos _
                                                               , True) & ") Registros"
      sqlCmd = sqlCmd & " WHERE 1 = 1"
      sqlCmd = sqlCmd & parFiltro.fugRetornaSQLFiltro("Registros", TipoConsultaFiltro.Padrao)

      Return sqlCmd

   End Function

   ''' <summary>
   ''' Builds the SELECT for budget commitment parcels (idEmpenho 1) joined to Empenho, expense and
   ''' supplier data. Each classification column is read from Empenho's own "Restos" fields when the
   ''' emission year is before glbExercicio, and from DESPESA or DESPESASECUNDARIA otherwise.
   ''' parParcelasPagas selects paid or unpaid parcels and splits vlParcela into vlAPagar or vlPago.
   ''' </summary>
   Private Function montaSQLTabelaParcelas(ByVal parUnidadeGestora As objGrupoUnidadeGestora _
                                           , ByVal pardtVencimentoInicial As Date _
                                           , ByVal pardtVencimentoFinal As Date _
                                           , ByVal parPosicaoAteData As Date _
                                           , parSituacao As Short _
                                           , ByVal parValorInicial As Decimal _
                                           , ByVal parValorFinal As Decimal _
                                           , ByVal pardtEmissaoInicial As Date _
                                           , ByVal pardtEmissaoFinal As Date _
                                           , ByVal parConsideraTodosEmpenhos As Short _
                                           , parParcelasPagas As Boolean) As String

      Dim strCmdSQL As String = "SELECT Parcelas.dtVencimento"
      strCmdSQL = strCmdSQL & " ,CASE"
      ' Overdue days are counted only for unpaid parcels due before the position date. For
      ' example, a due date three days earlier gives 3; a paid parcel gives 0 even when late.
      strCmdSQL = strCmdSQL & "     WHEN (Parcelas.dtVencimento < " & funSQLAjustaData(parPosicaoAteData) & ") AND (Parcelas.dtPagamento is null)"
      strCmdSQL = strCmdSQL & "        THEN DATEDIFF(d, Parcelas.dtVencimento, " & funSQLAjustaData(parPosicaoAteData) & ")"
      strCmdSQL = strCmdSQL & "     ELSE 0"
      strCmdSQL = strCmdSQL & " END dtDiasVencimento"
      strCmdSQL = strCmdSQL & " ,0 AS nrSequenciaLiquidacao"
      ' The latest 440 or 443 movement is taken from MOVIMENTORESTOS first and from MOVIMENTO only
      ' when the first gives NULL, so the liquidation date may come from either table.
      strCmdSQL = strCmdSQL & " ,COALESCE((SELECT MAX(dtMovimento)"
      strCmdSQL = strCmdSQL & "            FROM MOVIMENTORESTOS restos"
      strCmdSQL = strCmdSQL & "            WHERE restos.cdUnidadeGestora = Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "              AND restos.nrEmpenho = Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & "              AND restos.dtAnoEmissao = Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "              AND restos.idEmpenho = Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & "              AND restos.cdTipoMovimento in (440, 443)"
      strCmdSQL = strCmdSQL & "              AND restos.nrSequenciaSubempenho = Parcelas.nrSequenciaSubempenho), (SELECT MAX(dtMovimento)"
      strCmdSQL = strCmdSQL & "                                                                                   FROM MOVIMENTO mov"
      strCmdSQL = strCmdSQL & "                                                                                   WHERE mov.cdUnidadeGestora = Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.nrEmpenho = Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.dtAnoEmissao = Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.idEmpenho = Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.cdTipoMovimento IN (440, 443)"
      strCmdSQL = strCmdSQL & "                                                                                     AND mov.nrSequenciaSubempenho = Parcelas.nrSequenciaSubempenho)) AS dtLiquidacao"
      strCmdSQL = strCmdSQL & " ,parcelas.dtPagamento AS dtPagamento"
      strCmdSQL = strCmdSQL & " ,Parcelas.vlParcela as vlMovimento"
      strCmdSQL = strCmdSQL & " ,0 AS nrSequenciaPagamento"
      strCmdSQL = strCmdSQL & " ,'' AS nrDocumentoFiscal"
      strCmdSQL = strCmdSQL & " ,'' AS nrProcessoPagamentoFormatado"
      strCmdSQL = strCmdSQL & " ,Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & " ,Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & " ,Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & " ,Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & " ,Parcelas.nrSequenciaSubempenho"
      strCmdSQL = strCmdSQL & " ,CONVERT(CHAR(4), Empenho.dtAnoEmissao) + '/' + Empenho.nrEmpenho AS nrEmpenhoFormatado"
      ' An emission year before glbExercicio gives 'Restos' and document type 3; the current year
      ' or later gives 'Orç' and 1. For example, an emission one year before the exercise year is
      ' 'Restos'.
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN Parcelas.dtAnoEmissao < " & glbExercicio & " THEN 'Restos'"
      strCmdSQL = strCmdSQL & "     ELSE 'Orç'"
      strCmdSQL = strCmdSQL & "  END idTipoEmpenho"
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN Parcelas.dtAnoEmissao < " & glbExercicio & " THEN 3"
      strCmdSQL = strCmdSQL & "     ELSE 1"
      strCmdSQL = strCmdSQL & "  END idTipoDocumento"
      strCmdSQL = strCmdSQL & " ,Empenho.cdCatEmpenho"
      strCmdSQL = strCmdSQL & " ,Empenho.cdTipoEmpenho"
      strCmdSQL = strCmdSQL & " ,Empenho.dtEmissaoEmpenho"
      ' For current-year commitments, a nonzero cdDespesaSecundaria selects the secondary
      ' expense's nature and zero selects the primary expense's. Prior years always use
      ' idNaturezaDespesaRestos.
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN Empenho.dtAnoEmissao < " & glbExercicio & " THEN Empenho.idNaturezaDespesaRestos"
      strCmdSQL = strCmdSQL & "     ELSE CASE"
      strCmdSQL = strCmdSQL & "             WHEN Empenho.cdDespesaSecundaria <> 0 THEN DespesaSecundaria.idNaturezaDespesa"
      strCmdSQL = strCmdSQL & "             ELSE DESPESA.idNaturezaDespesa"
      strCmdSQL = strCmdSQL & "          END"
      strCmdSQL = strCmdSQL & "  END idNaturezaDespesa"
      ' The code and description subqueries repeat the same CASE as idNaturezaDespesa so they
      ' resolve the same nature. A change to one of the three CASEs must be made to all of them.
      strCmdSQL = strCmdSQL & "	,(SELECT nat.cdNaturezaDespesa"
      strCmdSQL = strCmdSQL & "   FROM DATAVIEW_NATUREZA_DESPESA nat"
      strCmdSQL = strCmdSQL & "	  WHERE nat.idNaturezaDespesa = CASE "
      strCmdSQL = strCmdSQL & "			                                WHEN Empenho.dtAnoEmissao < " & glbExercicio
      strCmdSQL = strCmdSQL & "				                               THEN Empenho.idNaturezaDespesaRestos"
      strCmdSQL = strCmdSQL & "			                                ELSE CASE"
      strCmdSQL = strCmdSQL & "					                               WHEN Empenho.cdDespesaSecundaria <> 0"
      strCmdSQL = strCmdSQL & "						                              THEN DespesaSecundaria.idNaturezaDespesa"
      strCmdSQL = strCmdSQL & "					                               ELSE DESPESA.idNaturezaDespesa"
      strCmdSQL = strCmdSQL & "					                             END"
      strCmdSQL = strCmdSQL & "                                      END) AS cdNaturezaDespesa"
      strCmdSQL = strCmdSQL & ",(SELECT nat.dsNaturezaDespesa"
      strCmdSQL = strCmdSQL & "  FROM DATAVIEW_NATUREZA_DESPESA nat"
      strCmdSQL = strCmdSQL & "	 WHERE nat.idNaturezaDespesa = CASE "
      strCmdSQL = strCmdSQL & "			                          WHEN Empenho.dtAnoEmissao < " & glbExercicio
      strCmdSQL = strCmdSQL & "				                         THEN Empenho.idNaturezaDespesaRestos"
      strCmdSQL = strCmdSQL & "			                          ELSE CASE"
      strCmdSQL = strCmdSQL & "					                          WHEN Empenho.cdDespesaSecundaria <> 0"
      strCmdSQL = strCmdSQL & "						                         THEN DespesaSecundaria.idNaturezaDespesa"
      strCmdSQL = strCmdSQL & "					                          ELSE DESPESA.idNaturezaDespesa"
      strCmdSQL = strCmdSQL & "					                       END"
      strCmdSQL = strCmdSQL & "                                   END) As dsNaturezaDespesa"
      ' Organ, unit, executing unit, function and program follow the same year rule. Prior-year
      ' rows read Empenho's *Restos fields, and current rows read DESPESA.
      strCmdSQL = strCmdSQL & " ,Case"
      strCmdSQL = strCmdSQL & "     When Empenho.dtAnoEmissao < " & glbExercicio & " Then Empenho.cdOrgaoRestos"
      strCmdSQL = strCmdSQL & "     Else DESPESA.cdOrgao"
      strCmdSQL = strCmdSQL & "  End cdOrgao"
      strCmdSQL = strCmdSQL & " ,Case"
      strCmdSQL = strCmdSQL & "     When Empenho.dtAnoEmissao < " & glbExercicio & " Then Empenho.cdUnidadeRestos"
      strCmdSQL = strCmdSQL & "     Else DESPESA.cdUnidade"
      strCmdSQL = strCmdSQL & "  End cdUnidadeOrcamentaria"
      strCmdSQL = strCmdSQL & " ,Case"
      strCmdSQL = strCmdSQL & "     When Empenho.dtAnoEmissao < " & glbExercicio & " Then Empenho.cdDepartamentoRestos"
      strCmdSQL = strCmdSQL & "     Else DESPESA.cdDepartamento"
      strCmdSQL = strCmdSQL & "  End cdUnidadeExecutora"
      strCmdSQL = strCmdSQL & " ,Case"
      strCmdSQL = strCmdSQL & "     When Empenho.dtAnoEmissao < " & glbExercicio & " Then Empenho.cdFuncaoRestos"
      strCmdSQL = strCmdSQL & "     Else DESPESA.cdFuncao"
      strCmdSQL = strCmdSQL & "  End cdFuncao"
      strCmdSQL = strCmdSQL & " ,Case"
      strCmdSQL = strCmdSQL & "     When Empenho.dtAnoEmissao < " & glbExercicio & " Then Empenho.cdProgramaRestos"
      strCmdSQL = strCmdSQL & "     Else DESPESA.cdPrograma"
      strCmdSQL = strCmdSQL & "  End cdPrograma"
      ' For current-year rows, the action is built by dbo.FC_AcaoFormatado from the expense's
      ' destination and project/activity. Prior years use the stored cdProjetoAtividadeRestos.
      strCmdSQL = strCmdSQL & " ,Case"
      strCmdSQL = strCmdSQL & "     When Empenho.dtAnoEmissao < " & glbExercicio & " Then Empenho.cdProjetoAtividadeRestos"
      strCmdSQL = strCmdSQL & "     Else dbo.FC_AcaoFormatado(Despesa.cdDestino, Despesa.cdprojetoatividade)"
      strCmdSQL = strCmdSQL & "  End cdAcao"
      strCmdSQL = strCmdSQL & " ,Empenho.dtAnoContrato"
      strCmdSQL = strCmdSQL & " ,Empenho.nrContrato"
      ' Contract, purchase process and administrative process numbers get a "year/" prefix only
      ' when their year is nonzero. A contract with year 0 shows its number alone.
      strCmdSQL = strCmdSQL & " ,Case"
      strCmdSQL = strCmdSQL & "     When dtAnoContrato <> 0 Then CONVERT(Char(4), dtAnoContrato) + '/' + nrContrato"
      strCmdSQL = strCmdSQL & "     ELSE nrContrato"
      strCmdSQL = strCmdSQL & "  END nrContratoFormatado"
      strCmdSQL = strCmdSQL & " ,Empenho.dtAnoProcessoCompra"
      strCmdSQL = strCmdSQL & " ,Empenho.nrProcessoCompra"
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN dtAnoProcessoCompra <> 0 THEN CONVERT(CHAR(4), dtAnoProcessoCompra) + '/' + nrProcessoCompra"
      strCmdSQL = strCmdSQL & "     ELSE nrProcessoCompra"
      strCmdSQL = strCmdSQL & "  END nrProcessoCompraFormatado"

      strCmdSQL = strCmdSQL & " ,Empenho.dtAnoProcessoAdministrativo"
      strCmdSQL = strCmdSQL & " ,Empenho.nrProcessoAdministrativo"
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN dtAnoProcessoAdministrativo <> 0 THEN CONVERT(CHAR(4), dtAnoProcessoAdministrativo) + '/' + nrProcessoAdministrativo"
      strCmdSQL = strCmdSQL & "     ELSE nrProcessoAdministrativo"
      strCmdSQL = strCmdSQL & "  END nrProcessoAdministrativoFormatado"

      strCmdSQL = strCmdSQL & " ,EMPENHO.cdTipoLicitacao"
      strCmdSQL = strCmdSQL & " ,EMPENHO.dtAnoLicitacao"
      strCmdSQL = strCmdSQL & " ,EMPENHO.nrLicitacao"

      ' The amount goes into exactly one column: vlPago for paid parcels and vlAPagar for unpaid
      ' ones, with the other set to 0. A parcel of 250 therefore shows vlAPagar 250 and vlPago 0
      ' while unpaid.
      If parParcelasPagas Then
         strCmdSQL = strCmdSQL & " ,'Pago' as idSituacao"
         strCmdSQL = strCmdSQL & " ,2 as idTipoSituacao"
         strCmdSQL = strCmdSQL & " ,0 as vlAPagar"
         strCmdSQL = strCmdSQL & " ,Parcelas.vlParcela as vlPago"
      Else
         strCmdSQL = strCmdSQL & " ,'A Pagar' as idSituacao"
         strCmdSQL = strCmdSQL & " ,1 as idTipoSituacao"
         strCmdSQL = strCmdSQL & " ,Parcelas.vlParcela as vlAPagar"
         strCmdSQL = strCmdSQL & " ,0 as vlPago"
      End If

      strCmdSQL = strCmdSQL & " ,QueryFornecedor.cdFornecedor"
      strCmdSQL = strCmdSQL & " ,QueryFornecedor.idTipoFornecedor"
      strCmdSQL = strCmdSQL & " ,QueryFornecedor.nmFornecedor dsRazaoSocial"
      ' Only supplier types 1 and 2 get a formatted CPF/CNPJ from dbo.FC_CpfCnpjFormatado; all
      ' other types show 'N/A'.
      strCmdSQL = strCmdSQL & " ,CASE"
      strCmdSQL = strCmdSQL & "     WHEN QueryFornecedor.idTipoFornecedor IN (1, 2) THEN dbo.FC_CpfCnpjFormatado(QueryFornecedor.nrCGCCPF, idTipoFornecedor)"
      strCmdSQL = strCmdSQL & "     ELSE 'N/A'"
      strCmdSQL = strCmdSQL & "  END nrCGCCPF"
      strCmdSQL = strCmdSQL & " ,QueryFornecedor.cdAtividade"
      strCmdSQL = strCmdSQL & " ,COALESCE(FonteRecurso.cdFonteRecurso, 0) cdFonteRecurso"
      strCmdSQL = strCmdSQL & " ,COALESCE(FonteRecurso.dsFonteRecurso, '') dsFonteRecurso"
      strCmdSQL = strCmdSQL & " ,COALESCE(CodigoAplicacao.idCodigoAplicacao, 0) cdAplicacao"
      strCmdSQL = strCmdSQL & " ,COALESCE(CodigoAplicacao.cdAplicacao, 0) cdAplicacaoFormatado"
      strCmdSQL = strCmdSQL & " ,COALESCE(CodigoAplicacao.nmAplicacao, '') nmAplicacao"
      ' Same history rule as for extra parcels. It takes the first idItem 1 row, with
      ' zero-quantity items first, falls back to empty text, and is limited to 250 characters.
      strCmdSQL = strCmdSQL & " ,CAST(COALESCE((SELECT TOP 1 dsItem"
      strCmdSQL = strCmdSQL & "                 FROM ItensEmpenho"
      strCmdSQL = strCmdSQL & "                 WHERE ItensEmpenho.idEmpenho = Parcelas.idEmpenho"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.cdUnidadeGestora = Parcelas.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.nrEmpenho = Parcelas.nrEmpenho"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.dtAnoEmissao = Parcelas.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.nrSequenciaSubEmpenho = Parcelas.nrSequenciaSubEmpenho"
      strCmdSQL = strCmdSQL & "                   AND ItensEmpenho.idItem = 1"
      strCmdSQL = strCmdSQL & "                 ORDER BY CASE"
      strCmdSQL = strCmdSQL & "                             WHEN ItensEmpenho.qtItem = 0 THEN - 1"
      strCmdSQL = strCmdSQL & "                             ELSE nrSequenciaItens"
      strCmdSQL = strCmdSQL & "                          END), '') as varchar(250)) dsHistoricoEmpenho"
      ' Empenho, UnidadeGestora and QueryFornecedor are INNER JOINs, so a parcel with no matching
      ' commitment, unit or supplier row is dropped. DESPESA, DESPESASECUNDARIA, fonte and
      ' aplicação are LEFT JOINs, so missing rows there give NULL or the COALESCE defaults.
      strCmdSQL = strCmdSQL & " FROM Parcelas"
      strCmdSQL = strCmdSQL & " INNER JOIN Empenho ON (Parcelas.dtAnoEmissao = Empenho.dtAnoEmissao"
      strCmdSQL = strCmdSQL & "                    AND Parcelas.nrEmpenho = Empenho.nrEmpenho"
      strCmdSQL = strCmdSQL & "                    AND Parcelas.cdUnidadeGestora = Empenho.cdUnidadeGestora)"
      strCmdSQL = strCmdSQL & " INNER JOIN UnidadeGestora ON (UnidadeGestora.cdUnidadeGestora = EMPENHO.cdUnidadeGestora)"
      ' The supplier is looked up under the commitment's own unit when idFormaContabilizacao is 2,
      ' and under glbCdUgCriacao otherwise.
      strCmdSQL = strCmdSQL & " INNER JOIN QueryFornecedor ON (Empenho.cdFornecedor = queryfornecedor.cdFornecedor"
      strCmdSQL = strCmdSQL & "                            AND queryfornecedor.cdunidadegestora = CASE"
      strCmdSQL = strCmdSQL & "                                                                      WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN empenho.cdunidadegestora"
      strCmdSQL = strCmdSQL & "                                                                      ELSE " & glbCdUgCriacao
      strCmdSQL = strCmdSQL & "                                                                   End)"
      strCmdSQL = strCmdSQL & " LEFT JOIN DESPESA ON (DESPESA.cdUnidadeGestora = Empenho.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "                   AND DESPESA.cdDespesa = Empenho.cdDespesa)"
      strCmdSQL = strCmdSQL & " LEFT JOIN DESPESASECUNDARIA ON (DESPESASECUNDARIA.cdUnidadeGestora = Empenho.cdUnidadeGestora"
      strCmdSQL = strCmdSQL & "                             AND DESPESASECUNDARIA.cdDespesaSecundaria = Empenho.cdDespesaSecundaria)"
      strCmdSQL = strCmdSQL & " LEFT JOIN QueryFonteRecurso FonteRecurso ON EMPENHO.cdFonteRecurso = FonteRecurso.cdFonteRecurso"
      strCmdSQL = strCmdSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CodigoAplicacao ON EMPENHO.cdAplicacao = CodigoAplicacao.idCodigoAplicacao"

      ' Due-date bounds are inclusive. Only budget parcels (idEmpenho 1) with a sub-commitment
      ' sequence of zero or more are read.
      strCmdSQL = strCmdSQL & " WHERE Parcelas.dtVencimento BETWEEN " & funSQLAjustaData(pardtVencimentoInicial) & " AND " & funSQLAjustaData(pardtVencimentoFinal)
      strCmdSQL = strCmdSQL & "   AND Parcelas.idEmpenho = 1"
      strCmdSQL = strCmdSQL & "   AND Parcelas.nrSequenciaSubempenho >= 0"
      ' The flag inserts " not " so that paid parcels need a payment date and unpaid ones need
      ' none. The two calls for one situation therefore never return the same parcel.
      strCmdSQL = strCmdSQL & "   AND Parcelas.dtPagamento is "
      If parParcelasPagas Then strCmdSQL += " not "
      strCmdSQL = strCmdSQL & " null"

      ' Direct administration keeps institution types 1, 2 and 7 through the joined
      ' UnidadeGestora. A group that is neither consolidated nor direct adds an IN list on
      ' Parcelas. A consolidated group adds no unit condition.
      If parUnidadeGestora.AdministracaoDireta Then
         strCmdSQL = strCmdSQL & "      AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
      Else
         If Not parUnidadeGestora.Consolidado Then
            strCmdSQL = strCmdSQL & "      AND Parcelas.cdUnidadeGestora IN " & parUnidadeGestora.inGrupoUnidadeGestora
         End If
      End If

      ' A value limit of 0 is treated as unset. For example, 0 and 500 keep parcels of at most 500
      ' with no lower bound.
      If parValorInicial > 0 Then
         strCmdSQL = strCmdSQL & " AND Parcelas.vlParcela >= " & funSQLAjustaNumericoDecimal(parValorInicial)
      End If
      If parValorFinal > 0 Then
         strCmdSQL = strCmdSQL & " AND Parcelas.vlParcela <= " & funSQLAjustaNumericoDecimal(parValorFinal)
      End If
      ' Emission bounds use Empenho.dtEmissaoEmpenho, and only dates after #1/1/1900# add a
      ' condition.
      If pardtEmissaoInicial > #1/1/1900# Then
         strCmdSQL = strCmdSQL & " AND Empenho.dtEmissaoEmpenho >= " & funSQLAjustaData(pardtEmissaoInicial)
      End If
      If pardtEmissaoFinal > #1/1/1900# Then
         strCmdSQL = strCmdSQL & " AND Empenho.dtEmissaoEmpenho <= " & funSQLAjustaData(pardtEmissaoFinal)
      End If

      Return strCmdSQL

   End Function

End Class
