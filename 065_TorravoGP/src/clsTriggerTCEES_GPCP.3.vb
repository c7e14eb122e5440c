' For one competência month, this code builds and runs SQL that links icmovimento postings to
' fichafinanceira payroll lines and totals their VLMENSAL and VLBASECALCULO per accounting,
' expense, supplier, fund and contract key. The older routine puts two branches under a UNION: one
' for tpinss codes C, 1, 2 and T, and one for tpinss E with an active pension-fund history. It
' loads the grouped result into the non-local locContainerIC and hands it to Grava with register
' number 11. The RGPS and RPPS routines each run one of those branches alone as SELECT ... INTO a
' work table named from the user and the clock, and return that name or an empty string. All three
' turn parCompetencia into its month-end date for a fallback expense-code lookup, and the two
' newer ones read the shared glfTpCalculo to choose the payroll calculation type.
Imports GP.Extensoes
Imports SULibrary
Imports VBLibrary


Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP


#Region "Geração de registros para TCE-ES"
    ' ALTERAÇÃO - NOVAS CLASSES DE VERBAS DO RPPS À PARTE 
    Private Function GeraRegistro11_Relatorio_OLD(ByVal parCompetencia As String) As Boolean
        ' Returns True once the query loads, even when it yields no rows and Grava is skipped. It
        ' returns False only when LoadFromSQL fails. Rows reach Grava through locContainerIC,
        ' which is not a local of this method.
        Dim lcSQL As String
        Dim locCompetencia As String
        Dim Retorno As Boolean

        lcSQL = " SELECT "
        ' Month-end date: adding one month and then subtracting one day turns the first day of a
        ' month into its last, e.g. day 1 of a 30-day month gives day 30. It is used only in the
        ' ICMovimentoArquivo fallback lookup; the main filters use parCompetencia itself.
        locCompetencia = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, parCompetencia)))

        Retorno = False
        locContainerIC = New clsContainer

        locContainerIC = New clsContainer

        ' The outer SELECT groups the unioned detail rows and keeps VLCOMPLEMENTO as a key, so
        ' each distinct complement text for the same accounting keys yields its own total line.
        lcSQL += " cdContaContabil, "
        lcSQL += " cdDespesa,"
        lcSQL += " CDFORNECEDOR,"
        lcSQL += " VLCOMPLEMENTO,"
        lcSQL += " SUM(VLBASECALCULO) AS TOTALBC,"
        lcSQL += " SUM(VLMENSAL) AS TOTAL,"
        lcSQL += " CDLOCALCONTABIL, "
        lcSQL += " cdCategoriaRetencao,"
        lcSQL += " cdUnidadeGestora,"
        lcSQL += " CDFORNECEDORRetencao,"
        lcSQL += " cdCentroCusto,"
        lcSQL += " cdFonteRecurso,"
        lcSQL += " cdContaExercicioAPagar,"
        lcSQL += " cdUnidadeFinanceira, "
        lcSQL += " cdObjetoDespesa,"
        lcSQL += " cdBancoCaixa,"
        lcSQL += " cdRegimePrevidenciario,"
        lcSQL += " CDCONVENIO,"
        lcSQL += " idEducacao,"
        lcSQL += " nrContrato,"
        lcSQL += " CdAplicacao,"

        lcSQL += " cdTCE "


        ' TESTE2 is a UNION of two branches. UNION pairs columns by position, not by name, so a
        ' column added to one branch must be added at the same place in the other.
        lcSQL += " FROM ("
        lcSQL += "  Select ff2.VLMENSAL, FF2.VLBASECALCULO,"
        lcSQL += " FF2.vlComplemento , FF2.cdverba, TESTE.cdLocalContabil, "
        lcSQL += " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        ' cdDespesa comes from the posting when it is present; otherwise it is cut from dsConta of
        ' the matching ICMovimentoArquivo row dated at month end. Converting to varchar gives both
        ' arms of the CASE the same type.
        lcSQL += " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        lcSQL += " Else"
        ' Takes dsConta from position 7 up to the first '@' found within the seven characters
        ' starting there. If '@' is the third character of that slice (position 9), the length is
        ' 3-1=2 and positions 7–8 are returned.
        lcSQL += " (Select  substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        lcSQL += "    Where cdverba = TESTE.cdVerbaRetencao"
        lcSQL += "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        lcSQL += "    and dtLancamento = #" + VB6Methods.Format6(locCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "    and cdtipodespesa = teste.cdtipodespesaretencao"
        lcSQL += "    and cdverba = teste.cdverbaretencao"
        lcSQL += "    and cdlocalcontabil = teste.cdLocalContabil )"
        lcSQL += " end  As cdDespesa , "
        lcSQL += " TESTE.cdFornecedor , ff2.DtCompetencia, "
        lcSQL += " ff2.cdmatricula, ff2.sqcontrato, teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto, teste.cdFonteRecurso,"
        ' Rows of this branch get a fixed cdRegimePrevidenciario of 4, whereas the second branch
        ' reads it from the fund table.
        lcSQL += " teste.cdContaExercicioAPagar , teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, 4 as cdRegimePrevidenciario "
        lcSQL += ", teste.CDCONVENIO,"
        lcSQL += " teste.idEducacao,"
        lcSQL += " teste.nrContrato,"
        lcSQL += " teste.CdAplicacao,"
        lcSQL += " teste.cdTCE"
        lcSQL += " from fichafinanceira ff2"
        lcSQL += " inner join ("
        ' This branch exposes bf.CdConteudo, the content of the posting verba's base formula, as
        ' the join key. The payroll amounts summed therefore belong to the verba named in that
        ' formula, not to the posting's own verba.
        lcSQL += "       Select bf.CdConteudo  , icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, ICM.cdCategoriaRetencao, ICM.cdVerbaRetencao, ICM.cdDespesa"
        lcSQL += "       , ICM.cdContaContabil   ,icm.cdUnidadeGestora, ICM.cdFornecedor"
        lcSQL += "      , ICM.CDFORNECEDORRetencao , ICM.cdCentroCusto "
        lcSQL += "      , ICM.cdFonteRecurso, ICM.cdContaExercicioAPagar, ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa,  icm.cdtipodespesaretencao"
        lcSQL += ", icm.CDCONVENIO,"
        lcSQL += " icm.idEducacao,"
        lcSQL += " icm.nrContrato,"
        lcSQL += " icm.CdAplicacao,"
        lcSQL += " icm.cdTCE"
        lcSQL += "       from icmovimento ICM"
        lcSQL += "       left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        lcSQL += "       left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        lcSQL += "       left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        lcSQL += "       left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        lcSQL += "       left join verba v on (icev.cdEvento = v.cdverba)"
        lcSQL += "       left join BASEFORMULA BF on (BF.CdFormula = v.cdformula )"
        ' Postings must fall exactly on the competência date, and the event row must belong to the
        ' same exercise year and month. Both values are derived from parCompetencia and embedded
        ' as a #MM/DD/YYYY# literal and plain numbers.
        lcSQL += "       where icm.dtlancamento = #" + VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "       and  icev.nranoexercicio = " + VB6Methods.Format6(parCompetencia, "YYYY", 0, 0) + "  and icev.nrmesexercicio = " + VB6Methods.Format6(parCompetencia, "MM", 0, 0)
        ' These WHERE tests on VE and ICEV columns drop rows for which those LEFT JOINs found no
        ' match, so the joins act as inner joins. This branch takes tpinss C, 1, 2 and T; the
        ' second branch takes only E.
        lcSQL += "       and (ve.tpinss = 'C'  or ve.tpinss = '1' or ve.tpinss = '2' or ve.tpinss =  'T')"
        lcSQL += "       and icev.cdReferencia  = 0"
        lcSQL += "       and icm.cdTipoDespesa = 2"
        ' Payroll lines are matched on employee, contract, competência and the formula-content
        ' verba.
        lcSQL += "       ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CdConteudo)"
        ' Only payroll lines of calculation type 9 are used here; the newer routines take this
        ' from glfTpCalculo instead. Lines with an empty complement, or one containing 'Dias', are
        ' dropped.
        lcSQL += "     WHERE FF2.TPCALCULO = 9"
        lcSQL += "      and ( ff2.vlcomplemento <> '' "
        lcSQL += "      and not (ff2.vlcomplemento like '%Dias%') )"
        ' SUBSIDIO RPC
        lcSQL += " UNION "
        ' Second branch: tpinss E employees with a fund history. UNION without ALL also removes
        ' exact duplicate rows, across and within branches, before the outer sums run.
        lcSQL += " Select ff2.VLMENSAL, FF2.VLBASECALCULO, FF2.VLCOMPLEMENTO, FF2.CDVERBA , TESTE.CDLOCALCONTABIL, "
        lcSQL += " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        lcSQL += " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        lcSQL += " Else"
        lcSQL += " (Select  substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        lcSQL += "    Where cdverba = TESTE.cdVerbaRetencao"
        lcSQL += "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        lcSQL += "    and dtLancamento = #" + VB6Methods.Format6(locCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "    and cdtipodespesa = teste.cdtipodespesaretencao"
        lcSQL += "    and cdverba = teste.cdverbaretencao"
        lcSQL += "    and cdlocalcontabil = teste.cdLocalContabil )"
        lcSQL += " end  As cdDespesa , "
        lcSQL += " TESTE.cdFornecedor , "
        lcSQL += " ff2.dtcompetencia , ff2.cdmatricula, ff2.sqcontrato, teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto,"
        ' The regime value is read from TCES_FUNDO_PREVIDENCIA.cd_tipo_fundo, reached through the
        ' employee's fund history and tipofundoprevidencia.
        lcSQL += " teste.cdFonteRecurso, teste.cdContaExercicioAPagar, teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, teste.cd_tipo_fundo as cdRegimePrevidenciario"
        lcSQL += " , teste.CDCONVENIO,"
        lcSQL += " teste.idEducacao,"
        lcSQL += " teste.nrContrato,"
        lcSQL += " teste.CdAplicacao,"
        lcSQL += " teste.cdTCE"
        lcSQL += " from fichafinanceira ff2"
        lcSQL += " inner join ("
        lcSQL += "      Select  ICM.CDVERBA, icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, ICM.cdCategoriaRetencao, ICM.cdVerbaRetencao, ICM.cdDespesa"
        lcSQL += "      , ICM.cdContaContabil   , icm.cdUnidadeGestora, ICM.cdFornecedor"
        lcSQL += "      , ICM.CDFORNECEDORRetencao , ICM.cdCentroCusto "
        lcSQL += "      , ICM.cdFonteRecurso, ICM.cdContaExercicioAPagar, ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa, TCFP.cd_tipo_Fundo,  icm.cdtipodespesaretencao"
        lcSQL += ", icm.CDCONVENIO,"
        lcSQL += " icm.idEducacao,"
        lcSQL += " icm.nrContrato,"
        lcSQL += " icm.CdAplicacao,"
        lcSQL += " icm.cdTCE"
        lcSQL += "      from icmovimento ICM"
        lcSQL += "      left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        lcSQL += "      left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        lcSQL += "      left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        ' Every fund-history row of the employee is joined here; the date test below keeps those
        ' that overlap the month.
        lcSQL += "      left join historicofundoprevidencia  HFP on (HFP.cdMatricula = f.cdmatricula and hfp.sqcontrato= f.sqcontrato)"
        lcSQL += "      left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        lcSQL += "      left join tipofundoprevidencia TFP on (tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia )"
        lcSQL += "      left join TCES_FUNDO_PREVIDENCIA TCFP on (tfp.cdFundoPrevidencia = TCFP.cd_Fundo_Previdencia ) "
        lcSQL += "      where icm.dtlancamento = #" + VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "       and  icev.nranoexercicio = " + VB6Methods.Format6(parCompetencia, "YYYY", 0, 0) + "  and icev.nrmesexercicio = " + VB6Methods.Format6(parCompetencia, "MM", 0, 0)
        ' Overlap test: the history must start on or before the month's last day (+1 month, −1
        ' day) and end on or after the competência, or have no end. Two periods that both touch
        ' the month each produce their own copy of the employee's rows.
        lcSQL += "      and hfp.dtinicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) & "# and (hfp.dtfim is null or hfp.dtFim >= #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "#)"
        lcSQL += "      and ve.tpinss = 'E'"
        lcSQL += "      and icev.cdReferencia  = 0"
        lcSQL += "      and icm.cdTipoDespesa = 2"
        ' Because NULL fails this comparison, employees with no fund history are excluded as well.
        lcSQL += "      And hfp.cdFundoPrevidencia > 0"
        ' Unlike the first branch, payroll lines are matched on the posting's own verba.
        lcSQL += "      ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CDVERBA)"
        lcSQL += "     WHERE FF2.TPCALCULO = 9"
        lcSQL += "      and ( ff2.vlcomplemento <> '' "
        lcSQL += "      and not (ff2.vlcomplemento like '%Dias%') )"


        lcSQL += " ) TESTE2"
        ' Every non-aggregated column is a grouping key, including cdRegimePrevidenciario, so rows
        ' from the two branches stay apart when their regime values differ.
        lcSQL += " GROUP BY  cdContaContabil, cdDespesa, CDFORNECEDOR, VLCOMPLEMENTO , CDLOCALCONTABIL, cdCategoriaRetencao, "
        lcSQL += " cdUnidadeGestora , CDFORNECEDORRetencao, cdCentroCusto, cdFonteRecurso, cdContaExercicioAPagar, cdUnidadeFinanceira, cdObjetoDespesa ,"
        lcSQL += " cdBancoCaixa , cdRegimePrevidenciario"
        lcSQL += ", CDCONVENIO,"
        lcSQL += " idEducacao,"
        lcSQL += " nrContrato,"
        lcSQL += " CdAplicacao,"
        lcSQL += " cdTCE"

        ''Comando que popula cursor com dados p/ envio para arquivo XML
        locContainerIC = New SULibrary.clsContainer

        ' Grava receives the container, the competência, the month-end date and register number
        ' 11, and is called only when at least one row came back.
        If locContainerIC.LoadFromSQL(lcSQL, glbDatabaseEmpresaODBC, 0, False) Then
            If Not locContainerIC.EOF Then
                Grava(locContainerIC, parCompetencia, locCompetencia, 11)
            End If
            ' The container is released right after Grava, so these rows are not available to
            ' later code.
            locContainerIC = Nothing
            Retorno = True
        End If
        Return Retorno
    End Function


    ''' <summary>
    ''' Runs the general-regime branch as SELECT ... INTO a new work table and returns the table's
    ''' name, or an empty string when supExecutaSQL reports failure. The table is neither read nor
    ''' dropped here; the caller receives it.
    ''' </summary>
    Private Function GeraRegistro11_Relatorio_RGPS(ByVal parCompetencia As String) As String
        ' REGISTRO 11 - RELATORIO
        Dim lcSQL As String
        Dim locCompetencia As String
        Dim lcTabelaTemporaria As String
        Dim Retorno As String
        lcSQL = "SELECT cdContaContabil,"
        locCompetencia = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, parCompetencia)))
        ' The name is a prefix, the user code and the Timer seconds since midnight formatted to
        ' six digits, e.g. user 12 at 3725.4 seconds gives WorkRPGS12003725. A repeat by the same
        ' user in the same second reuses the name, and SELECT INTO then meets an existing table.
        lcTabelaTemporaria = "WorkRPGS" & CStr(glbCdUsuario) & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        Retorno = ""
        lcSQL += " cdDespesa,"
        lcSQL += " CDFORNECEDOR,"
        ' VLCOMPLEMENTO is recomputed as an effective rate instead of being grouped. E.g. a '20 %'
        ' line with base 1000 and value 200, plus an '11 %' line with base 1000 and value 110,
        ' gives TOTALBC 1000, TOTAL 310 and rate 310/1000*100 = 31. The >0 test returns 0 instead
        ' of dividing by zero.
        lcSQL += " Case When SUM(VLBASECALCULO) > 0 Then "
        lcSQL += " (SUM(VLMENSAL) / SUM(VLBASECALCULO) * 100) Else 0 End as VLCOMPLEMENTO,"
        lcSQL += " SUM(VLBASECALCULO) AS TOTALBC,"
        lcSQL += " SUM(VLMENSAL) AS TOTAL,"
        lcSQL += " CDLOCALCONTABIL,"
        lcSQL += " cdCategoriaRetencao,"
        lcSQL += " cdUnidadeGestora,"
        lcSQL += " CDFORNECEDORRetencao,"
        lcSQL += " cdCentroCusto,"
        lcSQL += " cdFonteRecurso,"
        lcSQL += " cdContaExercicioAPagar,"
        lcSQL += " cdUnidadeFinanceira,"
        lcSQL += " cdObjetoDespesa,"
        lcSQL += " cdBancoCaixa,"
        lcSQL += " cdRegimePrevidenciario,"
        lcSQL += " CDCONVENIO,"
        lcSQL += " idEducacao,"
        lcSQL += " nrContrato,"
        lcSQL += " CdAplicacao,"
        lcSQL += " cdTCE"
        ' INTO creates the work table from the result's column names and types.
        lcSQL += " Into " + lcTabelaTemporaria

        lcSQL += " From"
        lcSQL += " ("
        lcSQL += "     SELECT ff2.VLMENSAL,"
        ' Only lines whose complement is exactly '20 %' or '8' contribute their base; all other
        ' lines contribute 0 base but still add their VLMENSAL to TOTAL.
        lcSQL += "        Case When FF2.VLCOMPLEMENTO = '20 %' OR FF2.VLCOMPLEMENTO = '8' then FF2.VLBASECALCULO else 0 end as VLBASECALCULO,"
        lcSQL += "            FF2.VLCOMPLEMENTO,"
        lcSQL += "            FF2.CDVERBA,"
        lcSQL += "            TESTE.CDLOCALCONTABIL,"
        lcSQL += "            TESTE.cdCategoriaRetencao,"
        lcSQL += "            TESTE.cdVerbaRetencao,"
        lcSQL += "            TESTE.cdContaContabil,"
        lcSQL += "            CASE"
        lcSQL += "                WHEN Not teste.cdDespesa Is Null"
        lcSQL += "                THEN CONVERT( VARCHAR(20), TESTE.cdDespesa)"
        lcSQL += "                Else"
        lcSQL += "     ("
        lcSQL += "         SELECT SUBSTRING(dsConta, 7, CHARINDEX('@', SUBSTRING(dsConta, 7, 7))-1)"
        lcSQL += "         From ICMovimentoArquivo"
        lcSQL += "         Where cdverba = teste.cdVerbaRetencao"
        lcSQL += "               AND cdCategoriaEconomica = teste.cdCategoriaRetencao"
        lcSQL += "               AND dtLancamento = #" + VB6Methods.Format6(locCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "               AND cdtipodespesa = teste.cdtipodespesaretencao"
        lcSQL += "               AND cdverba = teste.cdverbaretencao"
        lcSQL += "               AND cdlocalcontabil = teste.cdLocalContabil"
        lcSQL += "     )"
        lcSQL += "            END AS cdDespesa,"
        lcSQL += "            TESTE.cdFornecedor,"
        lcSQL += "            ff2.DtCompetencia,"
        lcSQL += "            ff2.cdmatricula,"
        lcSQL += "            ff2.sqcontrato,"
        lcSQL += "            teste.cdUnidadeGestora,"
        lcSQL += "            teste.CDFORNECEDORRetencao,"
        lcSQL += "            teste.cdCentroCusto,"
        lcSQL += "            teste.cdFonteRecurso,"
        lcSQL += "            teste.cdContaExercicioAPagar,"
        lcSQL += "            teste.cdUnidadeFinanceira,"
        lcSQL += "            teste.cdObjetoDespesa,"
        lcSQL += "            teste.cdBancoCaixa,"
        ' Fixed regime value 4, as in the older routine's first branch.
        lcSQL += "            4 AS cdRegimePrevidenciario,"
        lcSQL += "            teste.CDCONVENIO,"
        lcSQL += "            teste.idEducacao,"
        lcSQL += "            teste.nrContrato,"
        lcSQL += "            teste.CdAplicacao,"
        lcSQL += "            teste.cdTCE"
        lcSQL += "     FROM fichafinanceira ff2"
        lcSQL += "          Inner Join"
        lcSQL += "     ("
        ' The join key is the base formula's CdConteudo, as in the older routine's first branch.
        lcSQL += "         SELECT bf.CdConteudo,"
        lcSQL += "                icm.cdmatricula,"
        lcSQL += "                icm.sqcontrato,"
        lcSQL += "                icm.tpCalculo,"
        lcSQL += "                icm.dtLancamento,"
        lcSQL += "                ICM.CDLOCALCONTABIL,"
        lcSQL += "                ICM.cdCategoriaRetencao,"
        lcSQL += "                ICM.cdVerbaRetencao,"
        lcSQL += "                ICM.cdDespesa,"
        lcSQL += "                ICM.cdContaContabil,"
        lcSQL += "                icm.cdUnidadeGestora,"
        lcSQL += "                ICM.cdFornecedor,"
        lcSQL += "                ICM.CDFORNECEDORRetencao,"
        lcSQL += "                ICM.cdCentroCusto,"
        lcSQL += "                ICM.cdFonteRecurso,"
        lcSQL += "                ICM.cdContaExercicioAPagar,"
        lcSQL += "                ICM.cdUnidadeFinanceira,"
        lcSQL += "                ICM.cdObjetoDespesa,"
        lcSQL += "                ICM.cdBancoCaixa,"
        lcSQL += "                icm.cdtipodespesaretencao,"
        lcSQL += "                icm.CDCONVENIO,"
        lcSQL += "                icm.idEducacao,"
        lcSQL += "                icm.nrContrato,"
        lcSQL += "                icm.CdAplicacao,"
        lcSQL += "                icm.cdTCE"
        lcSQL += "         FROM icmovimento ICM"
        lcSQL += "              LEFT JOIN funcionario f ON(f.cdmatricula = icm.cdmatricula"
        lcSQL += "                                         AND f.sqcontrato = icm.sqcontrato)"
        lcSQL += "              LEFT JOIN VINCULOEMPREGATICIO VE ON(VE.cdvinculoempregaticio = f.cdvinculoempregaticio)"
        lcSQL += "              LEFT JOIN fichafinanceira ff ON(ff.cdmatricula = icm.cdmatricula"
        lcSQL += "                                              AND ff.sqcontrato = icm.sqcontrato"
        lcSQL += "                                              AND ff.tpCalculo = icm.tpCalculo"
        lcSQL += "                                              AND ff.dtcompetencia = icm.dtlancamento"
        lcSQL += "                                              AND ff.cdverba = icm.cdverba)"
        lcSQL += "              LEFT JOIN icevento ICEV ON(icev.cdevento = icm.cdverba)"
        lcSQL += "              LEFT JOIN verba v ON(icev.cdEvento = v.cdverba)"
        lcSQL += "              LEFT JOIN BASEFORMULA BF ON(BF.CdFormula = v.cdformula)"
        lcSQL += "         WHERE icm.dtlancamento = #" + VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "               AND icev.nranoexercicio = " + VB6Methods.Format6(parCompetencia, "YYYY", 0, 0)
        lcSQL += "               AND icev.nrmesexercicio = " + VB6Methods.Format6(parCompetencia, "MM", 0, 0)
        lcSQL += "               AND (ve.tpinss = 'C'"
        lcSQL += "                    OR ve.tpinss = '1'"
        lcSQL += "                    OR ve.tpinss = '2'"
        lcSQL += "                    OR ve.tpinss = 'T')"
        lcSQL += "               AND icev.cdReferencia = 0"
        lcSQL += "               AND icm.cdTipoDespesa = 2"
        lcSQL += "     ) teste ON(FF2.cdmatricula = teste.cdmatricula"
        lcSQL += "                AND ff2.sqcontrato = teste.sqcontrato"
        lcSQL += "                AND ff2.dtcompetencia = teste.dtlancamento"
        lcSQL += "                AND ff2.cdverba = teste.CdConteudo)"
        ' If glfTpCalculo is positive, it fixes the calculation type; e.g. 9 gives the same filter
        ' as the older routine. Otherwise each payroll line must carry the posting's own
        ' tpCalculo.
        lcSQL += "     Where FF2.tpCalculo = "
        If glfTpCalculo > 0 Then
            lcSQL += CStr(glfTpCalculo)
        Else
            lcSQL += " teste.tpCalculo "
        End If
        ' Empty complements and complements containing 'Dias' are excluded.
        lcSQL += "           AND (ff2.vlcomplemento <> ''"
        lcSQL += "                AND NOT(ff2.vlcomplemento LIKE '%Dias%'))"
        lcSQL += " ) TESTE2"
        ' VLCOMPLEMENTO is left out of the grouping, so lines with different complement texts
        ' under the same keys merge into one row carrying the computed rate.
        lcSQL += " GROUP BY cdContaContabil,"
        lcSQL += "          cdDespesa,"
        lcSQL += "          CDFORNECEDOR,"
        lcSQL += "          CDLOCALCONTABIL,"
        lcSQL += "          cdCategoriaRetencao,"
        lcSQL += "          cdUnidadeGestora,"
        lcSQL += "          CDFORNECEDORRetencao,"
        lcSQL += "          cdCentroCusto,"
        lcSQL += "          cdFonteRecurso,"
        lcSQL += "          cdContaExercicioAPagar,"
        lcSQL += "          cdUnidadeFinanceira,"
        lcSQL += "          cdObjetoDespesa,"
        lcSQL += "          cdBancoCaixa,"
        lcSQL += "          cdRegimePrevidenciario,"
        lcSQL += "          CDCONVENIO,"
        lcSQL += "          idEducacao,"
        lcSQL += "          nrContrato,"
        lcSQL += "          CdAplicacao,"
        lcSQL += "          cdTCE"

        ' The work table's name is returned only when supExecutaSQL reports success on
        ' glbDatabaseEmpresaODBC.
        If supExecutaSQL(lcSQL, 0, glbDatabaseEmpresaODBC) Then
            Retorno = lcTabelaTemporaria
        End If
        Return Retorno

    End Function


    ''' <summary>
    ''' Runs the fund-based branch as SELECT ... INTO its own work table and returns the table's
    ''' name, or an empty string on failure. Unlike the general-regime routine, it sums the full
    ''' base and keeps VLCOMPLEMENTO as a grouping key.
    ''' </summary>
    Private Function GeraRegistro11_Relatorio_RPPS(ByVal parCompetencia As String) As String
        ' REGISTRO 11 - RELATORIO
        Dim lcSQL As String
        Dim locCompetencia As String
        Dim lcTabelaTemporaria As String
        Dim Retorno As String
        lcSQL = "SELECT cdContaContabil,"
        locCompetencia = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, parCompetencia)))
        ' Uses the same naming scheme with a different prefix, so the two work tables built in one
        ' run never share a name.
        lcTabelaTemporaria = "WorkRPPS" & CStr(glbCdUsuario) & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        Retorno = ""
        lcSQL += "        cdDespesa,"
        lcSQL += "        CDFORNECEDOR,"
        lcSQL += "        VLCOMPLEMENTO,"
        lcSQL += "        SUM(VLBASECALCULO) AS TOTALBC,"
        lcSQL += "        SUM(VLMENSAL) AS TOTAL,"
        lcSQL += "        CDLOCALCONTABIL,"
        lcSQL += "        cdCategoriaRetencao,"
        lcSQL += "        cdUnidadeGestora,"
        lcSQL += "        CDFORNECEDORRetencao,"
        lcSQL += "        cdCentroCusto,"
        lcSQL += "        cdFonteRecurso,"
        lcSQL += "        cdContaExercicioAPagar,"
        lcSQL += "        cdUnidadeFinanceira,"
        lcSQL += "        cdObjetoDespesa,"
        lcSQL += "        cdBancoCaixa,"
        lcSQL += "        cdRegimePrevidenciario,"
        lcSQL += "        CDCONVENIO,"
        lcSQL += "        idEducacao,"
        lcSQL += "        nrContrato,"
        lcSQL += "        CdAplicacao,"
        lcSQL += "        cdTCE"
        lcSQL += " INTO " + lcTabelaTemporaria
        lcSQL += " From"
        lcSQL += " ("
        lcSQL += "     SELECT ff2.VLMENSAL,"
        ' The base is taken unfiltered here, unlike the general-regime routine's '20 %' / '8'
        ' rule.
        lcSQL += "            FF2.VLBASECALCULO,"
        lcSQL += "            FF2.VLCOMPLEMENTO,"
        lcSQL += "            FF2.CDVERBA,"
        lcSQL += "            TESTE.CDLOCALCONTABIL,"
        lcSQL += "            TESTE.cdCategoriaRetencao,"
        lcSQL += "            TESTE.cdVerbaRetencao,"
        lcSQL += "            TESTE.cdContaContabil,"
        lcSQL += "            CASE"
        lcSQL += "                WHEN Not teste.cdDespesa Is Null"
        lcSQL += "                THEN CONVERT( VARCHAR(20), TESTE.cdDespesa)"
        lcSQL += "                Else"
        lcSQL += "     ("
        lcSQL += "         SELECT SUBSTRING(dsConta, 7, CHARINDEX('@', SUBSTRING(dsConta, 7, 7))-1)"
        lcSQL += "         From ICMovimentoArquivo"
        lcSQL += "         Where cdverba = teste.cdVerbaRetencao"
        lcSQL += "               AND cdCategoriaEconomica = teste.cdCategoriaRetencao"
        lcSQL += "               AND dtLancamento = #" + VB6Methods.Format6(locCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "               AND cdtipodespesa = teste.cdtipodespesaretencao"
        lcSQL += "               AND cdverba = teste.cdverbaretencao"
        lcSQL += "               AND cdlocalcontabil = teste.cdLocalContabil"
        lcSQL += "     )"
        lcSQL += "            END AS cdDespesa,"
        lcSQL += "            TESTE.cdFornecedor,"
        lcSQL += "            ff2.dtcompetencia,"
        lcSQL += "            ff2.cdmatricula,"
        lcSQL += "            ff2.sqcontrato,"
        lcSQL += "            teste.cdUnidadeGestora,"
        lcSQL += "            teste.CDFORNECEDORRetencao,"
        lcSQL += "            teste.cdCentroCusto,"
        lcSQL += "            teste.cdFonteRecurso,"
        lcSQL += "            teste.cdContaExercicioAPagar,"
        lcSQL += "            teste.cdUnidadeFinanceira,"
        lcSQL += "            teste.cdObjetoDespesa,"
        lcSQL += "            teste.cdBancoCaixa,"
        ' The regime comes from the fund's cd_tipo_fundo, so rows of different fund types are
        ' grouped separately.
        lcSQL += "            teste.cd_tipo_fundo AS cdRegimePrevidenciario,"
        lcSQL += "            teste.CDCONVENIO,"
        lcSQL += "            teste.idEducacao,"
        lcSQL += "            teste.nrContrato,"
        lcSQL += "            teste.CdAplicacao,"
        lcSQL += "            teste.cdTCE"
        lcSQL += "     FROM fichafinanceira ff2"
        lcSQL += "          Inner Join"
        lcSQL += "     ("
        lcSQL += "         SELECT ICM.CDVERBA,"
        lcSQL += "                icm.cdmatricula,"
        lcSQL += "                icm.sqcontrato,"
        lcSQL += "                icm.tpCalculo,"
        lcSQL += "                icm.dtLancamento,"
        lcSQL += "                ICM.CDLOCALCONTABIL,"
        lcSQL += "                ICM.cdCategoriaRetencao,"
        lcSQL += "                ICM.cdVerbaRetencao,"
        lcSQL += "                ICM.cdDespesa,"
        lcSQL += "                ICM.cdContaContabil,"
        lcSQL += "                icm.cdUnidadeGestora,"
        lcSQL += "                ICM.cdFornecedor,"
        lcSQL += "                ICM.CDFORNECEDORRetencao,"
        lcSQL += "                ICM.cdCentroCusto,"
        lcSQL += "                ICM.cdFonteRecurso,"
        lcSQL += "                ICM.cdContaExercicioAPagar,"
        lcSQL += "                ICM.cdUnidadeFinanceira,"
        lcSQL += "                ICM.cdObjetoDespesa,"
        lcSQL += "                ICM.cdBancoCaixa,"
        ' cd_tipo_Fundo reaches the outer query only through this column, renamed there to
        ' cdRegimePrevidenciario.
        lcSQL += "                TCFP.cd_tipo_Fundo,"
        lcSQL += "                icm.cdtipodespesaretencao,"
        lcSQL += "                icm.CDCONVENIO,"
        lcSQL += "                icm.idEducacao,"
        lcSQL += "                icm.nrContrato,"
        lcSQL += "                icm.CdAplicacao,"
        lcSQL += "                icm.cdTCE"
        lcSQL += "         FROM icmovimento ICM"
        lcSQL += "              LEFT JOIN icevento ICEV ON(icev.cdevento = icm.cdverba)"
        lcSQL += "              LEFT JOIN funcionario f ON(f.cdmatricula = icm.cdmatricula"
        lcSQL += "                                         AND f.sqcontrato = icm.sqcontrato)"
        lcSQL += "              LEFT JOIN VINCULOEMPREGATICIO VE ON(VE.cdvinculoempregaticio = f.cdvinculoempregaticio)"
        ' One row is joined per fund-history period of the employee; the date tests below keep
        ' only those periods active in the month.
        lcSQL += "              LEFT JOIN historicofundoprevidencia HFP ON(HFP.cdMatricula = f.cdmatricula"
        lcSQL += "                                                         AND hfp.sqcontrato = f.sqcontrato)"
        lcSQL += "              LEFT JOIN fichafinanceira ff ON(ff.cdmatricula = icm.cdmatricula"
        lcSQL += "                                              AND ff.sqcontrato = icm.sqcontrato"
        lcSQL += "                                              AND ff.tpCalculo = icm.tpCalculo"
        lcSQL += "                                              AND ff.dtcompetencia = icm.dtlancamento"
        lcSQL += "                                              AND ff.cdverba = icm.cdverba)"
        lcSQL += "              LEFT JOIN tipofundoprevidencia TFP ON(tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia)"
        lcSQL += "              LEFT JOIN TCES_FUNDO_PREVIDENCIA TCFP ON(tfp.cdFundoPrevidencia = TCFP.cd_Fundo_Previdencia)"
        lcSQL += "         WHERE icm.dtlancamento = #" + VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "               AND icev.nranoexercicio = " + VB6Methods.Format6(parCompetencia, "YYYY", 0, 0)
        lcSQL += "               AND icev.nrmesexercicio = " + VB6Methods.Format6(parCompetencia, "MM", 0, 0)
        ' The history must begin on or before the month's last day, computed inline by +1 month −1
        ' day. It must also end on or after the competência, or have no end. Two periods that both
        ' touch the month each keep their own rows.
        lcSQL += "               AND hfp.dtinicio <= #" + VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6(parCompetencia, "DD/MM/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) + "#"
        lcSQL += "               AND (hfp.dtfim IS NULL"
        lcSQL += "                    OR hfp.dtFim >= #" + VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) + "#)"
        ' Only tpinss E employees with a positive fund code pass; NULL history columns from the
        ' LEFT JOIN fail these tests.
        lcSQL += "               AND ve.tpinss = 'E'"
        lcSQL += "               AND icev.cdReferencia = 0"
        lcSQL += "               AND icm.cdTipoDespesa = 2"
        lcSQL += "               AND hfp.cdFundoPrevidencia > 0"
        lcSQL += "     ) teste ON(FF2.cdmatricula = teste.cdmatricula"
        lcSQL += "                AND ff2.sqcontrato = teste.sqcontrato"
        lcSQL += "                AND ff2.dtcompetencia = teste.dtlancamento"
        lcSQL += "                AND ff2.cdverba = teste.CDVERBA)"
        ' The calculation type is chosen the same way as in the general-regime routine.
        lcSQL += "     Where FF2.tpCalculo = "
        If glfTpCalculo > 0 Then
            lcSQL += CStr(glfTpCalculo)
        Else
            lcSQL += " teste.tpCalculo "
        End If
        lcSQL += "           AND (ff2.vlcomplemento <> ''"
        lcSQL += "                AND NOT(ff2.vlcomplemento LIKE '%Dias%'))"
        lcSQL += " ) TESTE2"
        lcSQL += " GROUP BY cdContaContabil,"
        lcSQL += "          cdDespesa,"
        lcSQL += "          CDFORNECEDOR,"
        ' VLCOMPLEMENTO stays a grouping key, so each distinct rate text under the same keys
        ' yields its own summed row.
        lcSQL += "          VLCOMPLEMENTO,"
        lcSQL += "          CDLOCALCONTABIL,"
        lcSQL += "          cdCategoriaRetencao,"
        lcSQL += "          cdUnidadeGestora,"
        lcSQL += "          CDFORNECEDORRetencao,"
        lcSQL += "          cdCentroCusto,"
        lcSQL += "          cdFonteRecurso,"
        lcSQL += "          cdContaExercicioAPagar,"
        lcSQL += "          cdUnidadeFinanceira,"
        lcSQL += "          cdObjetoDespesa,"
        lcSQL += "          cdBancoCaixa,"
        lcSQL += "          cdRegimePrevidenciario,"
        lcSQL += "          CDCONVENIO,"
        lcSQL += "          idEducacao,"
        lcSQL += "          nrContrato,"
        lcSQL += "          CdAplicacao,"
        lcSQL += "          cdTCE"
        ' On success the caller gets the work table's name and reads the grouped rows from it;
        ' this method does not drop the table.
        If supExecutaSQL(lcSQL, 0, glbDatabaseEmpresaODBC) Then
            Retorno = lcTabelaTemporaria
        End If
        Return Retorno
    End Function




#End Region

End Class
