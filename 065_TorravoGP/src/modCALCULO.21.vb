' Rebuilds one contract's férias acquisition period from the afastamento intervals that overlap a
' given period, and decides whether those intervals suspend the period or make it perdido.
' RefazPeriodoFeriasAfastamento first reads the group setup for the férias type. It then walks the
' overlapping intervals in start order, appends a record per counted interval to
' glfPeriodoAquisicaoFaltaAfast, and adds day counts into the groups of the last glbFerias entry.
' Its answer is one string of five fields joined by "@": start date, end date, motivo text, day
' count and event code. It reads glbDtRef and works through the shared recordsets snpWk and
' glbSnapShot.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports GP.Comum
Imports GP_cgi
Imports GARMETIX.Melderel.Classes
Imports GP.Extensoes.DBNullUtil
Imports GP.Dominio
Imports GP.DAO
Imports System.Linq.Enumerable
Imports System.Data.SqlTypes
Imports GP.Comum.DAODatabaseInterop
Imports VBR = VBLibrary.RecordsetUtils
Imports GP.Extensoes
Imports GP.Dominio.Constantes
Imports GARMETIX.GP.Utils.Helper
Imports GARMETIX.Melderel.Classes.Framework.ConfigData
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modCALCULO

    ''' <summary>
    ''' Returns "start@end@motivo@days@event". PdtInicioPeriodo and PdtFimPeriodo are passed ByVal,
    ''' so the steps below that move them to a following interval only change this call's copies. A
    ''' nonzero pEmRecursividade resets and reloads group data before any counting. At the end it
    ''' also keeps the loop's own day count when the group totals sum to zero.
    ''' </summary>
    Private Function RefazPeriodoFeriasAfastamento(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PdtInicioPeriodo As Object, ByVal PdtFimPeriodo As Object, ByVal pTpFerias As Short, Optional ByVal pEmRecursividade As Short = False) As String
        Dim vDtInicioPeriodoAquisicao As String = ""
        Dim vDtFimPeriodoAquisicao As String = ""
        ' First start date taken by any counted interval. It becomes the first field of the final
        ' result, even when a later gap moved vDtInicioPeriodoAquisicao forward.
        Dim vDtInicioAfastamentoRecursivo As String = ""
        Dim vNrQtdeDiasAfastam As Integer
        Dim vNrQtdeDiasPeriodoAquisicao As Integer
        Dim vNrQtdeDiasTotalAfastamento As Integer
        Dim vdiferencaDias As Integer
        Dim vNrQtdeDiasPerde As Integer
        Dim vnmMotivo As String = ""
        Dim vNrDiasPerdeAfast As Integer
        Dim vAfastamentoPerde As Boolean
        Dim vdsFormula As String = ""
        Dim vNaFerias As String = ""
        Dim vAfastamentoSuspende As Boolean
        Dim vAfastamentoPerdeFerias As String = ""
        Dim vCdEvento As Short
        Dim vAfastamentoSuspendeFerias As String = ""
        ' Set when a suspende interval is not found in any of the type's groups. The next interval
        ' that is found then restarts the acquisition start at its own dtInicioIntervalo and
        ' clears this flag.
        Dim vJaEntrou As Boolean
        ' Snapshot of vTempoSuspensao taken when a gap restarts the start date. It is added into
        ' the next vTempoSuspensao so earlier suspended days are carried forward.
        Dim vDiaContinuaNaComp As Short
        ' Once True it stays True. From then on every later interval restarts the start date at
        ' its own start, and closed suspende intervals add to vNrQtdeDiasAfastam instead of
        ' replacing it.
        Dim vMudaDtPeriodoAquisicao As Boolean
        ' Inclusive days of closed suspende intervals that matched no configured group. It is
        ' added to the final day count after the group totals.
        Dim vTempoSuspensao As Short
        Dim vCdAfastamento As Short

        Dim vProcuraProxIntervaloPerde As Boolean
        Dim snpWk1 As VBLibrary.DAORecordset
        Dim snpGrupo As VBLibrary.DAORecordset
        Dim vCdTipoContrato As Byte
        Dim vdtRescisao As String = ""
        Dim vAfastFeriasSabados As Integer
        Dim vNrDiasSuspende As Integer
        Dim vInGrupoTotalmenteSuspenso As Boolean
        Dim vNrDiasPerdeMotivo As Integer
        Dim strSQL As String

        ' In a recursive call the last glbFerias entry's afastamento total is zeroed and its
        ' groups are reloaded before the per-motivo sums below add into them again, so the days
        ' are counted from scratch.
        If pEmRecursividade Then
            glbFerias(UBound6(glbFerias, 1)).A_NrDiasAfastamento = 0
            Call RefazPeriodosFeriasCarregaArray_CarregaGrupo((pTpFerias))
        End If

        'IN0171-Tratar vários grupos por motivo de afastamento
        strSQL = " SELECT cdGrupo FROM InstalacaoFeriasGrupoAfast WHERE CdTipoFerias =  " & pTpFerias
        ' All counting runs only when the group query succeeds. If it fails, the function leaves
        ' without ever assigning its result.
        If funConsultaSQLEx(strSQL, 0, glbDatabaseEmpresaODBC, snpGrupo) Then
            vdsFormula = ""
            ' Builds a comma list of the type's group codes. For example, groups 3 and 7 give
            ' "3,7". The list stays empty when no group exists, and the group filters further down
            ' are then left out.
            Do While Not snpGrupo.EOF
                If Trim(vdsFormula) <> "" Then
                    vdsFormula = vdsFormula & ","
                End If
                vdsFormula = vdsFormula & snpGrupo("cdGrupo").Value
                snpGrupo.MoveNext()
            Loop
            snpGrupo.Close()
            'fim IN0171-Tratar vários grupos por motivo de afastamento

            strSQL = "SELECT MAX(cdGrupo) cdGrupo FROM InstalacaoFeriasGrupoAfast WHERE cdTipoFerias = " & pTpFerias
            Dim vSeqFuncional, iSellenor, iMot As Short
            Dim iApoio, vCdGrupo As Integer
            'IN0171-Tratar vários grupos por motivo de afastamento
            Dim vTotalGrupoPerdeAfast(supValorSQL(strSQL, 0, glbDatabaseEmpresaODBC, "cdGrupo", 1)) As Integer
            ' Holds, per group code, the last cdAfastamento seen in that group. The final loop
            ' passes it to VerificaDiasSuspendeAfastamento together with the group's day total.
            Dim vTotalAfastPerdeAfast(supValorSQL("SELECT top 1 cdgrupo FROM GRUPOFALTAAFAST order by CdGrupo desc", 0, glbDatabaseEmpresaODBC, "cdGrupo", 1)) As Integer
            'fim IN0171-Tratar vários grupos por motivo de afastamento
            RefazPeriodoFeriasAfastamento = ""
            vNrQtdeDiasAfastam = 0
            vNrQtdeDiasPeriodoAquisicao = 0
            vdiferencaDias = 0
            vnmMotivo = ""
            vCdEvento = 0
            vTempoSuspensao = 0
            vJaEntrou = False
            vDtInicioAfastamentoRecursivo = ""
            vMudaDtPeriodoAquisicao = False
            vDiaContinuaNaComp = 0

            ' Selects intervals of this contract that start inside the period, end inside it, are
            ' still open and started by its end, or end after its start and start by its end. The
            ' last case catches an interval that spans the whole period.
            strSQL = "SELECT HIS.cdMatricula, HIS.Sqcontrato, HIS.cdAfastamento, HIS.dtInicioIntervalo, HIS.dtFimIntervalo, HIS.sqIntervalo "
            strSQL = strSQL & " From HistoricoAfastamentoIntervalo HIS, MotivoAfastamentoIntervalo_Historico MOT"
            strSQL = strSQL & " Where (HIS.CdMatricula = " & pcdMatricula
            strSQL = strSQL & " And HIS.SqContrato = " & pSqContrato & ")"
            strSQL = strSQL & "   And (HIS.CdAfastamento = MOT.cdAfastamento "
            strSQL = strSQL & "    And HIS.sqIntervalo = MOT.sqIntervalo"
            strSQL = strSQL & ")"
            strSQL = strSQL & "   And ((HIS.DtInicioIntervalo "
            strSQL = strSQL & "         Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# "
            strSQL = strSQL & "             And #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#) "
            strSQL = strSQL & "     Or (HIS.DtFimIntervalo "
            strSQL = strSQL & "         Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# "
            strSQL = strSQL & "             And #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#) "
            strSQL = strSQL & "     Or (HIS.DtFimIntervalo Is null "
            strSQL = strSQL & "     And HIS.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#) "
            strSQL = strSQL & "     Or (HIS.DtFimIntervalo >  #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & "     And HIS.DtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"

            ' Pins one motivo history row per interval: the earliest competency later than the
            ' afastamento start or in its same month. If there is none, the row whose competency
            ' equals glbDtRef is used.
            strSQL = strSQL & "     And MOT.dtCompetencia = COALESCE(( Select MIN (dtCompetencia)"
            strSQL = strSQL & "                                 FROM motivoafastamentointervalo_historico MOT2"
            strSQL = strSQL & "                                WHERE MOT2.cdAfastamento = MOT.cdAfastamento "
            strSQL = strSQL & "                                  And ((MOT2.dtCompetencia > his.dtinicioafastamento) Or"
            strSQL = strSQL & "                                       (MONTH(MOT2.dtCompetencia) = MONTH( his.dtinicioafastamento) And"
            strSQL = strSQL & "                                         YEAR(MOT2.dtCompetencia) = YEAR( his.dtinicioafastamento)))),#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

            ' Ascending start order is what the gap test and the look-ahead to the next row rely
            ' on.
            strSQL = strSQL & " order by HIS.dtInicioIntervalo "
            ' snpWk is not declared in this function, so this query fills a recordset that lives
            ' outside it. The clones below read it by position.
            If funConsultaSQLEx(strSQL, 0, glbDatabaseEmpresaODBC, snpWk) Then
                If Not snpWk.EOF Then
                    Dim snpWk2, snpWk3 As VBLibrary.DAORecordset
                    Do While Not snpWk.EOF
                        'IN0171-Tratar vários grupos por motivo de afastamento
                        strSQL = "Select TOP 1 GRUPOFALTAAFASTITEM.cdGrupo FROM GRUPOFALTAAFASTITEM, InstalacaoFeriasGrupoAfast I "
                        strSQL = strSQL & " Where I.cdTipoFerias = " & pTpFerias
                        strSQL = strSQL & " And I.cdGrupo = GRUPOFALTAAFASTITEM.cdGrupo"
                        strSQL = strSQL & " And tpItem = 2 "
                        strSQL = strSQL & " And cdItem = " & snpWk("cdAfastamento").Value
                        strSQL = strSQL & " And sqIntervalo = " & snpWk("sqIntervalo").Value
                        strSQL = strSQL & " And I.inSuspende = 1 "
                        vCdGrupo = supValorSQL(strSQL, 0, glbDatabaseEmpresaODBC, "cdGrupo", 0)

                        'IN0171-Tratar vários grupos por motivo de afastamento
                        vTotalAfastPerdeAfast(vCdGrupo) = snpWk("cdAfastamento").Value
                        ' vAfastamentoPerde, vAfastamentoSuspende and vCdEvento are not assigned
                        ' anywhere else in this function. The branches below use whatever this
                        ' call leaves in them.
                        Call VerificaPerdeSuspendeAfastamento(Val(pTpFerias), snpWk("cdAfastamento").Value, vAfastamentoPerde, vAfastamentoSuspende, vCdEvento, 0)

                        vAfastamentoSuspendeFerias = If(Not vAfastamentoSuspende, "N", "S")
                        vAfastamentoPerdeFerias = If(Not vAfastamentoPerde, "N", "S")

                        ' An interval that neither perde nor suspende leaves no record and adds no
                        ' days.
                        If Not vAfastamentoPerde And Not vAfastamentoSuspende Then
                            GoTo ContinuaLacoPrincipal
                        End If

                        'Os dois ifs a seguir foi refeito, pois estava perdendo o dia do primero afastamento
                        'portanto pegava sempre o dia inicial do periodo de aquisicao
                        If Format6(snpWk("dtInicioIntervalo").Value, "yyyymmdd", 0, 0) < Format6(PdtInicioPeriodo, "yyyymmdd", 0, 0) Then
                            vDtInicioPeriodoAquisicao = PdtInicioPeriodo
                        Else
                            ' For the first counted interval, the start is that interval's own
                            ' start.
                            If Not IsDate6(vDtInicioPeriodoAquisicao) Then
                                vDtInicioPeriodoAquisicao = snpWk("dtInicioIntervalo").Value
                                If vDtInicioAfastamentoRecursivo = "" Then
                                    vDtInicioAfastamentoRecursivo = snpWk("dtInicioIntervalo").Value
                                End If
                            Else
                                ' Gap test against the previous interval's end. An end on day 10
                                ' with the next start on day 12 gives 2 - 1 = 1 > 0, so this is a
                                ' gap and the start moves. A next start on day 11 gives 0, so the
                                ' start is kept and the intervals join.
                                If DateDiff6("d", vDtFimPeriodoAquisicao, snpWk("dtInicioIntervalo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - 1 > 0 Or vMudaDtPeriodoAquisicao Then
                                    vDtInicioPeriodoAquisicao = snpWk("dtInicioIntervalo").Value
                                    vMudaDtPeriodoAquisicao = True
                                    ' The suspended time counted so far is saved so that a
                                    ' restarted span can carry it into the next vTempoSuspensao.
                                    vDiaContinuaNaComp = vTempoSuspensao
                                End If
                            End If
                            ' Keeps the earlier of the current start and this interval's start.
                            If Format6(snpWk("dtInicioIntervalo").Value, "yyyymmdd", 0, 0) < Format6(vDtInicioPeriodoAquisicao, "yyyymmdd", 0, 0) Then
                                vDtInicioPeriodoAquisicao = snpWk("dtInicioIntervalo").Value
                            End If
                        End If


                        If vDtInicioAfastamentoRecursivo = "" Then
                            vDtInicioAfastamentoRecursivo = vDtInicioPeriodoAquisicao
                        End If
                        'acrescentado pela CR 5346 08/2006 pois estava carregando cdMotivo Zerado
                        ReDim Preserve glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1) + 1)
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicioPeriodo = PdtInicioPeriodo
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).CdMotivo = snpWk("cdAfastamento").Value
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicio = vDtInicioPeriodoAquisicao
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtRef = glbDtRef
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsSituacao = "A"
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).inSuspendeFerias = vAfastamentoSuspendeFerias
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).inPerdeFerias = vAfastamentoPerdeFerias
                        ' Any nonzero event code from VerificaPerdeSuspendeAfastamento marks the
                        ' record "S" in inNaoAlteraPeriodoFerias.
                        If vCdEvento <> 0 Then
                            glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).inNaoAlteraPeriodoFerias = "S"
                        Else
                            glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).inNaoAlteraPeriodoFerias = "N"
                        End If

                        ' An open interval ends one day before the same day of the next month
                        ' after glbDtRef. With glbDtRef on day 1 of a 31-day month, that gives day
                        ' 31 of that month.
                        If Not IsDate6(snpWk("dtFimIntervalo").Value) Then
                            vDtFimPeriodoAquisicao = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                        Else
                            vDtFimPeriodoAquisicao = snpWk("dtFimIntervalo").Value
                        End If
                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim = vDtFimPeriodoAquisicao

                        ' Clamps the record's end to the period end. The "yyyy/mm/dd" text
                        ' compares in date order.
                        If Format6(glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                            glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim = PdtFimPeriodo
                        End If

                        ' Inclusive day count. A record from day 5 to day 14 gives 9 + 1 = 10.
                        ' When the end is not after the start, NrDias is left unset.
                        If Format6(glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim, "yyyy/mm/dd", 0, 0) > Format6(vDtInicioPeriodoAquisicao, "yyyy/mm/dd", 0, 0) Then
                            glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).NrDias = DateDiff6("d", vDtInicioPeriodoAquisicao, glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        End If

                        ' Cleared so that only a closed interval carries its real end into
                        ' PeriodoAquisicaoFinalizado.
                        vDtFimPeriodoAquisicao = ""
                        If IsDate6(snpWk("dtFimIntervalo").Value) Then
                            vDtFimPeriodoAquisicao = snpWk("dtFimIntervalo").Value
                            GoTo PeriodoAquisicaoFinalizado
                        End If


                        ' An open interval that only perde ends at the close of the reference
                        ' month and goes straight to the perde counting.
                        If vAfastamentoPerdeFerias = "S" And vAfastamentoSuspendeFerias = "N" Then
                            vDtFimPeriodoAquisicao = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                            GoTo PeriodoAquisicaoNaoFinalizado
                        End If

                        'periodos são divididos por motivos de afastamento, vamos dividir por grupo
                        If vAfastamentoSuspendeFerias = "S" Then
                            vnmMotivo = "Suspende"
                            strSQL = "Select GFAI.sqIntervalo from GRUPOFALTAAFASTITEM GFAI"
                            strSQL = strSQL & " INNER JOIN HistoricoAfastamentoIntervalo HAI  On (GFAI.cditem = HAi.cdAfastamento And gfai.sqIntervalo = hai.sqIntervalo )"
                            'SE FOR PARA SUSPENDER
                            strSQL = strSQL & " Where hai.cdAfastamento = " & snpWk("cdAfastamento").Value & " And hai.sqIntervalo = " & snpWk("sqIntervalo").Value
                            strSQL = strSQL & " And hai.cdMatricula = " & snpWk("cdMatricula").Value
                            strSQL = strSQL & " And hai.sqcontrato = " & snpWk("Sqcontrato").Value

                            ' Limits the match to the type's own groups, but only when vdsFormula
                            ' has any codes.
                            If Trim(vdsFormula) <> "" Then
                                strSQL &= " And GFAI.cdgrupo In (" & vdsFormula & ")"
                            End If

                            ' A failed query leaves the function with whatever result was last
                            ' assigned.
                            If Not funConsultaSQLEx(strSQL, 0, glbDatabaseEmpresaODBC, snpWk1) Then GoTo PulaAfasta
                            If Not snpWk1.EOF Then
                                ' A match that follows an unmatched interval restarts the start
                                ' date at this interval. The day count and this group's total
                                ' start again from zero.
                                If vJaEntrou Then
                                    vDtInicioPeriodoAquisicao = snpWk("dtInicioIntervalo").Value
                                    vJaEntrou = False
                                End If
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicio = vDtInicioPeriodoAquisicao
                                vNrQtdeDiasAfastam = 0

                                'IN0171-Tratar vários grupos por motivo de afastamento
                                vTotalGrupoPerdeAfast(vCdGrupo) = 0
                            Else
                                ' No configured group holds this interval, so the next matching
                                ' interval will restart the start date.
                                vJaEntrou = True
                            End If
                        End If
                        vDtFimPeriodoAquisicao = ""


                        ' The end field is empty, and the day count is whatever had built up when
                        ' this open interval was reached.
                        RefazPeriodoFeriasAfastamento = vDtInicioPeriodoAquisicao & "@" & vDtFimPeriodoAquisicao & "@Sem Retorno@" & vNrQtdeDiasAfastam & "@" & vCdEvento
                        ' Closing snpWk and leaving means any later rows are never read.
                        snpWk.Close()
                        GoTo PulaAfasta
PeriodoAquisicaoFinalizado:

                        ' Closed suspende interval: it is either counted into the day totals or,
                        ' when no configured group holds it, added to vTempoSuspensao.
                        If vAfastamentoSuspendeFerias = "S" Then 'SE OS AFASTAMENTOS SÃO DE PERDE SÓ POR SUSPESÃO DE FÉRIAS
                            vnmMotivo = "Suspende"
                            'SE FOR PARA SUSPENDER
                            strSQL = "Select distinct GFAI.sqIntervalo from GRUPOFALTAAFASTITEM GFAI"
                            strSQL = strSQL & " INNER JOIN HistoricoAfastamentoIntervalo HAI  On (GFAI.cditem = HAi.cdAfastamento And gfai.sqIntervalo = hai.sqIntervalo )"
                            strSQL = strSQL & " Where hai.cdAfastamento = " & snpWk("cdAfastamento").Value & " And hai.sqIntervalo = " & snpWk("sqIntervalo").Value
                            strSQL = strSQL & " And hai.cdMatricula = " & snpWk("cdMatricula").Value
                            strSQL = strSQL & " And hai.sqcontrato = " & snpWk("Sqcontrato").Value
                            If Trim(vdsFormula) <> "" Then
                                strSQL &= " And GFAI.cdgrupo In (" & vdsFormula & ")"
                            End If

                            If Not funConsultaSQLEx(strSQL, 0, glbDatabaseEmpresaODBC, snpWk1) Then GoTo PulaAfasta
                            If Not snpWk1.EOF Then
                                If vJaEntrou Then
                                    vDtInicioPeriodoAquisicao = snpWk("dtInicioIntervalo").Value
                                    vJaEntrou = False
                                End If
                                ' Suspended time from an unmatched interval already exists, so
                                ' from here on the counts add up instead of being replaced.
                                If Not vMudaDtPeriodoAquisicao And vTempoSuspensao > 0 Then
                                    vMudaDtPeriodoAquisicao = True
                                End If
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicio = vDtInicioPeriodoAquisicao
                            Else
                                vJaEntrou = True
                                ' Overwrites, not adds. A span from day 1 to day 10 with
                                ' vDiaContinuaNaComp = 3 gives 10 + 3 = 13.
                                vTempoSuspensao = DateDiff6("d", vDtInicioPeriodoAquisicao, vDtFimPeriodoAquisicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 + vDiaContinuaNaComp

                            End If
                            ' vNrQtdeDiasAfastam counts from the acquisition start, but the group
                            ' total counts from the interval's own start. If the start was clamped
                            ' to day 1 and the interval runs from day 3 to day 12, the first gets
                            ' 12 days and the group gets 10.
                            If vJaEntrou = False Then
                                If vMudaDtPeriodoAquisicao Then
                                    vNrQtdeDiasAfastam = vNrQtdeDiasAfastam + (DateDiff6("d", vDtInicioPeriodoAquisicao, vDtFimPeriodoAquisicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                                    vTotalGrupoPerdeAfast(vCdGrupo) = vTotalGrupoPerdeAfast(vCdGrupo) + (DateDiff6("d", snpWk("dtInicioIntervalo").Value, vDtFimPeriodoAquisicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                                Else
                                    vNrQtdeDiasAfastam = DateDiff6("d", vDtInicioPeriodoAquisicao, vDtFimPeriodoAquisicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                    vTotalGrupoPerdeAfast(vCdGrupo) = vTotalGrupoPerdeAfast(vCdGrupo) + (DateDiff6("d", snpWk("dtInicioIntervalo").Value, vDtFimPeriodoAquisicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                                End If
                            End If
                            'IN0171-Tratar vários grupos por motivo de afastamento
                            vCdAfastamento = snpWk("cdAfastamento").Value
                        End If

PeriodoAquisicaoNaoFinalizado:
                        ' Reset for each row, so only this row's perde result drives the checks
                        ' further down.
                        vNrQtdeDiasPerde = 0

                        ' Counts the part of this interval that falls inside the period. The span
                        ' runs from vNaFerias to vdtRescisao.
                        If vAfastamentoPerdeFerias = "S" Then 'SE OS AFASTAMENTOS SÃO DE PERDE SÓ POR SUSPENSÃO DE FÉRIAS
                            If Format6(vDtInicioPeriodoAquisicao, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                                ' The span begins at the period start if the acquisition start
                                ' lies before it. After a restart, or when the acquisition start
                                ' is earlier than this interval, it begins at the interval start
                                ' instead.
                                vNaFerias = PdtInicioPeriodo
                            Else
                                If vMudaDtPeriodoAquisicao Then
                                    vNaFerias = snpWk("dtInicioIntervalo").Value
                                ElseIf Format6(vDtInicioPeriodoAquisicao, "yyyy/mm/dd", 0, 0) < Format6(snpWk("dtInicioIntervalo").Value, "yyyy/mm/dd", 0, 0) Then
                                    vNaFerias = snpWk("dtInicioIntervalo").Value
                                Else
                                    vNaFerias = vDtInicioPeriodoAquisicao
                                End If
                            End If
                            ' The span ends at the period end if the acquisition end passes it.
                            ' Otherwise it ends at the interval end, or at the close of the
                            ' reference month when the interval is open.
                            If Format6(vDtFimPeriodoAquisicao, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                                vdtRescisao = PdtFimPeriodo
                            Else
                                If Not IsNull(snpWk("dtFimIntervalo").Value) Then
                                    vdtRescisao = snpWk("dtFimIntervalo").Value
                                Else
                                    vdtRescisao = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                End If
                            End If

                            ' Inclusive days: day 3 to day 12 gives 10. The running
                            ' vNrQtdeDiasPeriodoAquisicao total across rows is later compared with
                            ' 365.
                            vdiferencaDias = DateDiff6("d", vNaFerias, vdtRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            vNrQtdeDiasPeriodoAquisicao = vNrQtdeDiasPeriodoAquisicao + (DateDiff6("d", vNaFerias, vdtRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)

                            vNrQtdeDiasPerde = 0
                            'CR_7763 alteracao de forma que para saber se a licenca a saude alem de entra nas dataterminoferias
                            'apos afastamento maternidade ela tambem tem que ter zerado o dia de iniciocalculo-INS 9393 85
                            vSeqFuncional = UBound6(glbFerias, 1)
                            ' Every Tipo "2" motivo matching this cdAfastamento and sqIntervalo
                            ' gets the span's days. If it sits in two groups, A_NrDiasAfastamento
                            ' receives the days twice, once per match.
                            For iSellenor = 1 To UBound6(glbFerias(vSeqFuncional).A_Grupo, 1)
                                For iMot = 1 To UBound6(glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo, 1)
                                    If glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).Tipo = "2" And
                                        glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).item = snpWk("cdAfastamento").Value And
                                        glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).Intervalo = snpWk("sqIntervalo").Value Then
                                        glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).nrDias = glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).nrDias + vdiferencaDias
                                        glbFerias(vSeqFuncional).A_NrDiasAfastamento = glbFerias(vSeqFuncional).A_NrDiasAfastamento + vdiferencaDias

                                        If glbFerias(vSeqFuncional).A_Grupo(iSellenor).inPerde Then
                                            glbFerias(vSeqFuncional).A_Grupo(iSellenor).NrDiasPerde = glbFerias(vSeqFuncional).A_Grupo(iSellenor).NrDiasPerde + vdiferencaDias
                                        End If
                                        If glbFerias(vSeqFuncional).A_Grupo(iSellenor).inSuspende Then
                                            glbFerias(vSeqFuncional).A_Grupo(iSellenor).NrDiasSuspende = glbFerias(vSeqFuncional).A_Grupo(iSellenor).NrDiasSuspende + vdiferencaDias
                                        End If
                                    End If
                                Next
                            Next

                            ' Second pass, over perde groups only. It reads each group's
                            ' accumulated NrDiasPerde, so totals built up over earlier rows count
                            ' too.
                            For iSellenor = 1 To UBound6(glbFerias(vSeqFuncional).A_Grupo, 1)
                                If glbFerias(vSeqFuncional).A_Grupo(iSellenor).inPerde Then
                                    For iMot = 1 To UBound6(glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo, 1)
                                        If glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).Tipo = "2" And
                                            glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).item = snpWk("cdAfastamento").Value And
                                            glbFerias(vSeqFuncional).A_Grupo(iSellenor).Motivo(iMot).Intervalo = snpWk("sqIntervalo").Value Then
                                            ' Each matching motivo overwrites vNrQtdeDiasPerde.
                                            ' Unless the break below fires, the last match decides
                                            ' the value used afterwards.
                                            vNrQtdeDiasPerde = VerificaDiasPerdeAfastamento(pTpFerias, glbFerias(vSeqFuncional).A_Grupo(iSellenor).NrDiasPerde, snpWk("cdAfastamento").Value, False)

                                            'IN0171-Tratar vários grupos por motivo de afastamento
                                            If vNrQtdeDiasPerde > 0 Then
                                                glbFerias(vSeqFuncional).A_Grupo(iSellenor).PERDEU = True

                                                ' Keeps the largest forfeited count seen on the
                                                ' entry.
                                                If glbFerias(vSeqFuncional).A_NrDiasPerdeAfastamento < vNrQtdeDiasPerde Then
                                                    glbFerias(vSeqFuncional).A_NrDiasPerdeAfastamento = vNrQtdeDiasPerde
                                                End If
                                                ' Pushing iSellenor past the bound also ends the outer
                                                ' loop after Exit For. Only the first group that
                                                ' yields forfeited days is marked and counted.
                                                iSellenor = UBound6(glbFerias(vSeqFuncional).A_Grupo, 1) + 1
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                            Next

                            ' Compares the forfeited days with the threshold from
                            ' VerificaDiasFeriasDireito for this cdAfastamento. Reaching it makes
                            ' the motivo "Perde" and ends the call with that result.
                            If vNrQtdeDiasPerde > 0 Then
                                vNrDiasPerdeMotivo = VerificaDiasFeriasDireito(pTpFerias, 0, snpWk("cdAfastamento").Value, 0)

                                If vNrQtdeDiasPerde >= vNrDiasPerdeMotivo Then
                                    vnmMotivo = "Perde"
                                    ' When the acquisition span began at the period start, the
                                    ' code looks for an afastamento that starts the day right
                                    ' after the span's end, so the end can run on through it.
                                    If Format6(vDtInicioPeriodoAquisicao, "yyyy/mm/dd", 0, 0) = Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                                        vdtRescisao = PdtFimPeriodo

                                        ' Only afastamentos whose motivo is a tpItem 2 item in one
                                        ' of this type's groups qualify as the continuation.
                                        strSQL = String.Format(vbCrLf &
                                            "                                    SELECT dtInicioAfastamento, dtfimAfastamento, cdMotivoAfastamento " & vbCrLf &
                                            "                                    FROM Historicoafastamento" & vbCrLf &
                                            "                                    WHERE cdMatricula = {0}" & vbCrLf &
                                            "                                        AND sqcontrato = {1}" & vbCrLf &
                                            "                                        AND dtInicioAfastamento = '{2}'" & vbCrLf &
                                            vbTab & "                                    AND cdMotivoAfastamento IN" & vbCrLf &
                                            vbTab & vbTab & "                                   (SELECT DISTINCT cdItem" & vbCrLf &
                                            vbTab & vbTab & vbTab & "                                FROM GrupoFaltaAfastItem G" & vbCrLf &
                                            vbTab & vbTab & vbTab & "                                INNER JOIN InstalacaoFeriasGrupoAfast I ON I.cdGrupo = G.CdGrupo" & vbCrLf &
                                            vbTab & vbTab & vbTab & "                                WHERE I.cdTipoFerias = {3} AND G.tpItem = 2)",
                                            snpWk("cdMatricula").Value, snpWk("Sqcontrato").Value, Format6(DateAdd6("D", 1, vDtFimPeriodoAquisicao), "mm/dd/YYYY", 0, 0), pTpFerias)

                                        If Not funConsultaSQLEx(strSQL, 0, glbDatabaseEmpresaODBC, glbSnapShot) Then GoTo PulaAfasta

                                        ' Found: the period end moves to that afastamento's end,
                                        ' or to the close of the reference month when it is open.
                                        If Not glbSnapShot.EOF Then
                                            If Not IsNull(glbSnapShot("dtFimAfastamento").Value) Then
                                                PdtFimPeriodo = glbSnapShot("dtFimAfastamento").Value

                                                vDtFimPeriodoAquisicao = BuscaDataFimAfastamentosContinuosNaPerdadoPeriodoFerias(snpWk("cdMatricula").Value, snpWk("Sqcontrato").Value, vDtFimPeriodoAquisicao, glbSnapShot("cdMotivoAfastamento").Value)
                                            Else
                                                PdtFimPeriodo = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                            End If

                                            ' Once the counted spans reach 365 days, the
                                            ' acquisition end becomes the continuing afastamento's
                                            ' end (or the close of the reference month).
                                            If vNrQtdeDiasPeriodoAquisicao >= 365 Then
                                                If Not IsNull(glbSnapShot("dtFimAfastamento").Value) Then
                                                    vDtFimPeriodoAquisicao = glbSnapShot("dtFimAfastamento").Value
                                                Else
                                                    vDtFimPeriodoAquisicao = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                                End If
                                            End If
                                        Else
                                            ' No continuing afastamento, so the next interval row
                                            ' is checked instead.
                                            vdtRescisao = DateAdd6("D", 1, vDtFimPeriodoAquisicao)
                                            snpWk2 = snpWk.Clone
                                            ' Advances the clone to the row just after snpWk's
                                            ' current one. It also stops at the last record or at
                                            ' EOF. With snpWk at position 2 of 5, the clone stops
                                            ' at position 3.
                                            Do Until snpWk2.AbsolutePosition > snpWk.AbsolutePosition Or (snpWk2.AbsolutePosition + 1) >= snpWk.RecordCount Or snpWk2.EOF
                                                snpWk2.MoveNext()
                                            Loop
                                            ' When the next row starts exactly the day after the
                                            ' span's end, the period moves to that row and the
                                            ' main loop resumes. Its MoveNext then lands on that
                                            ' same row.
                                            If vdtRescisao = snpWk2("dtInicioIntervalo").Value Then
                                                PdtInicioPeriodo = snpWk2("dtInicioIntervalo").Value
                                                If Not IsNull(snpWk2("dtFimIntervalo").Value) Then
                                                    PdtFimPeriodo = snpWk2("dtFimIntervalo").Value
                                                Else
                                                    PdtFimPeriodo = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                                End If
                                                snpWk2.Close()
                                                GoTo ContinuaLacoPrincipal
                                            End If

                                        End If


                                    Else
                                        ' The span began after the period start. When its end
                                        ' reaches the period end, any afastamento starting the
                                        ' next day is sought, with no motivo filter here.
                                        If Format6(vDtFimPeriodoAquisicao, "yyyy/mm/dd", 0, 0) >= Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                                            vdtRescisao = PdtFimPeriodo
                                            strSQL = "Select top 1 dtInicioAfastamento , dtfimAfastamento, cdMotivoAfastamento from Historicoafastamento "
                                            strSQL = strSQL & " Where cdMatricula = " & snpWk("cdMatricula").Value
                                            strSQL = strSQL & " And sqcontrato = " & snpWk("Sqcontrato").Value
                                            strSQL = strSQL & " And dtInicioAfastamento = #" & Format6(DateAdd6("D", 1, vDtFimPeriodoAquisicao), "mm/dd/YYYY", 0, 0) & "#"
                                            If Not funConsultaSQLEx(strSQL, 0, glbDatabaseEmpresaODBC, glbSnapShot) Then GoTo PulaAfasta
                                            If Not glbSnapShot.EOF Then
                                                If Not IsNull(glbSnapShot("dtFimAfastamento").Value) Then
                                                    PdtFimPeriodo = glbSnapShot("dtFimAfastamento").Value
                                                    vDtFimPeriodoAquisicao = BuscaDataFimAfastamentosContinuosNaPerdadoPeriodoFerias(snpWk("cdMatricula").Value, snpWk("Sqcontrato").Value, vDtFimPeriodoAquisicao, glbSnapShot("cdMotivoAfastamento").Value)
                                                Else
                                                    PdtFimPeriodo = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                                End If
                                                PdtFimPeriodo = glbSnapShot("dtFimAfastamento").Value
                                                If vNrQtdeDiasPeriodoAquisicao >= 365 Then
                                                    If Not IsNull(glbSnapShot("dtFimAfastamento").Value) Then
                                                        vDtFimPeriodoAquisicao = glbSnapShot("dtFimAfastamento").Value
                                                    Else
                                                        vDtFimPeriodoAquisicao = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' The span ends before the period end, so the next
                                            ' interval row is checked for a start on the following
                                            ' day.
                                            If Format6(vDtFimPeriodoAquisicao, "yyyy/mm/dd", 0, 0) < Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) And Not snpWk.EOF Then
                                                vdtRescisao = DateAdd6("D", 1, vDtFimPeriodoAquisicao)
                                                snpWk3 = snpWk.Clone
                                                Do Until snpWk3.AbsolutePosition > snpWk.AbsolutePosition Or (snpWk3.AbsolutePosition + 1) >= snpWk.RecordCount Or snpWk3.EOF
                                                    snpWk3.MoveNext()
                                                Loop
                                                If vdtRescisao = snpWk3("dtInicioIntervalo").Value Then
                                                    ' A next row starting the day after the span extends
                                                    ' the end through
                                                    ' BuscaDataFimAfastamentosContinuosNaPerdadoPeriodoFerias.
                                                    ' The call then returns a "Perde" result at once.
                                                    If DateAdd6("D", 1, vDtFimPeriodoAquisicao) = CDate(vdtRescisao) Then
                                                        vDtFimPeriodoAquisicao = BuscaDataFimAfastamentosContinuosNaPerdadoPeriodoFerias(snpWk("cdMatricula").Value, snpWk("Sqcontrato").Value, vDtFimPeriodoAquisicao, snpWk("cdAfastamento").Value)

                                                        RefazPeriodoFeriasAfastamento = vDtInicioPeriodoAquisicao & "@" & vDtFimPeriodoAquisicao & "@" & vnmMotivo & "@" & vNrQtdeDiasPerde & "@" & vCdEvento
                                                        GoTo PulaAfasta
                                                    End If
                                                    PdtInicioPeriodo = snpWk3("dtInicioIntervalo").Value
                                                    If Not IsNull(snpWk3("dtFimIntervalo").Value) Then
                                                        PdtFimPeriodo = snpWk3("dtFimIntervalo").Value
                                                    Else
                                                        PdtFimPeriodo = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                                    End If
                                                    snpWk3.Close()
                                                    GoTo ContinuaLacoPrincipal
                                                End If
                                                snpWk3.Close()
                                                ' No row continues the span, so the reported start
                                                ' falls back to the period start.
                                                vDtInicioPeriodoAquisicao = PdtInicioPeriodo
                                            End If
                                        End If
                                    End If
                                    ' Forfeiture result: start, end, "Perde", forfeited days and
                                    ' event code. snpWk is closed, so later rows are not read.
                                    RefazPeriodoFeriasAfastamento = vDtInicioPeriodoAquisicao & "@" & vDtFimPeriodoAquisicao & "@" & vnmMotivo & "@" & vNrQtdeDiasPerde & "@" & vCdEvento
                                    snpWk.Close()
                                    GoTo PulaAfasta
                                Else 'SE NENHUM MOTIVO FOI ACIMA DO PERCENTUAL QUE ZERA AS FÉRIAS
                                    ' Days were forfeited, but fewer than the threshold, so the
                                    ' motivo is recorded as "Sem Afastamento".
                                    vnmMotivo = "Sem Afastamento"
                                End If
                            Else
                                ' Only fills an empty motivo, so a "Suspende" set earlier for this
                                ' row stays.
                                If vnmMotivo = "" Then vnmMotivo = "Sem Afastamento"
                            End If
                        End If

' Skipped rows, rows that finished counting and the continue-with-next-interval jumps all end at
' this MoveNext.
ContinuaLacoPrincipal:
                        snpWk.MoveNext()
                    Loop

                    'IN0171-Tratar vários grupos por motivo de afastamento
                    vTotalGrupoPerdeAfast(0) = 0
                    For iApoio = 1 To UBound6(vTotalGrupoPerdeAfast, 1)
                        If vTotalGrupoPerdeAfast(iApoio) <> 0 Then
                            vTotalGrupoPerdeAfast(0) = vTotalGrupoPerdeAfast(0) + VerificaDiasSuspendeAfastamento(pTpFerias, vTotalGrupoPerdeAfast(iApoio), vTotalAfastPerdeAfast(iApoio), iApoio)
                        End If
                    Next
                    ' In a recursive call where the groups sum to zero, the loop's own
                    ' vNrQtdeDiasAfastam is kept. Otherwise it is replaced: a group sum of 20 with
                    ' vTempoSuspensao 5 gives 25.
                    If Not pEmRecursividade Or vTotalGrupoPerdeAfast(0) <> 0 Then
                        vNrQtdeDiasAfastam = vTotalGrupoPerdeAfast(0)
                        If vTempoSuspensao > 0 Then
                            vNrQtdeDiasAfastam = vNrQtdeDiasAfastam + vTempoSuspensao
                        End If
                    End If
                    ' The end field is whatever the last processed row left in
                    ' vDtFimPeriodoAquisicao.
                    RefazPeriodoFeriasAfastamento = vDtInicioAfastamentoRecursivo & "@" & vDtFimPeriodoAquisicao & "@" & vnmMotivo & "@" & vNrQtdeDiasAfastam & "@" & vCdEvento
                Else
                    ' No overlapping interval was found, and both counters are still zero, so the
                    ' result reads "@@Sem Afastamento@0@0".
                    RefazPeriodoFeriasAfastamento = "@@" & "Sem Afastamento" & "@" & vNrQtdeDiasAfastam & "@" & vCdEvento
                End If
                snpWk.Close()
            End If
        End If
' Every early exit lands here. The function returns the last value assigned to its name.
PulaAfasta:

    End Function
End Module
