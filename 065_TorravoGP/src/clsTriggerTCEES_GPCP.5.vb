' Builds the type 12 records for one competence month from payroll data. First it clears any type
' 12 rows stored in ICMovimento_ES for that date. When the global calculation type glfTpCalculo is
' 9, it then back-fills empty complement and zero base values in Fichafinanceira. Last, it runs
' one large grouped query joining ICMovimento to Fichafinanceira and passes the result to
' Grava12_Novo. The steps run in this order because the query reads the complement and base values
' that the updates fill in. The steps share the globals glfdtMovimento, glfTpCalculo,
' modSULIB.glbSQL and the company database connection settings.
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP

    ''' <summary>
    ''' Returns True when the rows were written or there was nothing to write. Any SQL statement
    ''' that fails to run ends the method through Exit Function, which returns False, the default of
    ''' the Boolean result. The statements run one at a time and nothing here wraps them in a
    ''' transaction, so a failure leaves the earlier deletes and updates applied.
    ''' parGeracaoRetroativa changes only the date used in the cdDespesa fallback lookup inside the
    ''' main query.
    ''' </summary>
    Private Function GeraRegistro12_Relatorio(parCompetencia As String, Optional parGeracaoRetroativa As Boolean = False) As Boolean


        ' Set to False just before the main query; it becomes True only in the branches after
        ' LoadFromSQL.
        Dim locOK As Boolean
        Dim slSQL As String = ""
        ' Holds the movement date used in the cdDespesa fallback lookups and passed to
        ' Grava12_Novo; parCompetencia is used for every other date filter.
        Dim slSQL_DATA As String = ""

        ' glfdtMovimento is a shared global, so a value set here stays set for later calls and for
        ' other code. When it is empty it defaults to the day before the date one month after the
        ' competence. Example: day 1 of month 3 moves to day 1 of month 4, then back one day to
        ' the last day of month 3.
        If glfdtMovimento = "" Then
            glfdtMovimento = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, parCompetencia))
        End If
        slSQL_DATA = glfdtMovimento


        ' Deletes the type 12 rows for integration type 1 whose dtLancamento equals the competence
        ' date. This runs before the main query, so earlier rows for that date are gone before the
        ' new ones are produced.
        slSQL = "DELETE FROM ICMovimento_ES  "
        slSQL += " WHERE      "
        slSQL += " cdTipoIntegracao = " & 1
        slSQL += "  AND dtLancamento = #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "# "
        slSQL += " AND cdTipoRegistro = 12"

        ' supCreateRecordset is used here only to execute the statement; a False result aborts the
        ' method with False.
        If Not SULibrary.modSUSQL.supCreateRecordset(slSQL, SUStoredProcTypes.SULib_NoStoredProc, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SURecordset_Snapshot, glbPlataforma) Then
            Exit Function
        End If
        ' The four updates below run only for calculation type 9. Each one fills a Fichafinanceira
        ' row whose vlComplemento is empty and whose vlBaseCalculo is 0, taking values from a
        ' partner row with the same matricula, contract, verba and competence. A filled row no
        ' longer meets those conditions, so an earlier update takes precedence over a later one
        ' for the same row.
        If glfTpCalculo = 9 Then
            slSQL = " Update f"
            ' The base is recomputed from the target's own vlIntegral and the partner's
            ' complement. Example: vlIntegral 55 with complemento '11' gives 55 / 11 * 100 = 500.
            slSQL += " set f.vlcomplemento = f2.vlComplemento , f.vlBaseCalculo = (( f.vlIntegral / cast (f2.vlcomplemento as  money) ) * 100 )  "
            slSQL += " From Fichafinanceira F Inner join FICHAFINANCEIRA F2"
            slSQL += " on f.cdMatricula = f2.cdMatricula and f.sqContrato = f2.sqContrato"
            ' The partner must differ in inRetificacao; here target rows of type 1 take their
            ' values from enabled type 6 rows with verba below 1000.
            slSQL += " and f.cdVerba = f2.cdVerba and f.inRetificacao <> f2.inRetificacao"
            slSQL += " and f.dtCompetencia = f2.dtCompetencia"
            slSQL += " WHERE  f.DTCOMPETENCIA = #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "# "
            slSQL += " and f.inHabilitadoMovto = 'S'"
            slSQL += " and f2.InHabilitadoMovto = 'S'"
            slSQL += " and f.vlComplemento = '' and f2.vlComplemento <> ''"
            slSQL += " and f.vlBaseCalculo = 0 and f2.vlbasecalculo > 0"
            slSQL += " and f.tpcalculo = 1 and f2.tpCalculo = 6"
            slSQL += " and f2.cdVerba < 1000 "

            If Not SULibrary.modSUSQL.supCreateRecordset(slSQL, SUStoredProcTypes.SULib_NoStoredProc, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SURecordset_Snapshot, glbPlataforma) Then
                Exit Function

            End If


            ' Same as the previous update but for type 9 targets. The partner must also match on
            ' vlIntegral and vlMensal.
            slSQL = " Update f"
            slSQL += " set f.vlcomplemento = f2.vlComplemento , f.vlBaseCalculo = (( f.vlIntegral / cast (f2.vlcomplemento as  money) ) * 100 )  "
            slSQL += " From Fichafinanceira F Inner join FICHAFINANCEIRA F2"
            slSQL += " on f.cdMatricula = f2.cdMatricula and f.sqContrato = f2.sqContrato"
            slSQL += " and f.cdVerba = f2.cdVerba and f.inRetificacao <> f2.inRetificacao"
            slSQL += " and f.dtCompetencia = f2.dtCompetencia"
            slSQL += " and f.vlintegral = f2.vlIntegral "
            slSQL += " and f.vlMensal = f2.vlMensal "
            slSQL += " WHERE  f.DTCOMPETENCIA = #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "# "
            slSQL += " and f.inHabilitadoMovto = 'S'"
            slSQL += " and f2.InHabilitadoMovto = 'S'"
            slSQL += " and f.vlComplemento = '' and f2.vlComplemento <> ''"
            slSQL += " and f.vlBaseCalculo = 0 and f2.vlbasecalculo > 0"
            slSQL += " and f.tpcalculo = 9 and f2.tpCalculo = 6"
            slSQL += " and f2.cdVerba < 1000 "

            If Not SULibrary.modSUSQL.supCreateRecordset(slSQL, SUStoredProcTypes.SULib_NoStoredProc, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SURecordset_Snapshot, glbPlataforma) Then
                Exit Function

            End If

            ' Targets rows with inHabilitadoMovto 'I' and copies the partner's base unchanged
            ' instead of recomputing it. The partner is an enabled type 1 row with the same
            ' inRetificacao and vlMensal. Those partners can be rows that the first update has
            ' just filled, so this step must come after it.
            slSQL = " Update f"
            slSQL += " set f.vlcomplemento = f2.vlComplemento , f.vlBaseCalculo = f2.vlBaseCalculo"
            slSQL += " From Fichafinanceira F Inner join FICHAFINANCEIRA F2"
            slSQL += " on f.cdMatricula = f2.cdMatricula and f.sqContrato = f2.sqContrato"
            slSQL += " and f.cdVerba = f2.cdVerba and f.inRetificacao = f2.inRetificacao"
            slSQL += " and f.vlMensal = f2.vlMensal and f.dtCompetencia = f2.dtCompetencia"
            slSQL += " WHERE  f.DTCOMPETENCIA = #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "# "
            slSQL += " and f.inHabilitadoMovto = 'I'"
            slSQL += " and f2.InHabilitadoMovto = 'S'"
            slSQL += " and f.vlComplemento = '' and f2.vlComplemento <> ''"
            slSQL += " and f.vlBaseCalculo = 0 and f2.vlbasecalculo > 0"
            slSQL += " and f.tpcalculo = " & glfTpCalculo & " and f2.tpCalculo = 1"
            If Not SULibrary.modSUSQL.supCreateRecordset(slSQL, SUStoredProcTypes.SULib_NoStoredProc, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SURecordset_Snapshot, glbPlataforma) Then
                Exit Function
            End If
            ' Fills enabled rows from 'I' rows of the same calculation type, with a different
            ' inRetificacao. The 'I' sources can be the rows filled by the previous update, so the
            ' order of these two statements matters.
            slSQL = " Update f"
            slSQL += " set f.vlcomplemento = f2.vlComplemento , f.vlBaseCalculo = (( f.vlIntegral / cast (f2.vlcomplemento as  money) ) * 100 )  "
            slSQL += " From Fichafinanceira F Inner join FICHAFINANCEIRA F2"
            slSQL += " on f.cdMatricula = f2.cdMatricula and f.sqContrato = f2.sqContrato"
            slSQL += " and f.cdVerba = f2.cdVerba and f.inRetificacao <> f2.inRetificacao"
            slSQL += " and f.dtCompetencia = f2.dtCompetencia"
            slSQL += " WHERE  f.DTCOMPETENCIA = #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "# "
            slSQL += " and f.inHabilitadoMovto = 'S'"
            slSQL += " and f2.InHabilitadoMovto = 'I'"
            slSQL += " and f.vlComplemento = '' and f2.vlComplemento <> ''"
            slSQL += " and f.vlBaseCalculo = 0 and f2.vlbasecalculo > 0"
            slSQL += " and f.tpcalculo = " & glfTpCalculo & " and f2.tpCalculo = " & glfTpCalculo
            slSQL += " and f2.cdVerba < 1000 "
            If Not SULibrary.modSUSQL.supCreateRecordset(slSQL, SUStoredProcTypes.SULib_NoStoredProc, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SURecordset_Snapshot, glbPlataforma) Then
                Exit Function
            End If


        End If

        locOK = False
        ' Holds the result set that is passed to Grava12_Novo; it is set to Nothing on each
        ' successful path.
        locContainerIC = New clsContainer
        ' The query text is built in the shared modSULIB.glbSQL, so any earlier content there is
        ' overwritten. The outer select groups the union of two branches into TESTE2.
        ' VLBASECALCULO is the summed amount divided by the complement with its decimal comma
        ' turned into a point, times 100. Example: vllotacao sum 110 and complemento '11,00' give
        ' 110 / 11.00 * 100 = 1000.
        modSULIB.glbSQL = " SELECT "
        modSULIB.glbSQL += " teste2.cdContaContabil, teste2.cdDespesa,  teste2.CDFORNECEDOR , VLCOMPLEMENTO, (sum(VLLOTACAO)  / REPLACE(VLCOMPLEMENTO,',','.') ) * 100 AS VLBASECALCULO , sum(vllotacao) as vllotacao, "
        modSULIB.glbSQL += " teste2.CDLOCALCONTABIL, cdCategoriaRetencao, cdUnidadeGestora, CDFORNECEDORRetencao, cdCentroCusto , cdFonteRecurso, cdContaExercicioAPagar,"
        modSULIB.glbSQL += " cdUnidadeFinanceira, cdObjetoDespesa, cdBancoCaixa, cdRegimePrevidenciario "
        modSULIB.glbSQL += "                             , cDCONVENIO"
        modSULIB.glbSQL += "                             , idEducacao"
        modSULIB.glbSQL += "                             , nrContrato"
        modSULIB.glbSQL += "                             , CdAplicacao"
        modSULIB.glbSQL += "                             , cdTCE"
        modSULIB.glbSQL += "                             , cdVerba"
        modSULIB.glbSQL += " FROM ("
        ' First branch: lines whose link type has tpinss C, 1, 2 or T. Lines flagged inretificacao
        ' 'C' enter with a negated amount, so they reduce the sums. cdRegimePrevidenciario is
        ' fixed to 4 in this branch.
        modSULIB.glbSQL += "  Select  case when ff2.inretificacao = 'C' then teste.vllotacao * (-1) else teste.vllotacao end vllotacao, FF2.VLCOMPLEMENTO,"
        modSULIB.glbSQL += " TESTE.cdLocalContabil, "
        modSULIB.glbSQL += " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        ' When the paired movement gives no cdDespesa, it is looked up in ICMovimentoArquivo for
        ' the retention verba, category, expense type and accounting location. The value is the
        ' part of dsConta that starts at position 7 and ends before the first '@' within the next
        ' seven characters. Example: if positions 7 onward read 12345@, charindex returns 6 and
        ' the substring length is 5.
        modSULIB.glbSQL += " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        modSULIB.glbSQL += " Else"
        modSULIB.glbSQL += " (Select  top 1 substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        modSULIB.glbSQL += "    Where cdverba = TESTE.cdVerbaRetencao"
        modSULIB.glbSQL += "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        ' In retroactive mode the lookup date is the day before one month past slSQL_DATA.
        ' Otherwise slSQL_DATA is used as it stands.
        If parGeracaoRetroativa Then
            modSULIB.glbSQL += "    and dtLancamento = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, slSQL_DATA)), "MM/DD/YYYY", 0, 0) & "#"
        Else
            modSULIB.glbSQL += "    and dtLancamento = #" & VB6Methods.Format6(slSQL_DATA, "MM/DD/YYYY", 0, 0) & "#"
        End If
        modSULIB.glbSQL += "    and cdtipodespesa = teste.cdtipodespesaretencao"
        modSULIB.glbSQL += "    and cdverba = teste.cdverbaretencao"
        modSULIB.glbSQL += "    and cdlocalcontabil = teste.cdLocalContabil )"
        modSULIB.glbSQL += " end  As cdDespesa , "
        modSULIB.glbSQL += " TESTE.cdFornecedor ,  "
        modSULIB.glbSQL += "  teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto, ff2.DtCompetencia, teste.cdFonteRecurso,"
        modSULIB.glbSQL += " teste.cdContaExercicioAPagar , teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, 4 as cdRegimePrevidenciario "
        modSULIB.glbSQL += "                             , 0 AS CDCONVENIO"
        modSULIB.glbSQL += "                             ,   0 AS idEducacao"
        modSULIB.glbSQL += "                             , 0 as nrContrato"
        modSULIB.glbSQL += "                             , TESTE.cdAplicacao"
        modSULIB.glbSQL += "                             , 0 AS cdTCE"
        modSULIB.glbSQL += " , TESTE.CDTIPODESPESARETENCAO"
        modSULIB.glbSQL += " , ff2.cdverba"
        modSULIB.glbSQL += " from fichafinanceira ff2"
        modSULIB.glbSQL += " inner join ("
        ' Inner set TESTE pairs each expense type 4 movement (icm) with the movement of its
        ' retention verba (icm2) for the same employee, contract and date. Most codes prefer icm's
        ' value and fall back to icm2's. cdDespesa instead takes icm2's cdContaContabil when icm2
        ' has a despesa and is expense type 3.
        modSULIB.glbSQL += "       Select icm.vllotacao,  bf.CdConteudo  , icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, ICM.cdCategoriaRetencao, ICM.cdVerbaRetencao, "
        modSULIB.glbSQL += "    case when not ICM2.cdDespesa is null and icm2.cdTipoDespesa = 3 then "
        modSULIB.glbSQL += "           ICM2.cdContaContabil "
        modSULIB.glbSQL += "     else ICM.cdDespesa end as  cdDespesa, "
        modSULIB.glbSQL += "    case when not ICM.cdContaContabil is null then "
        modSULIB.glbSQL += "           ICM.cdContaContabil "
        modSULIB.glbSQL += "     else ICM2.cdContaContabil end as  cdContaContabil, "
        modSULIB.glbSQL += "      icm.cdUnidadeGestora, ICM.cdFornecedor, ICM.CDFORNECEDORRetencao , "
        modSULIB.glbSQL += "    case when not ICM.cdCentroCusto is null then "
        modSULIB.glbSQL += "           ICM.cdCentroCusto "
        modSULIB.glbSQL += "     else ICM2.cdCentroCusto end as  cdCentroCusto, "
        modSULIB.glbSQL += "       ICM.cdFonteRecurso, "
        modSULIB.glbSQL += "    case when not ICM.cdContaExercicioAPagar is null then "
        modSULIB.glbSQL += "           ICM.cdContaExercicioAPagar "
        modSULIB.glbSQL += "     else ICM2.cdContaExercicioAPagar end as  cdContaExercicioAPagar, "
        modSULIB.glbSQL += "       ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa,  icm.cdtipodespesaretencao"
        modSULIB.glbSQL += "                             , 0 AS CDCONVENIO"
        modSULIB.glbSQL += "                             ,   0 AS idEducacao"
        modSULIB.glbSQL += "                             , 0 as nrContrato"
        modSULIB.glbSQL += "    ,  case when not ICM.cdAplicacao is null then "
        modSULIB.glbSQL += "           ICM.cdAplicacao "
        modSULIB.glbSQL += "      else ICM2.cdAplicacao end as  cdAplicacao "
        modSULIB.glbSQL += "                             , 0 AS cdTCE"
        modSULIB.glbSQL += "                             , F.DTRESCISAO"
        modSULIB.glbSQL += "       from icmovimento ICM"
        modSULIB.glbSQL += "      inner join icmovimento icm2 on (icm2.cdVerba = icm.cdVerbaRetencao and icm2.cdLocalContabil = icm2.cdLocalContabil and icm.cdtipodespesa = 4 "
        modSULIB.glbSQL += "          and icm2.cdMatricula = icm.cdMatricula  and icm2.sqContrato = icm.sqcontrato and icm.dtLancamento = icm2.dtLancamento)      "
        modSULIB.glbSQL += "       left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        modSULIB.glbSQL += "       left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        ' The ff join is left-joined and none of its columns are selected or filtered, so it does
        ' not restrict the result.
        modSULIB.glbSQL += "       left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        modSULIB.glbSQL += "       left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        modSULIB.glbSQL += "       left join verba v on (icev.cdEvento = v.cdverba)"
        modSULIB.glbSQL += "       left join BASEFORMULA BF on (BF.CdFormula = v.cdformula )"
        ' The event must belong to the competence's year and month, with cdReferencia 0. For
        ' example, a competence in month 3 requires nrmesexercicio 3.
        modSULIB.glbSQL += "       where icm.dtlancamento = #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        modSULIB.glbSQL += "       and  icev.nranoexercicio = " & VB6Methods.Format6(parCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & VB6Methods.Format6(parCompetencia, "MM", 0, 0)
        modSULIB.glbSQL += "       and (ve.tpinss = 'C'  or ve.tpinss = '1' or ve.tpinss = '2' or ve.tpinss =  'T')"
        modSULIB.glbSQL += "       and icev.cdReferencia  = 0"
        modSULIB.glbSQL += "       and icm.cdTipoDespesa = 4"
        modSULIB.glbSQL += "       and icm.tpCalculo = " & glfTpCalculo
        ' The formula content of the event's verba must be among the destination verbas mapped for
        ' link 0 from origins 1110, 1111 and 1160. Verbas registered for the employee as
        ' beneficiary verbas (regular, holiday or 13th salary) are excluded.
        modSULIB.glbSQL += "       and bf.cdconteudo in (Select cdVerbaDestino from vinculoempregaticioverba"
        modSULIB.glbSQL += "             Where cdVinculoEmpregaticio = 0"
        modSULIB.glbSQL += "              and cdverbaorigem in ( 1110 , 1111, 1160) )"
        modSULIB.glbSQL += "       and  icm.cdverba not in (Select cdverba from beneficiario B where b.cdmatricula = icm.cdMatricula and b.sqcontrato = icm.sqContrato"
        modSULIB.glbSQL += "                                              Union"
        modSULIB.glbSQL += "                                             Select cdverbaFerias as cdverba from beneficiario B where b.cdmatricula = icm.cdMatricula and b.sqcontrato = icm.sqContrato"
        modSULIB.glbSQL += "                                              Union"
        modSULIB.glbSQL += "                                             Select cdVerba13Slr as cdverba from beneficiario B where b.cdmatricula = icm.cdMatricula and b.sqcontrato = icm.sqContrato"
        modSULIB.glbSQL += "                                              )"
        ' TESTE is matched to the Fichafinanceira row ff2 whose verba equals the formula content,
        ' which is where VLCOMPLEMENTO comes from.
        modSULIB.glbSQL += "       ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CdConteudo)"
        ' With a positive glfTpCalculo the ff2 type is compared to that number. Otherwise it must
        ' equal the movement's own type.
        modSULIB.glbSQL += "    WHERE FF2.TPCALCULO = "
        If glfTpCalculo > 0 Then
            modSULIB.glbSQL &= glfTpCalculo
        Else
            modSULIB.glbSQL += " teste.tpCalculo "
        End If
        modSULIB.glbSQL += "           and vlBaseCalculo > 0"
        ' Rows with an empty complement or one containing 'Dias' are dropped, so only complements
        ' fit for the base division reach the outer select.
        modSULIB.glbSQL += "      and ff2.vlcomplemento <> '' "
        modSULIB.glbSQL += "      and not (ff2.vlcomplemento like '%Dias%')"
        ' UNION, not UNION ALL, so rows identical in every selected column across or within the
        ' branches collapse into one.
        modSULIB.glbSQL += " UNION "
        ' Second branch: lines whose link type has tpinss 'E'. The regime comes from the fund's
        ' cd_tipo_fundo and the retention category from icm2 instead of icm.
        modSULIB.glbSQL += " Select  case when ff2.inretificacao = 'C' then teste.vllotacao * (-1) else teste.vllotacao end vlLotacao, FF2.VLCOMPLEMENTO,"
        modSULIB.glbSQL += "    TESTE.cdLocalContabil, "
        modSULIB.glbSQL += " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
        modSULIB.glbSQL += " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
        modSULIB.glbSQL += " Else"
        modSULIB.glbSQL += " (Select top 1 substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
        modSULIB.glbSQL += "    Where cdverba = TESTE.cdVerbaRetencao"
        modSULIB.glbSQL += "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
        If parGeracaoRetroativa Then
            modSULIB.glbSQL += "    and dtLancamento = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, slSQL_DATA)), "MM/DD/YYYY", 0, 0) & "#"
        Else
            modSULIB.glbSQL += "    and dtLancamento = #" & VB6Methods.Format6(slSQL_DATA, "MM/DD/YYYY", 0, 0) & "#"
        End If
        modSULIB.glbSQL += "    and cdtipodespesa = teste.cdtipodespesaretencao"
        modSULIB.glbSQL += "    and cdverba = teste.cdverbaretencao"
        modSULIB.glbSQL += "    and cdlocalcontabil = teste.cdLocalContabil )"
        modSULIB.glbSQL += " end  As cdDespesa , "
        modSULIB.glbSQL += " TESTE.cdFornecedor , "
        modSULIB.glbSQL += "  teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto, ff2.dtcompetencia ,"
        modSULIB.glbSQL += " teste.cdFonteRecurso, teste.cdContaExercicioAPagar, teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, teste.cd_tipo_fundo as cdRegimePrevidenciario"
        modSULIB.glbSQL += "                             , 0 AS CDCONVENIO"
        modSULIB.glbSQL += "                             ,   0 AS idEducacao"
        modSULIB.glbSQL += "                             , 0 as nrContrato"
        modSULIB.glbSQL += "                             , teste.cdAplicacao"
        modSULIB.glbSQL += "                             , 0 AS cdTCE"
        modSULIB.glbSQL += " , TESTE.CDTIPODESPESARETENCAO"
        modSULIB.glbSQL += " , ff2.cdverba"
        modSULIB.glbSQL += " from fichafinanceira ff2"
        modSULIB.glbSQL += " inner join ("
        ' Here ff2 is matched on the movement's own verba, not on a formula content, and the
        ' amount is taken from icm.
        modSULIB.glbSQL += "      Select ICM.cdverba , icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, "
        modSULIB.glbSQL += "     ICM2.cdCategoriaRetencao , "
        modSULIB.glbSQL += "      ICM.cdVerbaRetencao,  "
        modSULIB.glbSQL += "    case when not ICM2.cdDespesa is null and icm2.cdTipoDespesa = 3 then "
        modSULIB.glbSQL += "           ICM2.cdContaContabil "
        modSULIB.glbSQL += "     else ICM.cdDespesa end as  cdDespesa, "
        modSULIB.glbSQL += "    case when not ICM.cdContaContabil is null then "
        modSULIB.glbSQL += "           ICM.cdContaContabil "
        modSULIB.glbSQL += "     else ICM2.cdContaContabil end as  cdContaContabil, "
        modSULIB.glbSQL += "      icm.cdUnidadeGestora, ICM.cdFornecedor, ICM.CDFORNECEDORRetencao , "
        modSULIB.glbSQL += "    case when not ICM.cdCentroCusto is null then "
        modSULIB.glbSQL += "           ICM.cdCentroCusto "
        modSULIB.glbSQL += "     else ICM2.cdCentroCusto end as  cdCentroCusto, "
        modSULIB.glbSQL += "       ICM.cdFonteRecurso, "
        modSULIB.glbSQL += "    case when not ICM.cdContaExercicioAPagar is null then "
        modSULIB.glbSQL += "           ICM.cdContaExercicioAPagar "
        modSULIB.glbSQL += "     else ICM2.cdContaExercicioAPagar end as  cdContaExercicioAPagar, "
        modSULIB.glbSQL += " ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa, TCFP.cd_tipo_Fundo,  icm.cdtipodespesaretencao"
        modSULIB.glbSQL += "                             , 0 AS CDCONVENIO"
        modSULIB.glbSQL += "                             ,   0 AS idEducacao"
        modSULIB.glbSQL += "                             , 0 as nrContrato"
        modSULIB.glbSQL += "                             , icm2.cdAplicacao"
        modSULIB.glbSQL += "                             , 0 AS cdTCE"
        modSULIB.glbSQL += "                             , icm.vllotacao "
        modSULIB.glbSQL += "                             , F.DTRESCISAO"
        modSULIB.glbSQL += "      from icmovimento ICM"
        modSULIB.glbSQL += "      inner join icmovimento icm2 on (icm2.cdVerba = icm.cdVerbaRetencao and icm2.cdLocalContabil = icm2.cdLocalContabil and icm.cdtipodespesa = 4 "
        modSULIB.glbSQL += "          and icm2.cdMatricula = icm.cdMatricula  and icm2.sqContrato = icm.sqcontrato and icm.dtLancamento = icm2.dtLancamento)      "
        modSULIB.glbSQL += "      left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
        modSULIB.glbSQL += "      left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
        modSULIB.glbSQL += "      left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
        modSULIB.glbSQL += "      left join historicofundoprevidencia  HFP on (HFP.cdMatricula = f.cdmatricula and hfp.sqcontrato= f.sqcontrato)"
        modSULIB.glbSQL += "      left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
        modSULIB.glbSQL += "      left join tipofundoprevidencia TFP on (tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia )"
        modSULIB.glbSQL += "      left join TCES_FUNDO_PREVIDENCIA TCFP on (tfp.cdFundoPrevidencia = TCFP.cd_Fundo_Previdencia ) "
        modSULIB.glbSQL += "      where icm.dtlancamento = #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        modSULIB.glbSQL += "       and  icev.nranoexercicio = " & VB6Methods.Format6(parCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & VB6Methods.Format6(parCompetencia, "MM", 0, 0)
        ' The fund history must overlap the competence month. It must start on or before the
        ' month's last day and either have no end or end on or after the competence date.
        modSULIB.glbSQL += "      and hfp.dtinicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6(parCompetencia, "DD/MM/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) & "# and (hfp.dtfim is null or hfp.dtFim >= #" & VB6Methods.Format6(parCompetencia, "MM/DD/YYYY", 0, 0) & "#)"
        modSULIB.glbSQL += "      and ve.tpinss = 'E'"
        modSULIB.glbSQL += "      and icev.cdReferencia  = 0"
        modSULIB.glbSQL += "      and icm.cdTipoDespesa = 4"
        ' Only fund histories that resolve to a fund code above 0 are kept, which also drops
        ' employees with no matching fund.
        modSULIB.glbSQL += "      and TFP.cdfundoprevidencia > 0 "
        modSULIB.glbSQL += "      and icm.tpCalculo = " & glfTpCalculo
        modSULIB.glbSQL += "      and "
        modSULIB.glbSQL += " ( "
        ' The movement verba must be one of the fund's discount verbas: regular payroll, 13th
        ' salary or holidays. For fund 1 the verba is translated through vinculoempregaticioverba,
        ' first for the employee's link and then for link 0. For funds above 1 the fund's own
        ' verba is used directly.
        modSULIB.glbSQL += "     (icm.cdVerba ="
        modSULIB.glbSQL += "         ("
        modSULIB.glbSQL += "             SELECT cdVerbaDestino"
        modSULIB.glbSQL += "             From vinculoempregaticioverba"
        modSULIB.glbSQL += "             Where cdVinculoEmpregaticio = VE.cdVinculoEmpregaticio"
        modSULIB.glbSQL += "               AND cdverbaorigem = TFP.cdverbadescfolha"
        modSULIB.glbSQL += "                 and tfp.cdFundoPrevidencia = 1"
        modSULIB.glbSQL += "             UNION"
        modSULIB.glbSQL += "             SELECT TFP1.cdverbadescfolha FROM TIPOFUNDOPREVIDENCIA TFP1"
        modSULIB.glbSQL += "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
        modSULIB.glbSQL += "             and TFP1.cdFundoprevidencia > 1 "
        modSULIB.glbSQL += "          )"
        modSULIB.glbSQL += "         OR icm.cdVerba ="
        modSULIB.glbSQL += "         ("
        modSULIB.glbSQL += "             SELECT cdVerbaDestino"
        modSULIB.glbSQL += "             From vinculoempregaticioverba"
        modSULIB.glbSQL += "             Where cdVinculoEmpregaticio = 0"
        modSULIB.glbSQL += "               AND cdverbaorigem = TFP.cdverbadescfolha"
        modSULIB.glbSQL += "                 and tfp.cdFundoPrevidencia = 1  "
        modSULIB.glbSQL += "             UNION"
        modSULIB.glbSQL += "             SELECT TFP1.cdverbadescfolha FROM TIPOFUNDOPREVIDENCIA TFP1"
        modSULIB.glbSQL += "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
        modSULIB.glbSQL += "             and TFP1.cdFundoprevidencia > 1 "
        modSULIB.glbSQL += "         )"
        modSULIB.glbSQL += "      )"
        modSULIB.glbSQL += "    OR (icm.cdVerba ="
        modSULIB.glbSQL += "         ("
        modSULIB.glbSQL += "             SELECT cdVerbaDestino"
        modSULIB.glbSQL += "             From vinculoempregaticioverba"
        modSULIB.glbSQL += "             Where cdVinculoEmpregaticio = VE.cdVinculoEmpregaticio"
        modSULIB.glbSQL += "               AND cdverbaorigem = TFP.cdVerbaDesc13Slr"
        modSULIB.glbSQL += "                 and tfp.cdFundoPrevidencia = 1"
        modSULIB.glbSQL += "             UNION"
        modSULIB.glbSQL += "             SELECT TFP1.cdVerbaDesc13Slr FROM TIPOFUNDOPREVIDENCIA TFP1"
        modSULIB.glbSQL += "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
        modSULIB.glbSQL += "             and TFP1.cdFundoprevidencia > 1 "
        modSULIB.glbSQL += "         )"
        modSULIB.glbSQL += "         OR icm.cdVerba ="
        modSULIB.glbSQL += "         ("
        modSULIB.glbSQL += "             SELECT cdVerbaDestino"
        modSULIB.glbSQL += "             From vinculoempregaticioverba"
        modSULIB.glbSQL += "             Where cdVinculoEmpregaticio = 0"
        modSULIB.glbSQL += "                AND cdverbaorigem = TFP.cdVerbaDesc13Slr"
        modSULIB.glbSQL += "                 and tfp.cdFundoPrevidencia = 1"
        modSULIB.glbSQL += "             UNION"
        modSULIB.glbSQL += "             SELECT TFP1.cdVerbaDesc13Slr FROM TIPOFUNDOPREVIDENCIA TFP1"
        modSULIB.glbSQL += "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
        modSULIB.glbSQL += "             and TFP1.cdFundoprevidencia > 1 "
        modSULIB.glbSQL += "         )"
        modSULIB.glbSQL += "       )"
        modSULIB.glbSQL += "    OR (icm.cdVerba ="
        modSULIB.glbSQL += "         ("
        modSULIB.glbSQL += "             SELECT cdVerbaDestino"
        modSULIB.glbSQL += "             From vinculoempregaticioverba"
        modSULIB.glbSQL += "             Where cdVinculoEmpregaticio = VE.cdVinculoEmpregaticio"
        modSULIB.glbSQL += "               AND cdverbaorigem = TFP.cdVerbaDescFerias"
        modSULIB.glbSQL += "                 and tfp.cdFundoPrevidencia = 1"
        modSULIB.glbSQL += "             UNION"
        modSULIB.glbSQL += "             SELECT TFP1.cdVerbaDescFerias FROM TIPOFUNDOPREVIDENCIA TFP1"
        modSULIB.glbSQL += "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
        modSULIB.glbSQL += "             and TFP1.cdFundoprevidencia > 1 "
        modSULIB.glbSQL += "         )"
        modSULIB.glbSQL += "         OR icm.cdVerba ="
        modSULIB.glbSQL += "         ("
        modSULIB.glbSQL += "             SELECT cdVerbaDestino"
        modSULIB.glbSQL += "             From vinculoempregaticioverba"
        modSULIB.glbSQL += "             Where cdVinculoEmpregaticio = 0"
        modSULIB.glbSQL += "                AND cdverbaorigem = TFP.cdVerbaDescFerias"
        modSULIB.glbSQL += "                 and tfp.cdFundoPrevidencia = 1"
        modSULIB.glbSQL += "             UNION"
        modSULIB.glbSQL += "             SELECT TFP1.cdVerbaDescFerias FROM TIPOFUNDOPREVIDENCIA TFP1"
        modSULIB.glbSQL += "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
        modSULIB.glbSQL += "             and TFP1.cdFundoprevidencia > 1 "
        modSULIB.glbSQL += "         )"
        modSULIB.glbSQL += "       )"
        modSULIB.glbSQL += " )"
        ' Same ff2 matching rules as the first branch, but keyed on TESTE.CDVERBA.
        modSULIB.glbSQL += "      ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = teste.dtlancamento and ff2.cdverba = teste.CDVERBA)"
        modSULIB.glbSQL += "    WHERE FF2.TPCALCULO = "
        If glfTpCalculo > 0 Then
            modSULIB.glbSQL &= glfTpCalculo
        Else
            modSULIB.glbSQL += " teste.tpCalculo "
        End If
        modSULIB.glbSQL += "           and vlBaseCalculo > 0"
        modSULIB.glbSQL += "      and ff2.vlcomplemento <> '' "
        modSULIB.glbSQL += "      and not (ff2.vlcomplemento like '%Dias%')"
        modSULIB.glbSQL += " ) TESTE2"
        ' Repeats the complement filter on the combined rows before grouping.
        modSULIB.glbSQL += " WHERE  (VLCOMPLEMENTO NOT LIKE '%Dias%' "
        modSULIB.glbSQL += "      and vlcomplemento <> '' )"
        ' vllotacao and cdVerba are grouping columns, so each sum only adds lines with the same
        ' amount and verba. Lines that differ only in columns left out of the grouping, such as
        ' cdVerbaRetencao, are added together.
        modSULIB.glbSQL += " GROUP BY    teste2.cdContaContabil, teste2.cdDespesa, teste2.CDFORNECEDOR, VLCOMPLEMENTO , teste2.CDLOCALCONTABIL, cdCategoriaRetencao, "
        modSULIB.glbSQL += " cdUnidadeGestora , CDFORNECEDORRetencao, cdCentroCusto, cdFonteRecurso, cdContaExercicioAPagar, cdUnidadeFinanceira, cdObjetoDespesa ,"
        modSULIB.glbSQL += " cdBancoCaixa , cdRegimePrevidenciario"
        modSULIB.glbSQL += "                             , cdAplicacao"
        modSULIB.glbSQL += "                             , CDCONVENIO"
        modSULIB.glbSQL += "                             ,    idEducacao"
        modSULIB.glbSQL += "                             ,  nrContrato"
        modSULIB.glbSQL += "                             , cdTCE"
        modSULIB.glbSQL += ", vllotacao "
        modSULIB.glbSQL += ", cdVerba "

        ' Grava12_Novo receives the rows in this order, grouped by management unit, account and
        ' expense, with cdDespesa descending.
        modSULIB.glbSQL += "      ORDER BY cdUnidadeGestora, cdcontacontabil, cddespesa DESC, cdfornecedor,  vlComplemento, vllotacao, cdlocalcontabil , cdContaExercicioAPagar  "
        ' A fresh container replaces the one created earlier, so that earlier instance is never
        ' used.
        locContainerIC = New clsContainer
        If locContainerIC.LoadFromSQL(modSULIB.glbSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ' OrElse skips Grava12_Novo for an empty result, and an empty result still counts as
            ' success. Otherwise success depends on Grava12_Novo, which gets the competence, the
            ' movement date and record type 12.
            If locContainerIC.EOF OrElse Me.Grava12_Novo(locContainerIC, parCompetencia, slSQL_DATA, 12) Then
                locContainerIC = Nothing
                locOK = True
            End If
        Else
            ' When LoadFromSQL returns False, the container is released and the method still
            ' returns True.
            locContainerIC = Nothing
            locOK = True
        End If

        Return locOK

    End Function


End Class
