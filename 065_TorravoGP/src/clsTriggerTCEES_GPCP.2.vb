' Builds accounting register 11 for one payroll competence and hands the rows to Grava. The _OLD
' path queries the payroll ledger joined to accounting movements, sums base and monthly values per
' accounting key, and splits employees by social security type. The report path deletes earlier
' register-11 report rows, then reads two tables whose names come from the RGPS and RPPS helpers.
' Both paths yield the same 22 columns in the same order. They share the locContainerIC field and
' the globals glfdtCompetencia, glfdtMovimento and glfTpCalculo; each loaded container goes to
' Grava and is then set to Nothing.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP



#Region "GERAÇÃO DO REGISTRO 11"

    ''' <summary>
    ''' Runs one UNION query into glbSQL, loads it into locContainerIC and writes any rows as
    ''' register 11 through Grava.
    ''' </summary>
    Public Function clsTriggerTCE_GPCP_GeraRegistro11_OLD() As Boolean

        ' Stays False unless the container load below succeeds.
        clsTriggerTCE_GPCP_GeraRegistro11_OLD = False

        locContainerIC = New clsContainer

        locContainerIC = New clsContainer
        glbSQL = " SELECT "
        ' Outer select over the union TESTE2: TOTALBC and TOTAL sum VLBASECALCULO and VLMENSAL for
        ' each group named in the GROUP BY at the end.
        glbSQL = glbSQL & " cdContaContabil, cdDespesa,  CDFORNECEDOR , VLCOMPLEMENTO, SUM(VLBASECALCULO) AS TOTALBC, SUM(VLMENSAL) AS TOTAL,"
        glbSQL = glbSQL & " CDLOCALCONTABIL, cdCategoriaRetencao, cdUnidadeGestora, CDFORNECEDORRetencao, cdCentroCusto , cdFonteRecurso, cdContaExercicioAPagar,"
        glbSQL = glbSQL & " cdUnidadeFinanceira, cdObjetoDespesa, cdBancoCaixa, cdRegimePrevidenciario"
        glbSQL = glbSQL & " , CDCONVENIO,"
        glbSQL = glbSQL & " idEducacao,"
        glbSQL = glbSQL & " nrContrato,"
        glbSQL = glbSQL & " CdAplicacao,"
        glbSQL = glbSQL & " cdTCE "

        glbSQL = glbSQL & " FROM ("
        ' First half covers employees whose link has tpinss C, 1, 2 or T, and gives them a fixed
        ' cdRegimePrevidenciario of 4.
        glbSQL = glbSQL & "  Select ff2.VLMENSAL, FF2.VLBASECALCULO, FF2.VLCOMPLEMENTO, FF2.CDVERBA , TESTE.CDLOCALCONTABIL, "
        glbSQL = glbSQL & " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        ' A movement's own cdDespesa is used when present; otherwise it is looked up in
        ' ICMovimentoArquivo by the retention verba, category, expense type and accounting
        ' location.
        glbSQL = glbSQL & " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        glbSQL = glbSQL & " Else"
        ' Takes dsConta from position 7 up to just before the first '@' in the seven characters
        ' from that position; with '@' third in that window the length is 2, giving positions 7
        ' and 8.
        glbSQL = glbSQL & " (Select  substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        glbSQL = glbSQL & "    Where cdverba = TESTE.cdVerbaRetencao"
        glbSQL = glbSQL & "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        ' This lookup matches on glfdtMovimento, while the movement filter below uses
        ' glfdtCompetencia.
        glbSQL = glbSQL & "    and dtLancamento = #" & Format6(glfdtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "    and cdtipodespesa = teste.cdtipodespesaretencao"
        glbSQL = glbSQL & "    and cdverba = teste.cdverbaretencao"
        glbSQL = glbSQL & "    and cdlocalcontabil = teste.cdLocalContabil )"
        glbSQL = glbSQL & " end  As cdDespesa , "
        glbSQL = glbSQL & " TESTE.cdFornecedor , ff2.DtCompetencia, "
        glbSQL = glbSQL & " ff2.cdmatricula, ff2.sqcontrato, teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto, teste.cdFonteRecurso,"
        glbSQL = glbSQL & " teste.cdContaExercicioAPagar , teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, 4 as cdRegimePrevidenciario "
        glbSQL = glbSQL & ", teste.CDCONVENIO,"
        glbSQL = glbSQL & " teste.idEducacao,"
        glbSQL = glbSQL & " teste.nrContrato,"
        glbSQL = glbSQL & " teste.CdAplicacao,"
        glbSQL = glbSQL & " teste.cdTCE"

        glbSQL = glbSQL & " from fichafinanceira ff2"

        ' Subquery of accounting movements for the competence, carrying the BASEFORMULA content of
        ' each movement's verba.
        glbSQL = glbSQL & " inner join ("
        glbSQL = glbSQL & "       Select bf.CdConteudo  , icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, ICM.cdCategoriaRetencao, ICM.cdVerbaRetencao, ICM.cdDespesa"
        glbSQL = glbSQL & "       , ICM.cdContaContabil   ,icm.cdUnidadeGestora, ICM.cdFornecedor"
        glbSQL = glbSQL & "      , ICM.CDFORNECEDORRetencao , ICM.cdCentroCusto "
        glbSQL = glbSQL & "      , ICM.cdFonteRecurso, ICM.cdContaExercicioAPagar, ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa,  icm.cdtipodespesaretencao"
        glbSQL = glbSQL & ", icm.CDCONVENIO,"
        glbSQL = glbSQL & " icm.idEducacao,"
        glbSQL = glbSQL & " icm.nrContrato,"
        glbSQL = glbSQL & " icm.CdAplicacao,"
        glbSQL = glbSQL & " icm.cdTCE"
        glbSQL = glbSQL & "       from icmovimento ICM"
        glbSQL = glbSQL & "       left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        glbSQL = glbSQL & "       left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        glbSQL = glbSQL & "       left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        glbSQL = glbSQL & "       left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        glbSQL = glbSQL & "       left join verba v on (icev.cdEvento = v.cdverba)"
        ' Links the movement verba to its formula's BASEFORMULA row, so CdConteudo names the
        ' ledger verba joined in the ON clause below.
        glbSQL = glbSQL & "       left join BASEFORMULA BF on (BF.CdFormula = v.cdformula )"
        ' Dates are written MM/DD/YYYY between # delimiters; year and month of the same competence
        ' also restrict the event configuration.
        glbSQL = glbSQL & "       where icm.dtlancamento = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "       and  icev.nranoexercicio = " & Format6(glfdtCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & Format6(glfdtCompetencia, "MM", 0, 0)
        ' Vínculos with any other tpinss, including 'E', get no row from this half.
        glbSQL = glbSQL & "       and (ve.tpinss = 'C'  or ve.tpinss = '1' or ve.tpinss = '2' or ve.tpinss =  'T')"
        glbSQL = glbSQL & "       and icev.cdReferencia  = 0"
        glbSQL = glbSQL & "       and icm.cdTipoDespesa = 2"
        glbSQL = glbSQL & "       ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CdConteudo)"
        ' glfTpCalculo is concatenated without quotes, so it must hold a numeric value.
        glbSQL = glbSQL & "     WHERE FF2.TPCALCULO = " & glfTpCalculo
        ' Drops ledger rows whose complement is empty or contains "Dias".
        glbSQL = glbSQL & "      and ( ff2.vlcomplemento <> '' "
        glbSQL = glbSQL & "      and not (ff2.vlcomplemento like '%Dias%') )"
        ' UNION, not UNION ALL, merges rows that are equal in every selected column before they
        ' are summed.
        glbSQL = glbSQL & " UNION "
        ' Second half covers tpinss 'E' employees, with the regime taken from their pension fund.
        glbSQL = glbSQL & " Select ff2.VLMENSAL, FF2.VLBASECALCULO, FF2.VLCOMPLEMENTO, FF2.CDVERBA , TESTE.CDLOCALCONTABIL, "
        glbSQL = glbSQL & " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        glbSQL = glbSQL & " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        glbSQL = glbSQL & " Else"
        glbSQL = glbSQL & " (Select  substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        glbSQL = glbSQL & "    Where cdverba = TESTE.cdVerbaRetencao"
        glbSQL = glbSQL & "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        glbSQL = glbSQL & "    and dtLancamento = #" & Format6(glfdtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "    and cdtipodespesa = teste.cdtipodespesaretencao"
        glbSQL = glbSQL & "    and cdverba = teste.cdverbaretencao"
        glbSQL = glbSQL & "    and cdlocalcontabil = teste.cdLocalContabil )"
        glbSQL = glbSQL & " end  As cdDespesa , "
        glbSQL = glbSQL & " TESTE.cdFornecedor , "
        glbSQL = glbSQL & " ff2.dtcompetencia , ff2.cdmatricula, ff2.sqcontrato, teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto,"
        ' cd_tipo_fundo comes from TCES_FUNDO_PREVIDENCIA through the employee's fund history and
        ' fund type.
        glbSQL = glbSQL & " teste.cdFonteRecurso, teste.cdContaExercicioAPagar, teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, teste.cd_tipo_fundo as cdRegimePrevidenciario"
        glbSQL = glbSQL & " , teste.CDCONVENIO,"
        glbSQL = glbSQL & " teste.idEducacao,"
        glbSQL = glbSQL & " teste.nrContrato,"
        glbSQL = glbSQL & " teste.CdAplicacao,"
        glbSQL = glbSQL & " teste.cdTCE"

        glbSQL = glbSQL & " from fichafinanceira ff2"

        ' Here the ledger is joined on the movement's own CDVERBA, not on a formula's content as
        ' in the first half.
        glbSQL = glbSQL & " inner join ("
        glbSQL = glbSQL & "      Select  ICM.CDVERBA, icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, ICM.cdCategoriaRetencao, ICM.cdVerbaRetencao, ICM.cdDespesa"
        glbSQL = glbSQL & "      , ICM.cdContaContabil   , icm.cdUnidadeGestora, ICM.cdFornecedor"
        glbSQL = glbSQL & "      , ICM.CDFORNECEDORRetencao , ICM.cdCentroCusto "
        glbSQL = glbSQL & "      , ICM.cdFonteRecurso, ICM.cdContaExercicioAPagar, ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa, TCFP.cd_tipo_Fundo,  icm.cdtipodespesaretencao"
        glbSQL = glbSQL & ", icm.CDCONVENIO,"
        glbSQL = glbSQL & " icm.idEducacao,"
        glbSQL = glbSQL & " icm.nrContrato,"
        glbSQL = glbSQL & " icm.CdAplicacao,"
        glbSQL = glbSQL & " icm.cdTCE"

        glbSQL = glbSQL & "      from icmovimento ICM"
        glbSQL = glbSQL & "      left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        glbSQL = glbSQL & "      left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        glbSQL = glbSQL & "      left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        ' Although these are left joins, the WHERE conditions on hfp drop movements that have no
        ' matching fund history.
        glbSQL = glbSQL & "      left join historicofundoprevidencia  HFP on (HFP.cdMatricula = f.cdmatricula and hfp.sqcontrato= f.sqcontrato)"
        glbSQL = glbSQL & "      left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        glbSQL = glbSQL & "      left join tipofundoprevidencia TFP on (tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia )"
        glbSQL = glbSQL & "      left join TCES_FUNDO_PREVIDENCIA TCFP on (tfp.cdFundoPrevidencia = TCFP.cd_Fundo_Previdencia ) "
        glbSQL = glbSQL & "      where icm.dtlancamento = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "       and  icev.nranoexercicio = " & Format6(glfdtCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & Format6(glfdtCompetencia, "MM", 0, 0)
        ' The history row must overlap the month: start on or before one month after the
        ' competence minus one day, and end null or on or after the competence. For a competence
        ' on day 1 of a 31-day month, the first bound is day 31.
        glbSQL = glbSQL & "      and hfp.dtinicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("M", 1, Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) & "# and (hfp.dtfim is null or hfp.dtFim >= #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#)"
        glbSQL = glbSQL & "      and ve.tpinss = 'E'"
        glbSQL = glbSQL & "      and icev.cdReferencia  = 0"
        glbSQL = glbSQL & "      and icm.cdTipoDespesa = 2"
        ' Only history rows with a positive fund code qualify.
        glbSQL = glbSQL & "      And hfp.cdFundoPrevidencia > 0"
        ' Same ON keys as the first half: registration, contract, competence date and verba.
        glbSQL = glbSQL & "      ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CDVERBA)"
        glbSQL = glbSQL & "     WHERE FF2.TPCALCULO = " & glfTpCalculo
        glbSQL = glbSQL & "      and ( ff2.vlcomplemento <> '' "
        glbSQL = glbSQL & "      and not (ff2.vlcomplemento like '%Dias%') )"

        glbSQL = glbSQL & " ) TESTE2"
        ' VLCOMPLEMENTO is a group key, so each distinct complement value gets its own totals
        ' within the same accounting codes.
        glbSQL = glbSQL & " GROUP BY  cdContaContabil, cdDespesa, CDFORNECEDOR, VLCOMPLEMENTO , CDLOCALCONTABIL, cdCategoriaRetencao, "
        glbSQL = glbSQL & " cdUnidadeGestora , CDFORNECEDORRetencao, cdCentroCusto, cdFonteRecurso, cdContaExercicioAPagar, cdUnidadeFinanceira, cdObjetoDespesa ,"
        glbSQL = glbSQL & " cdBancoCaixa , cdRegimePrevidenciario"

        glbSQL = glbSQL & ", CDCONVENIO,"
        glbSQL = glbSQL & " idEducacao,"
        glbSQL = glbSQL & " nrContrato,"
        glbSQL = glbSQL & " CdAplicacao,"
        glbSQL = glbSQL & " cdTCE"

        locContainerIC = New clsContainer

        ' The field is rebuilt right before the load, so a container left from an earlier call is
        ' not reused.
        If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = True Then

            ' Grava is called only when at least one row came back.
            If locContainerIC.EOF = False Then
                Grava(locContainerIC, glfdtCompetencia, glfdtMovimento, 11)
            End If

            locContainerIC = Nothing

            ' True once the load succeeds, even when no rows were found.
            clsTriggerTCE_GPCP_GeraRegistro11_OLD = True

        End If

    End Function

    ''' <summary>
    ''' Rebuilds register 11 from report data for parCompetencia and returns True only when the
    ''' delete, both helper tables, both loads and the drops all ran in order.
    ''' </summary>
    Private Function GeraRegistro11_Relatorio(ByVal parCompetencia As String) As Boolean
        Dim gl_Sql As String
        Dim locdtMovimento As String


        Dim locNomeTabela_RGPS As String
        Dim locNomeTabela_RPPS As String


        ' The DELETE clears register-11 report-import rows for this competence, so a rerun starts
        ' without them.
        gl_Sql = "DELETE FROM ICMovimento_ES  "

        ' glfdtMovimento is read once here, so both Grava calls below get the same movement date.
        locdtMovimento = glfdtMovimento
        locNomeTabela_RGPS = ""
        locNomeTabela_RPPS = ""


        GeraRegistro11_Relatorio = False

        gl_Sql = gl_Sql & " WHERE      "
        ' The enum value is concatenated as its number.
        gl_Sql = gl_Sql & " cdTipoIntegracao = " & ETipoIntegracao.eImportacaoRelatorio
        gl_Sql = gl_Sql & "  AND dtLancamento = #" & Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "# "
        gl_Sql = gl_Sql & " AND cdTipoRegistro = 11"

        ' The DELETE runs through supCreateRecordset; a False result skips all remaining steps and
        ' leaves the result False.
        If supCreateRecordset(gl_Sql, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, eTypeDynamic, glbPlataforma) = True Then


            ' An empty name from either helper stops the method with False, before any rows are
            ' written.
            locNomeTabela_RGPS = GeraRegistro11_Relatorio_RGPS(parCompetencia)

            If locNomeTabela_RGPS <> "" Then
                ' The RPPS helper runs only after the RGPS helper has returned a table name.
                locNomeTabela_RPPS = GeraRegistro11_Relatorio_RPPS(parCompetencia)

                If locNomeTabela_RPPS <> "" Then

                    ' Same 22 columns, in the same order, as the _OLD query returns, so Grava
                    ' receives identical row shapes from both paths.
                    gl_Sql = "SELECT "
                    gl_Sql = gl_Sql & " cdContaContabil,"
                    gl_Sql = gl_Sql & " cdDespesa,"
                    gl_Sql = gl_Sql & " CDFORNECEDOR,"
                    gl_Sql = gl_Sql & " VLCOMPLEMENTO,"
                    gl_Sql = gl_Sql & " TOTALBC,"
                    gl_Sql = gl_Sql & " TOTAL,"
                    gl_Sql = gl_Sql & " CDLOCALCONTABIL,"
                    gl_Sql = gl_Sql & " cdCategoriaRetencao,"
                    gl_Sql = gl_Sql & " cdUnidadeGestora,"
                    gl_Sql = gl_Sql & " CDFORNECEDORRetencao,"
                    gl_Sql = gl_Sql & " cdCentroCusto,"
                    gl_Sql = gl_Sql & " cdFonteRecurso,"
                    gl_Sql = gl_Sql & " cdContaExercicioAPagar,"
                    gl_Sql = gl_Sql & " cdUnidadeFinanceira,"
                    gl_Sql = gl_Sql & " cdObjetoDespesa,"
                    gl_Sql = gl_Sql & " cdBancoCaixa,"
                    gl_Sql = gl_Sql & " cdRegimePrevidenciario,"
                    gl_Sql = gl_Sql & " CDCONVENIO,"
                    gl_Sql = gl_Sql & " idEducacao,"
                    gl_Sql = gl_Sql & " nrContrato,"
                    gl_Sql = gl_Sql & " CdAplicacao,"
                    gl_Sql = gl_Sql & " cdTCE"
                    ' The table name returned by the helper is concatenated straight into the
                    ' statement.
                    gl_Sql = gl_Sql & " From " & locNomeTabela_RGPS

                    locContainerIC = New clsContainer

                    ' If this load fails, the RPPS table is not read and neither table is dropped.
                    If locContainerIC.LoadFromSQL(gl_Sql, glbDatabaseEmpresaODBC, 0, False) = True Then

                        If locContainerIC.EOF = False Then
                            ' The competence passed in is used here, not glfdtCompetencia.
                            Grava(locContainerIC, parCompetencia, locdtMovimento, 11)
                        End If

                        ' The container is released before it is rebuilt for the RPPS table.
                        locContainerIC = Nothing




                        gl_Sql = "SELECT "
                        gl_Sql = gl_Sql & " cdContaContabil,"
                        gl_Sql = gl_Sql & " cdDespesa,"
                        gl_Sql = gl_Sql & " CDFORNECEDOR,"
                        gl_Sql = gl_Sql & " VLCOMPLEMENTO,"
                        gl_Sql = gl_Sql & " TOTALBC,"
                        gl_Sql = gl_Sql & " TOTAL,"
                        gl_Sql = gl_Sql & " CDLOCALCONTABIL,"
                        gl_Sql = gl_Sql & " cdCategoriaRetencao,"
                        gl_Sql = gl_Sql & " cdUnidadeGestora,"
                        gl_Sql = gl_Sql & " CDFORNECEDORRetencao,"
                        gl_Sql = gl_Sql & " cdCentroCusto,"
                        gl_Sql = gl_Sql & " cdFonteRecurso,"
                        gl_Sql = gl_Sql & " cdContaExercicioAPagar,"
                        gl_Sql = gl_Sql & " cdUnidadeFinanceira,"
                        gl_Sql = gl_Sql & " cdObjetoDespesa,"
                        gl_Sql = gl_Sql & " cdBancoCaixa,"
                        gl_Sql = gl_Sql & " cdRegimePrevidenciario,"
                        gl_Sql = gl_Sql & " CDCONVENIO,"
                        gl_Sql = gl_Sql & " idEducacao,"
                        gl_Sql = gl_Sql & " nrContrato,"
                        gl_Sql = gl_Sql & " CdAplicacao,"
                        gl_Sql = gl_Sql & " cdTCE"
                        ' Reads the table the RPPS helper named.
                        gl_Sql = gl_Sql & " From " & locNomeTabela_RPPS

                        locContainerIC = New clsContainer

                        ' Only a successful RPPS load leads to the drops and a True result.
                        If locContainerIC.LoadFromSQL(gl_Sql, glbDatabaseEmpresaODBC, 0, False) = True Then

                            If locContainerIC.EOF = False Then
                                ' RPPS rows are written after RGPS rows, with the same competence
                                ' and movement date.
                                Grava(locContainerIC, parCompetencia, locdtMovimento, 11)
                            End If

                            locContainerIC = Nothing

                            ' Both helper tables are dropped only after both of them have been
                            ' read and written.
                            gl_Sql = "Drop Table " & locNomeTabela_RGPS
                            supExecutaSQL(gl_Sql, eTrue, glbDatabaseEmpresaODBC)

                            gl_Sql = "Drop Table " & locNomeTabela_RPPS
                            supExecutaSQL(gl_Sql, eTrue, glbDatabaseEmpresaODBC)

                            ' Set only after the drops have run; the results of supExecutaSQL are
                            ' not checked.
                            GeraRegistro11_Relatorio = True


                        End If


                    End If

                End If

            End If

        End If

    End Function

#End Region

End Class
