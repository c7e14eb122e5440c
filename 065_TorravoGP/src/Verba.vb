' Reloads a set of reference tables, such as Verba, Formula, BaseFormula and IncidenciaCalculo, by
' deleting selected code ranges and then inserting rows through SQL text built with String.Format.
' AtualizaVerbaFormula is the only public entry. It fills glbTabelasBancos with the database
' handle for each table name, runs the range deletions, calls the AtualizaTabela routines in a
' fixed order, and finally reports vínculo rows whose destination verba falls in the reloaded
' ranges. Each private Insere helper resolves its database through ObterDatabase, so none of them
' can work before that map is filled. Most helpers first query the key into the shared recordset
' snpWork, insert only when it returns no row, and close it before returning; five helpers insert
' without that check.
Partial Public Module Verba
    ''' <summary>
    ''' Maps each table name used by the helpers and deletions to the database handle its SQL runs
    ''' against. It stays Nothing until AtualizaVerbaFormula builds it, and that method replaces it
    ''' with a new dictionary on every run. Keys use the dictionary's default case-sensitive
    ''' comparer, so "Verba" and "verba" would be different entries.
    ''' </summary>
    Private glbTabelasBancos As Dictionary(Of String, VBLibrary.DAODatabase)

    ''' <summary>
    ''' Deletes rows from parTabela: all of them, or only those matching parCondicaoSql, which is
    ''' pasted verbatim after WHERE and must be a complete predicate. Example: ("AtoTipoMovimento",
    ''' "CdTipoMovimentoAto &lt;= 20") builds "Delete * from AtoTipoMovimento Where
    ''' CdTipoMovimentoAto &lt;= 20", while ("TipoMedia") with the empty default builds "Delete *
    ''' from TipoMedia" and clears the whole table. The table name also selects the database, so it
    ''' must be a key of glbTabelasBancos or ObterDatabase throws before the statement is sent.
    ''' </summary>
    Private Sub ExcluirInformacoes(parTabela As String, Optional parCondicaoSql As String = "")
        ' IIf evaluates both branches and returns an Object, which String.Format renders as text.
        ' An empty or Nothing condition therefore yields an empty suffix, with no trailing WHERE
        ' or space.
        modRotinasComExcessao.funExecutaSQLEx(String.Format("Delete * from {0}{1}",
                                                            parTabela,
                                                            IIf(Not String.IsNullOrEmpty(parCondicaoSql),
                                                                String.Format(" Where {0}", parCondicaoSql),
                                                                "")),
                                              128,
                                              ObterDatabase(parTabela))
    End Sub

    ''' <summary>
    ''' Returns the database handle registered for a table name. The lookup is exact and
    ''' case-sensitive. A name that AtualizaVerbaFormula did not register raises an exception naming
    ''' the table. Calling this before glbTabelasBancos is created fails with a
    ''' NullReferenceException on ContainsKey.
    ''' </summary>
    Private Function ObterDatabase(parTabela As String) As VBLibrary.DAODatabase
        If glbTabelasBancos.ContainsKey(parTabela) Then
            Return glbTabelasBancos(parTabela)
        Else
            ' The failure is a plain Exception, so it cannot be caught by a narrower type. It
            ' stops whichever helper or deletion asked for the unregistered table.
            Throw New Exception(String.Format("Banco de dados não definido para a tabela '{0}' em glbTabelasBancos.", parTabela))
        End If
    End Function

    ''' <summary>
    ''' Inserts one Verba row with all 25 columns given by position. Placeholder {n} in the VALUES
    ''' list takes the n-th argument after the format string, so adding a column needs a matching
    ''' entry in the column list, the VALUES list and the argument list, all at the same position.
    ''' There is no existence check. Reinserting a code depends on the Verba deletion in
    ''' AtualizaVerbaFormula having cleared that code's range first.
    ''' </summary>
    Private Sub InsereVerba(parCdVerba As Integer,
                            parSqCategoria As Integer,
                            parSqCalculo As Integer,
                            parDsVerba As String,
                            parDsAbreviada As String,
                            parTpVerba As String,
                            parTpCategoria As String,
                            parTpReferencia As String,
                            parCdFormula As Integer,
                            parInAlterouSequencia As String,
                            parcdNaturezaRubrica As Integer,
                            parcodIncCP As Integer,
                            parcodIncIRRF As Integer,
                            parcodIncFGTS As Integer,
                            parcodIncSind As Integer,
                            parfatorRubr As Double,
                            parextDecisao As Integer,
                            parID_PROCESSO_CP As Integer,
                            parID_PROCESSO_IRRF As Integer,
                            parID_PROCESSO_FGTS As Integer,
                            parID_PROCESSO_CS As Integer,
                            parID_PROCESSO_SUSPENSAO_CP As Integer,
                            parID_PROCESSO_SUSPENSAO_IRRF As Integer,
                            parcodIncCPRP As Integer,
                            parcompoeTetoRemun As Integer)

        ' The six text parameters, DsVerba, DsAbreviada, TpVerba, TpCategoria, TpReferencia and
        ' InAlterouSequencia, are wrapped in single quotes in the template. Every other value,
        ' including the Double fatorRubr, is written unquoted, in the form String.Format produces
        ' under the current culture.
        modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO Verba(CdVerba,
                                         SqCategoria,
                                         SqCalculo,
                                         DsVerba,
                                         DsAbreviada,
                                         TpVerba,
                                         TpCategoria,
                                         TpReferencia,
                                         CdFormula,
                                         InAlterouSequencia,
                                         cdNaturezaRubrica,
                                         codIncCP,
                                         codIncIRRF,
                                         codIncFGTS,
                                         codIncSind,
                                         fatorRubr,
                                         extDecisao,
                                         ID_PROCESSO_CP,
                                         ID_PROCESSO_IRRF,
                                         ID_PROCESSO_FGTS,
                                         ID_PROCESSO_CS,
                                         ID_PROCESSO_SUSPENSAO_CP,
                                         ID_PROCESSO_SUSPENSAO_IRRF,
                                         codIncCPRP,
                                         compoeTetoRemun)
                                  Values({0},
                                         {1},
                                         {2},
                                         '{3}',
                                         '{4}',
                                         '{5}',
                                         '{6}',
                                         '{7}',
                                         {8},
                                         '{9}',
                                         {10},
                                         {11},
                                         {12},
                                         {13},
                                         {14},
                                         {15},
                                         {16},
                                         {17},
                                         {18},
                                         {19},
                                         {20},
                                         {21},
                                         {22},
                                         {23},
                                         {24})",
                                                      parCdVerba,
                                                      parSqCategoria,
                                                      parSqCalculo,
                                                      parDsVerba,
                                                      parDsAbreviada,
                                                      parTpVerba,
                                                      parTpCategoria,
                                                      parTpReferencia,
                                                      parCdFormula,
                                                      parInAlterouSequencia,
                                                      parcdNaturezaRubrica,
                                                      parcodIncCP,
                                                      parcodIncIRRF,
                                                      parcodIncFGTS,
                                                      parcodIncSind,
                                                      parfatorRubr,
                                                      parextDecisao,
                                                      parID_PROCESSO_CP,
                                                      parID_PROCESSO_IRRF,
                                                      parID_PROCESSO_FGTS,
                                                      parID_PROCESSO_CS,
                                                      parID_PROCESSO_SUSPENSAO_CP,
                                                      parID_PROCESSO_SUSPENSAO_IRRF,
                                                      parcodIncCPRP,
                                                      parcompoeTetoRemun),
                                      128,
                                      ObterDatabase("Verba"))

    End Sub

    ''' <summary>
    ''' Adds a VerbaIncidencia link only if no row exists yet for the same cdVerba and cdIncidencia
    ''' pair. cdTipoMedia and inOperacao play no part in that test, so when the pair already exists
    ''' the call changes nothing, even if those two values differ from the stored ones.
    ''' VerbaIncidencia is never cleared in AtualizaVerbaFormula, so existing links survive each
    ''' run.
    ''' </summary>
    Private Sub InsereVerbaIncidencia(parcdVerba As Integer,
                            parcdTipoMedia As Integer,
                            parcdIncidencia As Integer,
                            parinOperacao As String)

        ' The handle is resolved once and reused for both the lookup and the insert, so both
        ' statements go to the same database.
        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("VerbaIncidencia")

        ' The lookup fills the shared recordset snpWork, which every check-then-insert helper
        ' reuses. It must be closed before the next helper runs its own query into it.
        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdVerba FROM VerbaIncidencia
                       WHERE cdVerba = {0}
                         AND cdIncidencia = {1}",
                                                             parcdVerba,
                                                             parcdIncidencia),
                                               128,
                                               dbBase,
                                               snpWork)

        ' EOF right after the query means no matching row. For example, with cdVerba 1500 and
        ' cdIncidencia 3, the helper inserts when the pair is absent and skips when it is present.
        If snpWork.EOF Then
            ' The insert columns follow the same order as the placeholders: cdVerba, cdTipoMedia
            ' and cdIncidencia go in unquoted, and inOperacao is quoted as text.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO VerbaIncidencia(cdVerba,
                                                   cdTipoMedia,
                                                   cdIncidencia,
                                                   inOperacao)
                                            Values({0},
                                                   {1},
                                                   {2},
                                                   '{3}')",
                                                                parcdVerba,
                                                                parcdTipoMedia,
                                                                parcdIncidencia,
                                                                parinOperacao),
                                      128,
                                      dbBase)
        End If


        ' Closed on both paths, insert or skip, so snpWork is free for the next helper's query.
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Uses the same check-then-insert pattern, keyed on cdVerba and cdTipoCalculo. The five in*
    ''' flags are written only for a new pair and are never compared. Like VerbaIncidencia, this
    ''' table is not cleared before the reload.
    ''' </summary>
    Private Sub InsereVerbaTipoCalculo(parcdVerba As Integer,
                                       parcdTipoCalculo As Integer,
                                       parinAdmissao As String,
                                       parinDemissao As String,
                                       parinAfastamento As String,
                                       parinAusencia As String,
                                       parinFerias As String)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("VerbaTipoCalculo")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdVerba FROM VerbaTipoCalculo
                       WHERE cdVerba = {0}
                         AND cdTipoCalculo = {1}",
                                                             parcdVerba,
                                                             parcdTipoCalculo),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' cdVerba and cdTipoCalculo go in unquoted, while the five flags inAdmissao through
            ' inFerias are all quoted, so they are stored as text values.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO VerbaTipoCalculo(cdVerba,
                                                    cdTipoCalculo,
                                                    inAdmissao,
                                                    inDemissao,
                                                    inAfastamento,
                                                    inAusencia,
                                                    inFerias)
                                             Values({0},
                                                    {1},
                                                    '{2}',
                                                    '{3}',
                                                    '{4}',
                                                    '{5}',
                                                    '{6}')",
                                                                parcdVerba,
                                                                parcdTipoCalculo,
                                                                parinAdmissao,
                                                                parinDemissao,
                                                                parinAfastamento,
                                                                parinAusencia,
                                                                parinFerias),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Links a verba to a process type. The row holds only the two key columns, so the existence
    ''' test covers the whole row and a repeated call does nothing.
    ''' </summary>
    Private Sub InsereVerbaTipoProcesso(parcdVerba As Integer,
                                       parcdTipoProcesso As Integer)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("VerbaTipoProcesso")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdVerba FROM VerbaTipoProcesso
                       WHERE cdVerba = {0}
                         AND cdTipoProcesso = {1}",
                                                             parcdVerba,
                                                             parcdTipoProcesso),
                                               128,
                                               dbBase,
                                               snpWork)

        ' The lookup filters on both columns of the row, so EOF here means this exact link is
        ' absent.
        If snpWork.EOF Then
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO VerbaTipoProcesso(cdVerba,
                                                     cdTipoProcesso)
                                              Values({0},
                                                     {1})",
                                                                parcdVerba,
                                                                parcdTipoProcesso),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub


    ''' <summary>
    ''' Inserts a Formula row without any existence check. It relies on the Formula deletion in
    ''' AtualizaVerbaFormula, which clears cdFormula 581, 1000–3999 and 6000 upward. The four
    ''' optional parameters default to 0, so InsereFormula(a, b, 1200, "x", "y") writes 0 into
    ''' nrEtapaBaseCalculo, nrEtapaComplemento, inRetificacaoMovtoCompl and inRetificacaoMovto.
    ''' </summary>
    Private Sub InsereFormula(parnrEtapaBaseCalculoR As Integer,
                              parnrEtapaComplementoR As Integer,
                              parCdFormula As Integer,
                              parDsFormula As String,
                              parDsComposicaoFormula As String,
                              Optional parnrEtapaBaseCalculo As Integer = 0,
                              Optional parnrEtapaComplemento As Integer = 0,
                              Optional parinRetificacaoMovtoCompl As Integer = 0,
                              Optional parinRetificacaoMovto As Integer = 0)

        ' The two parameters ending in R come first in both the signature and the column list.
        ' Their unsuffixed counterparts are the optional {5} and {6}. Only DsFormula and
        ' DsComposicaoFormula are quoted.
        modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO Formula(nrEtapaBaseCalculoR,
                                           nrEtapaComplementoR,
                                           CdFormula,
                                           DsFormula,
                                           DsComposicaoFormula,
                                           nrEtapaBaseCalculo,
                                           nrEtapaComplemento,
                                           inRetificacaoMovtoCompl,
                                           inRetificacaoMovto)
                                    Values({0},
                                           {1},
                                           {2},
                                           '{3}',
                                           '{4}',
                                           {5},
                                           {6},
                                           {7},
                                           {8})",
                                                      parnrEtapaBaseCalculoR,
                                                      parnrEtapaComplementoR,
                                                      parCdFormula,
                                                      parDsFormula,
                                                      parDsComposicaoFormula,
                                                      parnrEtapaBaseCalculo,
                                                      parnrEtapaComplemento,
                                                      parinRetificacaoMovtoCompl,
                                                      parinRetificacaoMovto),
                                      128,
                                      ObterDatabase("Formula"))
    End Sub


    ''' <summary>
    ''' Inserts one BaseFormula row, also without a lookup. BaseFormula is cleared with the same
    ''' cdFormula ranges as Formula, so the header rows and base rows of a reloaded formula are
    ''' removed together. InMesReferencia defaults to 0 when omitted.
    ''' </summary>
    Private Sub InsereBaseFormula(parCdFormula As Integer,
                                  parCdEtapa As Integer,
                                  parTpEtapa As Integer,
                                  parSqBaseFormula As Integer,
                                  parTpLancamento As String,
                                  parCdConteudo As Integer,
                                  parTpOperacao As String,
                                  Optional parInMesReferencia As Integer = 0)

        ' Eight placeholders, {0} to {7}, line up with the eight columns. CdConteudo is written as
        ' a number, while TpLancamento and TpOperacao are quoted.
        modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO BaseFormula(CdFormula,
                                               CdEtapa,
                                               TpEtapa,
                                               SqBaseFormula,
                                               TpLancamento,
                                               CdConteudo,
                                               TpOperacao,
                                               InMesReferencia)
                                        Values({0},
                                               {1},
                                               {2},
                                               {3},
                                               '{4}',
                                               {5},
                                               '{6}',
                                               {7})",
                                                      parCdFormula,
                                                      parCdEtapa,
                                                      parTpEtapa,
                                                      parSqBaseFormula,
                                                      parTpLancamento,
                                                      parCdConteudo,
                                                      parTpOperacao,
                                                      parInMesReferencia),
                                      128,
                                      ObterDatabase("BaseFormula"))
    End Sub

    ''' <summary>
    ''' Inserts an IncidenciaCalculo row unconditionally. The table is cleared only for cdIncidencia
    ''' 1000–3999 and 6000 upward, so inserting a code outside those ranges that already exists
    ''' depends on how the database treats duplicate rows.
    ''' </summary>
    Private Sub InsereIncidenciaCalculo(parCdIncidencia As Integer,
                                        parDsIncidencia As String,
                                        parCdVerba As Integer,
                                        partpValor As Integer,
                                        parinGravaFicha As Double,
                                        parinRetificacao As Integer,
                                        parinSituacaoNegativo As Integer,
                                        parinValorPessoa As Integer,
                                        parinRetificacaoMovtoCompl As Integer,
                                        parinAvosProporcional13 As Integer)

        ' Ten columns take placeholders {0} to {9}. DsIncidencia is the only quoted value, and
        ' inGravaFicha, a Double, is written in its String.Format text form.
        modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO IncidenciaCalculo(CdIncidencia,
                                                     DsIncidencia,
                                                     CdVerba,
                                                     tpValor,
                                                     inGravaFicha,
                                                     inRetificacao,
                                                     inSituacaoNegativo,
                                                     inValorPessoa,
                                                     inRetificacaoMovtoCompl,
                                                     inAvosProporcional13)
                                              Values({0},
                                                     '{1}',
                                                     {2},
                                                     {3},
                                                     {4},
                                                     {5},
                                                     {6},
                                                     {7},
                                                     {8},
                                                     {9})",
                                                      parCdIncidencia,
                                                      parDsIncidencia,
                                                      parCdVerba,
                                                      partpValor,
                                                      parinGravaFicha,
                                                      parinRetificacao,
                                                      parinSituacaoNegativo,
                                                      parinValorPessoa,
                                                      parinRetificacaoMovtoCompl,
                                                      parinAvosProporcional13),
                                      128,
                                      ObterDatabase("IncidenciaCalculo"))
    End Sub

    ''' <summary>
    ''' Inserts a PersonalizacaoVerba row with no lookup. AtualizaVerbaFormula empties this whole
    ''' table first, so every row present afterwards comes from the current run. DsPersonalizacao,
    ''' TpCategoria and TpReferencia are quoted; the codes are not.
    ''' </summary>
    Private Sub InserePersonalizacaoVerba(parCdPersonalizacao As Integer,
                                          parDsPersonalizacao As String,
                                          parTpCategoria As String,
                                          parTpReferencia As String,
                                          parCdVerba As Integer,
                                          partpPersonalizacao As Integer)

        modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO PersonalizacaoVerba(CdPersonalizacao,
                                                       DsPersonalizacao,
                                                       TpCategoria,
                                                       TpReferencia,
                                                       CdVerba,
                                                       tpPersonalizacao)
                                                Values({0},
                                                       '{1}',
                                                       '{2}',
                                                       '{3}',
                                                       {4},
                                                       {5})",
                                                      parCdPersonalizacao,
                                                      parDsPersonalizacao,
                                                      parTpCategoria,
                                                      parTpReferencia,
                                                      parCdVerba,
                                                      partpPersonalizacao),
                                      128,
                                      ObterDatabase("PersonalizacaoVerba"))
    End Sub

    ''' <summary>
    ''' Adds a FaixaCalculo row only when cdFaixa is not yet present. The table is never deleted
    ''' here, so an existing faixa keeps its stored description, piso, teto and type even when the
    ''' call passes new values.
    ''' </summary>
    Private Sub InsereFaixaCalculo(parCdFaixa As Integer,
                                   parDsFaixa As String,
                                   parVlPiso As Double,
                                   parVlTeto As Double,
                                   parTpFaixa As String)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("FaixaCalculo")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdFaixa FROM FaixaCalculo
                       WHERE cdFaixa = {0}",
                                                             parCdFaixa),
                                               128,
                                               dbBase,
                                               snpWork)

        ' VlPiso and VlTeto are Doubles written unquoted in their String.Format text, while
        ' DsFaixa and TpFaixa are quoted.
        If snpWork.EOF Then
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO FaixaCalculo(CdFaixa,
                                                DsFaixa,
                                                VlPiso,
                                                VlTeto,
                                                TpFaixa)
                                         Values({0},
                                                '{1}',
                                                {2},
                                                {3},
                                                '{4}')",
                                                                parCdFaixa,
                                                                parDsFaixa,
                                                                parVlPiso,
                                                                parVlTeto,
                                                                parTpFaixa),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Existence is tested on cdFaixa alone, not on cdFaixa together with SqIntervalo. Once any
    ''' interval row exists for a faixa, every later call for that faixa inserts nothing. For
    ''' example, after (10, 1, ...) is stored, a call with (10, 2, ...) finds the first row and
    ''' skips. IntervaloFaixa is not cleared in AtualizaVerbaFormula.
    ''' </summary>
    Private Sub InsereIntervaloFaixa(parCdFaixa As Integer,
                                     parSqIntervalo As Integer,
                                     parVlFinalIntervalo As Double,
                                     parPcIntervalo As Double,
                                     parVlIntervalo As Double,
                                     parTpOperacao As String)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("IntervaloFaixa")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdFaixa FROM IntervaloFaixa
                       WHERE cdFaixa = {0}",
                                                             parCdFaixa),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' Only TpOperacao is quoted. The interval's final value, percentage and amount are
            ' Doubles placed unquoted.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO IntervaloFaixa(CdFaixa,
                                                  SqIntervalo,
                                                  VlFinalIntervalo,
                                                  PcIntervalo,
                                                  VlIntervalo,
                                                  TpOperacao)
                                           Values({0},
                                                  {1},
                                                  {2},
                                                  {3},
                                                  {4},
                                                  '{5}')",
                                                                parCdFaixa,
                                                                parSqIntervalo,
                                                                parVlFinalIntervalo,
                                                                parPcIntervalo,
                                                                parVlIntervalo,
                                                                parTpOperacao),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub


    ''' <summary>
    ''' Inserts a ConstanteCalculo row when cdConstante is new. The group code is not part of the
    ''' test, so the same cdConstante cannot be added under a second group. The table is not
    ''' cleared, so an existing constant keeps its stored VlConstante.
    ''' </summary>
    Private Sub InsereConstanteCalculo(parCdConstante As Integer,
                                       parCdGrupoConstante As Integer,
                                       parDsConstante As String,
                                       parVlConstante As Double)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("ConstanteCalculo")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdConstante FROM ConstanteCalculo
                       WHERE cdConstante = {0}",
                                                             parCdConstante),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' DsConstante is the only quoted column; VlConstante is a Double written unquoted.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO ConstanteCalculo(CdConstante,
                                                    CdGrupoConstante,
                                                    DsConstante,
                                                    VlConstante)
                                             Values({0},
                                                    {1},
                                                    '{2}',
                                                    {3})",
                                                                parCdConstante,
                                                                parCdGrupoConstante,
                                                                parDsConstante,
                                                                parVlConstante),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Checks cdTipoCalculo, then inserts if absent. TipoCalculo is mapped to
    ''' SULibrary.modSUSQL.glbDataBaseODBC instead of the company database, so both the lookup and
    ''' the insert run there. Because AtualizaVerbaFormula empties the table beforehand, the check
    ''' only matters when one run passes the same code twice: the first call wins and later ones are
    ''' skipped.
    ''' </summary>
    Private Sub InsereTipoCalculo(parcdTipoCalculo As Integer,
                                  pardsTipoCalculo As String,
                                  parOrdem As Integer,
                                  parTemSequencia As Integer,
                                  parPermiteDigitacao As Integer)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("TipoCalculo")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdTipoCalculo FROM TipoCalculo
                       WHERE cdTipoCalculo = {0}",
                                                             parcdTipoCalculo),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' Ordem, TemSequencia and PermiteDigitacao are integers written unquoted;
            ' dsTipoCalculo is quoted.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO TipoCalculo(cdTipoCalculo,
                                               dsTipoCalculo,
                                               Ordem,
                                               TemSequencia,
                                               PermiteDigitacao)
                                        Values({0},
                                               '{1}',
                                               {2},
                                               {3},
                                               {4})",
                                                                parcdTipoCalculo,
                                                                pardsTipoCalculo,
                                                                parOrdem,
                                                                parTemSequencia,
                                                                parPermiteDigitacao),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as InsereTipoCalculo, on the same alternate database. TipoProcesso
    ''' is fully emptied before the reload, so when a run repeats a code, the first description
    ''' passed is the one kept.
    ''' </summary>
    Private Sub InsereTipoProcesso(parcdTipoProcesso As Integer, pardsTipoProcesso As String)
        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("TipoProcesso")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdTipoProcesso FROM TipoProcesso
                       WHERE cdTipoProcesso = {0}",
                                                             parcdTipoProcesso),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO TipoProcesso(cdTipoProcesso,
                                                dsTipoProcesso)
                                         Values({0},
                                                '{1}')",
                                                                parcdTipoProcesso,
                                                                pardsTipoProcesso),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Adds an AtoTipoMovimento row when the code is new. Only codes up to 20 are deleted first.
    ''' For a code of 21 or above, an existing row is left unchanged; for codes up to 20, the row is
    ''' recreated with the values passed.
    ''' </summary>
    Private Sub InsereAtoTipoMovimento(parCdTipoMovimentoAto As Integer,
                                       parDsTipoMovimentoAto As String,
                                       parinTabelaMovimento As Integer,
                                       parInReenquadramentoCargo As Integer)
        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("AtoTipoMovimento")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdTipoMovimentoAto FROM AtoTipoMovimento
                       WHERE cdTipoMovimentoAto = {0}",
                                                             parCdTipoMovimentoAto),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' inTabelaMovimento and InReenquadramentoCargo are integers placed unquoted after the
            ' quoted description.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO AtoTipoMovimento(CdTipoMovimentoAto,
                                                    DsTipoMovimentoAto,
                                                    inTabelaMovimento,
                                                    InReenquadramentoCargo)
                                             Values({0},
                                                    '{1}',
                                                    {2},
                                                    {3})",
                                                                parCdTipoMovimentoAto,
                                                                parDsTipoMovimentoAto,
                                                                parinTabelaMovimento,
                                                                parInReenquadramentoCargo),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Checks cdIndicador only; cdGrupoIndicador and nrSequenciaGrupo are not part of the test.
    ''' Indicators above 999 are deleted beforehand and so are rebuilt, while existing codes of 999
    ''' or below keep their stored group, sequence and description.
    ''' </summary>
    Private Sub InsereIndicadorFuncional(parcdGrupoIndicador As Integer,
                                         parcdIndicador As Integer,
                                         parnrSequenciaGrupo As Integer,
                                         pardsIndicador As String,
                                         parinObrigatorioFuncionario As Integer)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("IndicadorFuncional")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdIndicador FROM IndicadorFuncional
                       WHERE cdIndicador = {0}",
                                                             parcdIndicador),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' cdGrupoIndicador comes first in the column list even though the lookup ignores it.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO IndicadorFuncional(cdGrupoIndicador,
                                                      cdIndicador,
                                                      nrSequenciaGrupo,
                                                      dsIndicador,
                                                      inObrigatorioFuncionario)
                                               Values({0},
                                                      {1},
                                                      {2},
                                                      '{3}',
                                                      {4})",
                                                                parcdGrupoIndicador,
                                                                parcdIndicador,
                                                                parnrSequenciaGrupo,
                                                                pardsIndicador,
                                                                parinObrigatorioFuncionario),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Keyed on the (cdIndicador, nrSequencia) pair, so one indicator can hold several sequences.
    ''' Rows with cdIndicador above 999 are deleted first, the same cutoff used for
    ''' IndicadorFuncional, so an indicator and its sequences are rebuilt together.
    ''' </summary>
    Private Sub InsereIndicadorFuncionalSequencia(parcdIndicador As Integer,
                                                  parnrSequencia As Integer,
                                                  pardsSequencia As String)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("IndicadorFuncionalSequencia")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdIndicador FROM IndicadorFuncionalSequencia
                       WHERE cdIndicador = {0}
                         AND nrSequencia = {1}",
                                                             parcdIndicador,
                                                             parnrSequencia),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO IndicadorFuncionalSequencia(cdIndicador,
                                                               nrSequencia,
                                                               dsSequencia)
                                                        Values({0},
                                                               {1},
                                                               '{2}')",
                                                                parcdIndicador,
                                                                parnrSequencia,
                                                                pardsSequencia),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Inserts an IndicadorEconomico row when cdIndicador is new. The table is not cleared, so this
    ''' helper only adds indicators and never updates DsIndicador or TpIndicador.
    ''' </summary>
    Private Sub InsereIndicadorEconomico(parCdIndicador As Integer,
                                         parDsIndicador As String,
                                         parTpIndicador As String)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("IndicadorEconomico")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdIndicador FROM IndicadorEconomico
                       WHERE cdIndicador = {0}",
                                                             parCdIndicador),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' Both DsIndicador and TpIndicador are quoted, since both come from String parameters.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO IndicadorEconomico(CdIndicador,
                                                      DsIndicador,
                                                      TpIndicador)
                                               Values({0},
                                                      '{1}',
                                                      '{2}')",
                                                                parCdIndicador,
                                                                parDsIndicador,
                                                                parTpIndicador),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Adds a quotation for an indicator on a date when no row exists for that (cdIndicador,
    ''' DtCotacao) pair; cdMotivo and VlCotacao are ignored by the test. Cotacao is not cleared in
    ''' AtualizaVerbaFormula, so repeated runs leave existing quotations as they are.
    ''' </summary>
    Private Sub InsereCotacao(parCdIndicador As Integer,
                              parcdMotivo As Integer,
                              parDtCotacao As Date,
                              parVlCotacao As Double)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("Cotacao")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdIndicador FROM Cotacao
                       WHERE cdIndicador = {0}
                         AND DtCotacao = {1}",
                                                             parCdIndicador,
                                                             parDtCotacao),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO Cotacao(CdIndicador,
                                           cdMotivo,
                                           DtCotacao,
                                           VlCotacao)
                                    Values({0},
                                           {1},
                                           {2},
                                           {3})",
                                                                parCdIndicador,
                                                                parcdMotivo,
                                                                parDtCotacao,
                                                                parVlCotacao),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Adds a TipoMedia row when cdTipoMedia is new. TipoMedia is emptied completely before the
    ''' reload, so within a run only the first call for a given code has any effect.
    ''' </summary>
    Private Sub InsereTipoMedia(parcdTipoMedia As Integer,
                                pardsTipoMedia As String,
                                parcdVerbaMedia As Integer,
                                parinTipoDSR As Integer,
                                parcdVerbaMediaDSR As Integer)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("TipoMedia")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdTipoMedia FROM TipoMedia
                       WHERE cdTipoMedia = {0}",
                                                             parcdTipoMedia),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' cdVerbaMedia and cdVerbaMediaDSR are verba codes written unquoted. The helper does
            ' not check that those verbas exist in Verba.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO TipoMedia(cdTipoMedia,
                                             dsTipoMedia,
                                             cdVerbaMedia,
                                             inTipoDSR,
                                             cdVerbaMediaDSR)
                                      Values({0},
                                             '{1}',
                                             {2},
                                             {3},
                                             {4})",
                                                                parcdTipoMedia,
                                                                pardsTipoMedia,
                                                                parcdVerbaMedia,
                                                                parinTipoDSR,
                                                                parcdVerbaMediaDSR),
                                      128,
                                      dbBase)
        End If


        snpWork.Close()
    End Sub


    ''' <summary>
    ''' Keyed on the triple cdVinculoEmpregaticio, cdPersonalizacao and cdVerbaOrigem. The
    ''' destination verbas, categories and description are written only when the triple is new. The
    ''' table is not cleared here, so an existing mapping keeps its stored destination even if a
    ''' later call passes a different one.
    ''' </summary>
    Private Sub InsereVinculoEmpregaticioVerbaCustom(parcdVinculoEmpregaticio As Integer,
                                                     parcdPersonalizacao As Integer,
                                                     parcdVerbaOrigem As Integer,
                                                     partpCategoriaDestino As String,
                                                     pardsPersonalizacao As String,
                                                     parcdVerbaDestino As Integer,
                                                     parcdVerbaDestinoLiqPago As Integer,
                                                     partpCategoriaDestinoLiqPago As String)

        Dim dbBase As VBLibrary.DAODatabase = ObterDatabase("VinculoEmpregaticioVerbaCustom")

        modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT cdVinculoEmpregaticio FROM VinculoEmpregaticioVerbaCustom
                       WHERE cdVinculoEmpregaticio = {0}
                         AND cdPersonalizacao = {1}
                         AND cdVerbaOrigem = {2}",
                                                             parcdVinculoEmpregaticio,
                                                             parcdPersonalizacao,
                                                             parcdVerbaOrigem),
                                               128,
                                               dbBase,
                                               snpWork)

        If snpWork.EOF Then
            ' Placeholders {3}, {4} and {7} are quoted because their parameters are Strings. The
            ' vínculo code and the three verba codes are not quoted.
            modRotinasComExcessao.funExecutaSQLEx(String.Format("INSERT INTO VinculoEmpregaticioVerbaCustom(cdVinculoEmpregaticio,
                                                                  cdPersonalizacao,
                                                                  cdVerbaOrigem,
                                                                  tpCategoriaDestino,
                                                                  dsPersonalizacao,
                                                                  cdVerbaDestino,
                                                                  cdVerbaDestinoLiqPago,
                                                                  tpCategoriaDestinoLiqPago)
                                                           Values({0},
                                                                  {1},
                                                                  {2},
                                                                  '{3}',
                                                                  '{4}',
                                                                  {5},
                                                                  {6},
                                                                  '{7}')",
                                                                parcdVinculoEmpregaticio,
                                                                parcdPersonalizacao,
                                                                parcdVerbaOrigem,
                                                                partpCategoriaDestino,
                                                                pardsPersonalizacao,
                                                                parcdVerbaDestino,
                                                                parcdVerbaDestinoLiqPago,
                                                                partpCategoriaDestinoLiqPago),
                                      128,
                                      dbBase)
        End If


        ' Closed on both branches, as in every check-then-insert helper, before control returns to
        ' the reload routine.
        snpWork.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the tables handled by the helpers above, and the order of steps matters. The
    ''' table-to-database map must exist before any deletion or helper calls ObterDatabase. The
    ''' deletions run before the AtualizaTabela calls, so the helpers that insert without a lookup
    ''' do not meet earlier rows in the cleared ranges. The vínculo report runs last, after the
    ''' reload.
    ''' </summary>
    Public Sub AtualizaVerbaFormula()

        ' A fresh dictionary is created on each run. Keeping the previous one would make the Add
        ' calls below throw ArgumentException the second time this method runs.
        glbTabelasBancos = New Dictionary(Of String, VBLibrary.DAODatabase)()

        ' Every table except TipoCalculo and TipoProcesso goes to glbDatabaseEmpresaODBC. Any
        ' table used by a helper or a deletion must be listed here, or ObterDatabase throws on its
        ' first use.
        glbTabelasBancos.Add("Verba", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("VerbaIncidencia", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("VerbaTipoCalculo", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("VerbaTipoProcesso", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("Formula", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("BaseFormula", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("IncidenciaCalculo", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("PersonalizacaoVerba", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("FaixaCalculo", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("IntervaloFaixa", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("ConstanteCalculo", glbDatabaseEmpresaODBC)
        ' TipoCalculo and TipoProcesso are the two tables on SULibrary.modSUSQL.glbDataBaseODBC.
        ' Their deletions, lookups and inserts are all routed there through this map.
        glbTabelasBancos.Add("TipoCalculo", SULibrary.modSUSQL.glbDataBaseODBC)
        glbTabelasBancos.Add("TipoProcesso", SULibrary.modSUSQL.glbDataBaseODBC)
        glbTabelasBancos.Add("AtoTipoMovimento", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("IndicadorFuncional", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("IndicadorFuncionalSequencia", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("IndicadorEconomico", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("Cotacao", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("TipoMedia", glbDatabaseEmpresaODBC)
        glbTabelasBancos.Add("VinculoEmpregaticioVerbaCustom", glbDatabaseEmpresaODBC)

        ' Verba
        ExcluirInformacoes("Verba", "(cdVerba >= 581 and cdVerba <= 592) or (cdVerba > 999 and cdVerba < 4000) or (cdVerba > 5999)")
        ' Together with the Verba deletion before it, this clears the code ranges that are rebuilt
        ' here. Verba keeps codes below 581, 593–999 and 4000–5999; for example 3999 and 6000 are
        ' removed, while 4000 and 5999 stay. IncidenciaCalculo uses the same 1000–3999 and 6000+
        ' ranges but does not touch 581–592.
        ExcluirInformacoes("IncidenciaCalculo", "(cdIncidencia > 999 and cdIncidencia  < 4000) or cdIncidencia  > 5999")
        ' Formula and BaseFormula use identical predicates, which add only cdFormula 581 to the
        ' 1000–3999 and 6000+ ranges, so a formula's header and base rows disappear together.
        ' Codes 582–592 stay here, unlike in Verba.
        ExcluirInformacoes("Formula", "((cdFormula > 999 and cdFormula < 4000) or cdFormula > 5999) or cdFormula = 581")
        ExcluirInformacoes("BaseFormula", "((cdFormula > 999 and cdFormula < 4000) or cdFormula > 5999) or cdFormula = 581")
        ' PersonalizacaoVerba, TipoCalculo, TipoProcesso and TipoMedia get no condition and are
        ' emptied completely. TipoCalculo and TipoProcesso are emptied on the alternate database
        ' because of the mapping above.
        ExcluirInformacoes("PersonalizacaoVerba")
        ExcluirInformacoes("TipoCalculo")
        ExcluirInformacoes("TipoProcesso")
        ' Only movement types 20 and below are removed. Higher codes survive, and
        ' InsereAtoTipoMovimento skips them if they already exist.
        ExcluirInformacoes("AtoTipoMovimento", "CdTipoMovimentoAto <= 20")
        ' IndicadorFuncional and IndicadorFuncionalSequencia share the cutoff cdIndicador > 999,
        ' so codes from 1000 upward are rebuilt in both tables at once.
        ExcluirInformacoes("IndicadorFuncional", "cdIndicador > 999")
        ExcluirInformacoes("IndicadorFuncionalSequencia", "cdIndicador > 999")
        ExcluirInformacoes("TipoMedia")

        ' The reload routines run in this order after the deletions. Tables not deleted here
        ' (VerbaIncidencia, VerbaTipoCalculo, VerbaTipoProcesso, FaixaCalculo, IntervaloFaixa,
        ' ConstanteCalculo, IndicadorEconomico, Cotacao and VinculoEmpregaticioVerbaCustom) keep
        ' their existing rows, and their Insere helpers only add keys that are missing.
        AtualizaTabelaVerba()
        AtualizaTabelaVerbaIncidencia()
        AtualizaTabelaVerbaTipoCalculo()
        AtualizaTabelaVerbaTipoProcesso()
        AtualizaTabelaFormula()
        AtualizaTabelaBaseFormula()
        AtualizaTabelaIncidenciaCalculo()
        AtualizaTabelaPersonalizacaoVerba()
        AtualizaTabelaFaixaCalculo()
        AtualizaTabelaIntervaloFaixa()
        AtualizaTabelaConstanteCalculo()
        AtualizaTabelaTipoCalculo()
        AtualizaTabelaTipoProcesso()
        AtualizaTabelaAtoTipoMovimento()
        AtualizaTabelaIndicadorFuncional()
        AtualizaTabelaIndicadorFuncionalSequencia()
        AtualizaTabelaTipoMedia()
        AtualizaTabelaVinculoEmpregaticioVerbaCustom()

        ' Verbas Incluídas em Categoria de Vínculo
        modRotinasComExcessao.funCreateRecordsetEx("Select * from VinculoEmpregaticioVerba
                       where (cdVerbaDestino >= 1000 and cdVerbaDestino < 4000) or (cdVerbaDestino >= 6000)",
                                       128,
                                       glbDataBaseEmpresa,
                                       glbDatabaseEmpresaODBC,
                                       SULibrary.TipoRecordset.snpMovefirst,
                                       SULibrary.modSUSQL.glbPlataforma,
                                       snpWork)

        ' snpWork now holds VinculoEmpregaticioVerba rows whose cdVerbaDestino is 1000–3999 or
        ' 6000 and up. These are the ranges the Verba deletion cleared, since >= 1000 and < 4000
        ' matches > 999 and < 4000 for integer codes. That table is not in glbTabelasBancos, so
        ' the recordset is opened with explicit database handles rather than through
        ' ObterDatabase.
        If Not snpWork.EOF Then
            ' One summary warning is shown first, and only when at least one row matched; with no
            ' match, nothing is shown.
            SULibrary.modSULIB.supSMsgBox("Verifique Verbas que Tenham Verba de Destino entre 1000 e 3999, ou Verba Destino >= 6000.",
                                          vbExclamation)

            ' Then one warning is shown per matching row, giving the vínculo and the origin verba;
            ' three matching rows produce four messages in total.
            While Not snpWork.EOF
                ' Only cdVinculoEmpregaticio goes through CStr. cdverbaOrigem is passed as the raw
                ' field value and rendered by String.Format.
                SULibrary.modSULIB.supSMsgBox(String.Format(" Vínculo = {0} => Verba = {1}",
                                              CStr(snpWork("cdVinculoEmpregaticio").Value),
                                              snpWork("cdverbaOrigem").Value),
                                      vbExclamation)
                ' MoveNext advances the loop; without it the same row would be shown over and
                ' over.
                snpWork.MoveNext()
            End While
        End If

        ' Closed whether or not any rows were found, so the run ends with snpWork released, just
        ' as each helper leaves it.
        snpWork.Close()

    End Sub

End Module
