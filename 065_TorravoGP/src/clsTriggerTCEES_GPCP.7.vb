' Builds one aggregated SQL query over payroll financial rows and accounting movement rows for one
' competence month and calculation type, loads it into a SULibrary container and passes the rows
' to Grava with the code 12. The query unions two branches, one for link types C, 1, 2 and T with
' a fixed regime value and one for link type E with an active pension fund whose regime comes from
' the fund tables. The method reads shared fields set elsewhere (glfdtCompetencia, glfdtMovimento,
' glfTpCalculo, glbDatabaseEmpresaODBC) and leaves its query text in glbSQL and its rows in
' locContainerIC.
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP


    ''' <summary>
    ''' Returns True when the query finds nothing, when Grava succeeds, or when LoadFromSQL fails;
    ''' it returns False only when rows exist and Grava returns False.
    ''' </summary>
    Public Function clsTriggerTCE_GPCP_GeraRegistro12_OLD() As Boolean

        Dim llRetorno As Boolean

        ' Stays False unless one of the branches below sets it.
        llRetorno = False

        locContainerIC = New SULibrary.clsContainer

        ' The outer select sums VLBASECALCULO and VLMENSAL over the derived table TESTE2 built
        ' from the two union branches.
        glbSQL = " SELECT "
        glbSQL = glbSQL & " cdContaContabil, cdDespesa,  CDFORNECEDOR , VLCOMPLEMENTO, SUM(VLBASECALCULO) AS TOTALBC, SUM(VLMENSAL) AS TOTAL,"
        glbSQL = glbSQL & " CDLOCALCONTABIL, cdCategoriaRetencao, cdUnidadeGestora, CDFORNECEDORRetencao, cdCentroCusto , cdFonteRecurso, cdContaExercicioAPagar,"
        glbSQL = glbSQL & " cdUnidadeFinanceira, cdObjetoDespesa, cdBancoCaixa, cdRegimePrevidenciario"
        glbSQL = glbSQL & "                             , cDCONVENIO"
        glbSQL = glbSQL & "                             , idEducacao"
        glbSQL = glbSQL & "                             , nrContrato"
        glbSQL = glbSQL & "                             , CdAplicacao"
        glbSQL = glbSQL & "                             , cdTCE"
        glbSQL = glbSQL & " FROM ("

        'Clausula única com todas as condições em um select:
        glbSQL = glbSQL & "  Select ff2.VLMENSAL, FF2.VLBASECALCULO, FF2.VLCOMPLEMENTO, FF2.CDVERBA , TESTE.CDLOCALCONTABIL, "
        glbSQL = glbSQL & " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        ' A movement row that has its own cdDespesa uses it as text; otherwise the expense code is
        ' taken from the first matching ICMovimentoArquivo row.
        glbSQL = glbSQL & " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        glbSQL = glbSQL & " Else"
        ' Takes dsConta from its seventh character up to just before the first '@' found in the
        ' next seven characters; if characters 7 onward read "123@", charindex gives 4 and the
        ' result is "123".
        glbSQL = glbSQL & " (Select  top 1 substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        glbSQL = glbSQL & "    Where cdverba = TESTE.cdVerbaRetencao"
        glbSQL = glbSQL & "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        ' This lookup filters on glfdtMovimento, while the movement rows themselves are filtered
        ' on glfdtCompetencia.
        glbSQL = glbSQL & "    and dtLancamento = #" & VB6Methods.Format6(glfdtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "    and cdtipodespesa = teste.cdtipodespesaretencao"
        glbSQL = glbSQL & "    and cdverba = teste.cdverbaretencao"
        glbSQL = glbSQL & "    and cdlocalcontabil = teste.cdLocalContabil )"
        glbSQL = glbSQL & " end  As cdDespesa , "
        glbSQL = glbSQL & " TESTE.cdFornecedor , ff2.DtCompetencia, "
        glbSQL = glbSQL & " ff2.cdmatricula, ff2.sqcontrato, teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto, teste.cdFonteRecurso,"
        ' In this branch the regime column is the constant 4; the second branch takes it from the
        ' fund table instead.
        glbSQL = glbSQL & " teste.cdContaExercicioAPagar , teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, 4 as cdRegimePrevidenciario "
        ' Constant columns keep the column list identical to the second branch, which UNION
        ' requires, and let the outer GROUP BY treat them as fixed keys.
        glbSQL = glbSQL & "                             , 0 AS CDCONVENIO"
        glbSQL = glbSQL & "                             ,   0 AS idEducacao"
        glbSQL = glbSQL & "                             , 0 as nrContrato"
        glbSQL = glbSQL & "                             , TESTE.cdAplicacao"
        glbSQL = glbSQL & "                             , 0 AS cdTCE"
        glbSQL = glbSQL & " from fichafinanceira ff2"
        glbSQL = glbSQL & " inner join ("
        ' The derived table TESTE pairs each accounting movement with the content verba of its
        ' verba's formula, which is what the payroll row is joined on below.
        glbSQL = glbSQL & "       Select bf.CdConteudo  , icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, ICM.cdCategoriaRetencao, ICM.cdVerbaRetencao, ICM.cdDespesa"
        glbSQL = glbSQL & "       , ICM.cdContaContabil   ,icm.cdUnidadeGestora, ICM.cdFornecedor"
        glbSQL = glbSQL & "      , ICM.CDFORNECEDORRetencao , ICM.cdCentroCusto "
        glbSQL = glbSQL & "      , ICM.cdFonteRecurso, ICM.cdContaExercicioAPagar, ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa,  icm.cdtipodespesaretencao"
        glbSQL = glbSQL & "                             , 0 AS CDCONVENIO"
        glbSQL = glbSQL & "                             ,   0 AS idEducacao"
        glbSQL = glbSQL & "                             , 0 as nrContrato"
        glbSQL = glbSQL & "                             , icm.cdAplicacao"
        glbSQL = glbSQL & "                             , 0 AS cdTCE"
        glbSQL = glbSQL & "       from icmovimento ICM"
        ' These are left joins, but the WHERE conditions on ve, icev and bf drop any movement
        ' whose link type, event or formula is not found.
        glbSQL = glbSQL & "       left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        glbSQL = glbSQL & "       left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        glbSQL = glbSQL & "       left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        glbSQL = glbSQL & "       left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        glbSQL = glbSQL & "       left join verba v on (icev.cdEvento = v.cdverba)"
        glbSQL = glbSQL & "       left join BASEFORMULA BF on (BF.CdFormula = v.cdformula )"
        ' Dates go in between # delimiters in month/day/year form, and the exercise year and month
        ' are taken from the same competence date.
        glbSQL = glbSQL & "       where icm.dtlancamento = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "       and  icev.nranoexercicio = " & VB6Methods.Format6(glfdtCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & VB6Methods.Format6(glfdtCompetencia, "MM", 0, 0)
        glbSQL = glbSQL & "       and (ve.tpinss = 'C'  or ve.tpinss = '1' or ve.tpinss = '2' or ve.tpinss =  'T')"
        glbSQL = glbSQL & "       and icev.cdReferencia  = 0"
        glbSQL = glbSQL & "       and icm.cdTipoDespesa = 4"
        ' Keeps only formula contents listed as destination verbas for link 0 against the three
        ' origin verbas given.
        glbSQL = glbSQL & "       and bf.cdconteudo in (Select cdVerbaDestino from vinculoempregaticioverba"
        glbSQL = glbSQL & "             Where cdVinculoEmpregaticio = 0"
        glbSQL = glbSQL & "              and cdverbaorigem in ( 1110 , 1111, 1160) )"
        ' The payroll row must match employee, contract, competence and the formula content verba,
        ' not the movement's own verba.
        glbSQL = glbSQL & "       ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CdConteudo)"
        ' glfTpCalculo is concatenated without quotes, so it must render as a plain number.
        glbSQL = glbSQL & "    WHERE FF2.TPCALCULO = " & Me.glfTpCalculo
        glbSQL = glbSQL & "           and vlBaseCalculo > 0"
        ' Rows with an empty complement or one containing "Dias" are left out; the outer query
        ' repeats the same filters.
        glbSQL = glbSQL & "      and ff2.vlcomplemento <> '' "
        glbSQL = glbSQL & "      and not (ff2.vlcomplemento like '%Dias%')"

        'PROVISÃO APLICADO SOMENTE PARA OS SERVIDORES COM FUNDO PREVIDENCIARIO
        glbSQL = glbSQL & " UNION "
        ' UNION, not UNION ALL, collapses rows identical in every column, so two equal payroll
        ' lines are counted once in the sums.
        glbSQL = glbSQL & " Select ff2.VLMENSAL, FF2.VLBASECALCULO, FF2.VLCOMPLEMENTO, FF2.CDVERBA , TESTE.CDLOCALCONTABIL, "
        glbSQL = glbSQL & " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        glbSQL = glbSQL & " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        glbSQL = glbSQL & " Else"
        glbSQL = glbSQL & " (Select top 1 substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        glbSQL = glbSQL & "    Where cdverba = TESTE.cdVerbaRetencao"
        glbSQL = glbSQL & "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        glbSQL = glbSQL & "    and dtLancamento = #" & VB6Methods.Format6(glfdtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "    and cdtipodespesa = teste.cdtipodespesaretencao"
        glbSQL = glbSQL & "    and cdverba = teste.cdverbaretencao"
        glbSQL = glbSQL & "    and cdlocalcontabil = teste.cdLocalContabil )"
        glbSQL = glbSQL & " end  As cdDespesa , "
        glbSQL = glbSQL & " TESTE.cdFornecedor , "
        glbSQL = glbSQL & " ff2.dtcompetencia , ff2.cdmatricula, ff2.sqcontrato, teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto,"
        ' Here the regime value is the fund type code from TCES_FUNDO_PREVIDENCIA.
        glbSQL = glbSQL & " teste.cdFonteRecurso, teste.cdContaExercicioAPagar, teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, teste.cd_tipo_fundo as cdRegimePrevidenciario"
        glbSQL = glbSQL & "                             , 0 AS CDCONVENIO"
        glbSQL = glbSQL & "                             ,   0 AS idEducacao"
        glbSQL = glbSQL & "                             , 0 as nrContrato"
        glbSQL = glbSQL & "                             , teste.cdAplicacao"
        glbSQL = glbSQL & "                             , 0 AS cdTCE"
        glbSQL = glbSQL & " from fichafinanceira ff2"
        glbSQL = glbSQL & " inner join ("
        ' Unlike the first branch, this one carries the movement verba itself, because the payroll
        ' row is joined on it directly.
        glbSQL = glbSQL & "      Select ICM.cdverba , icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, ICM.cdCategoriaRetencao, ICM.cdVerbaRetencao, ICM.cdDespesa"
        glbSQL = glbSQL & "      , ICM.cdContaContabil   , icm.cdUnidadeGestora, ICM.cdFornecedor"
        glbSQL = glbSQL & "      , ICM.CDFORNECEDORRetencao , ICM.cdCentroCusto "
        glbSQL = glbSQL & "      , ICM.cdFonteRecurso, ICM.cdContaExercicioAPagar, ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa, TCFP.cd_tipo_Fundo,  icm.cdtipodespesaretencao"
        glbSQL = glbSQL & "                             , 0 AS CDCONVENIO"
        glbSQL = glbSQL & "                             ,   0 AS idEducacao"
        glbSQL = glbSQL & "                             , 0 as nrContrato"
        glbSQL = glbSQL & "                             , icm.cdAplicacao"
        glbSQL = glbSQL & "                             , 0 AS cdTCE"
        glbSQL = glbSQL & "      from icmovimento ICM"
        glbSQL = glbSQL & "      left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        glbSQL = glbSQL & "      left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        glbSQL = glbSQL & "      left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        ' Fund history is joined by employee and contract, then to the fund type and its TCES fund
        ' mapping.
        glbSQL = glbSQL & "      left join historicofundoprevidencia  HFP on (HFP.cdMatricula = f.cdmatricula and hfp.sqcontrato= f.sqcontrato)"
        glbSQL = glbSQL & "      left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        glbSQL = glbSQL & "      left join tipofundoprevidencia TFP on (tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia )"
        glbSQL = glbSQL & "      left join TCES_FUNDO_PREVIDENCIA TCFP on (tfp.cdFundoPrevidencia = TCFP.cd_Fundo_Previdencia ) "
        glbSQL = glbSQL & "      where icm.dtlancamento = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & "       and  icev.nranoexercicio = " & VB6Methods.Format6(glfdtCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & VB6Methods.Format6(glfdtCompetencia, "MM", 0, 0)
        ' The upper bound is one month after the competence minus one day, so a competence on the
        ' first of April gives the last of April; the history must start by that day and, if
        ' closed, end on or after the competence day.
        glbSQL = glbSQL & "      and hfp.dtinicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) & "# and (hfp.dtfim is null or hfp.dtFim >= #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#)"
        glbSQL = glbSQL & "      and ve.tpinss = 'E'"
        glbSQL = glbSQL & "      and icev.cdReferencia  = 0"
        glbSQL = glbSQL & "      and icm.cdTipoDespesa = 4"
        ' Requires a real fund and that the movement verba is the fund's payroll discount verba.
        glbSQL = glbSQL & "      and TFP.cdfundoprevidencia > 0 "
        glbSQL = glbSQL & "      and  TFP.cdverbadescfolha  = icm.cdVerba"
        ' The payroll row must match employee, contract, competence and the movement verba.
        glbSQL = glbSQL & "      ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CDVERBA)"

        glbSQL = glbSQL & "    WHERE FF2.TPCALCULO = " & Me.glfTpCalculo
        glbSQL = glbSQL & "           and vlBaseCalculo > 0"
        glbSQL = glbSQL & "      and ff2.vlcomplemento <> '' "
        glbSQL = glbSQL & "      and not (ff2.vlcomplemento like '%Dias%')"
        'fim do Where
        glbSQL = glbSQL & " ) TESTE2"
        glbSQL = glbSQL & " WHERE (VLCOMPLEMENTO NOT LIKE '%Dias%' "
        glbSQL = glbSQL & "      and vlcomplemento <> '' )"
        glbSQL = glbSQL & "      and vlBaseCalculo > 0"
        ' Each distinct combination of these keys, including the complement text, becomes one
        ' output row; two employees with the same keys and bases of 1000 and 2000 give a TOTALBC
        ' of 3000.
        glbSQL = glbSQL & " GROUP BY  cdContaContabil, cdDespesa, CDFORNECEDOR, VLCOMPLEMENTO , CDLOCALCONTABIL, cdCategoriaRetencao, "
        glbSQL = glbSQL & " cdUnidadeGestora , CDFORNECEDORRetencao, cdCentroCusto, cdFonteRecurso, cdContaExercicioAPagar, cdUnidadeFinanceira, cdObjetoDespesa ,"
        glbSQL = glbSQL & " cdBancoCaixa , cdRegimePrevidenciario"
        glbSQL = glbSQL & "                             , cdAplicacao"
        glbSQL = glbSQL & "                             , CDCONVENIO"
        glbSQL = glbSQL & "                             ,    idEducacao"
        glbSQL = glbSQL & "                             ,  nrContrato"
        glbSQL = glbSQL & "                             , cdTCE"

        locContainerIC = New SULibrary.clsContainer

        ' LoadFromSQL returns True when the query ran; EOF then tells whether it returned any
        ' rows.
        If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = True Then

            ' With no rows, Grava is skipped and the method still succeeds; otherwise Grava's
            ' result decides, and on False the container is kept and the method returns False.
            If locContainerIC.EOF = True OrElse Grava(locContainerIC, glfdtCompetencia, glfdtMovimento, 12) = True Then
                locContainerIC = Nothing
                llRetorno = True
            End If

        Else
            ' A failed load clears the container and also returns True.
            locContainerIC = Nothing
            llRetorno = True
        End If

        Return llRetorno

    End Function

End Class
