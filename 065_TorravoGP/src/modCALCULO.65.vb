' Helpers for a payroll calculation run. They reset and finalise shared per-employee state, show
' progress on a form, detect other contracts of the same person rescinded in the same month, list
' the months in which vacation concessions start, and fold vacation entries from FichaFinanceira
' into the in-memory verba array. Most of them work through module and global variables such as
' sncFuncionario, glbSQL, glbSnapShot, snpWork2 and arrayVerbaFicha. sncFuncionario must therefore
' already point at the current employee. subZeraVariaveisInicioCalculo sets LocNaoCalcula and
' glcIgnoraCalculo to zero, and subTrataVariaveisProcessamentoFinal later reads them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Data.OleDb
Imports SULibrary
Imports GP
Imports GP.Calculo
Imports GP.Extensoes
Imports GARMETIX.GP.Utils
Imports LayoutsESocial

Partial Module modCALCULO

    '--------------------------------------------------------------


    '--------------------------------------------------------------


    Public Sub subTrataVariaveisProcessamentoFinal()
        ' Empties the verba array so values from this employee cannot carry over into the next
        ' one.
        Call LimpaArrayVerbaFicha()
        ' glcHouveFuncionarioSemCalculo is set to -1 (True) only when the employee was not blocked
        ' by LocNaoCalcula and glcIgnoraCalculo is nonzero. It is never cleared here, so it stays
        ' set for the rest of the run.
        If LocNaoCalcula = 0 Then
            If glcIgnoraCalculo Then glcHouveFuncionarioSemCalculo = -1
        End If
        glfRestituicaoPagtoIndevido = Nothing
    End Sub

    Public Sub subTrataVariaveisProcessamentoInicio(ByVal PForm As Object)
        Dim vlTotal As Double
        ' GetTickCount counts milliseconds, so the difference is divided by 1000 to get the
        ' seconds spent on the previous employee. On the first call locTempoInicial is zero and
        ' the value shown is 0.
        If locTempoInicial Then
            locTempoAtual = (GetTickCount() - locTempoInicial) / 1000
        Else
            locTempoAtual = 0
        End If
        locTempoInicial = GetTickCount()
        locQtdeProcessados += 1
        ' PForm is late-bound, which Option Strict Off allows, so it must expose pnlFuncionario
        ' with a Caption property. The caption shows the run start time, the count processed
        ' against locTotalFunc, the current matricula and contract, and the seconds for the
        ' previous employee.
        PForm.pnlFuncionario.Caption = "Início:" & VB6Methods.Format6(locInicio, "hh:nn:ss", 0, 0) & "  " & _
         "Calculados (" & locQtdeProcessados & " de " & locTotalFunc & ")" & _
         "  Matr:" & sncFuncionario!cdMatricula.Value & "/" & sncFuncionario!Sqcontrato.Value & _
         "  Segundos: " & locTempoAtual
    End Sub


    Sub subVerificaContratoRescindidoMesComplementar(ByVal pPessoa As Integer, ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PData As String)
        ' Runs only for calculation option 3. Every other option leaves GlfMultiContratoRescindico
        ' unchanged.
        If GlcOpcaoCalculo <> 3 Then Exit Sub
        Dim vltabCargo As Double
        Dim vlsnpWork As DAORecordset
        Dim vlsnpWorkGr As DAORecordset
        Dim vlResultCmp()
        Dim vlResult As DAORecordset
        Dim I As Integer
        If sncFuncionario!TemMultiContrato.Value > 0 Then


            ' Looks for contracts of the same person that were rescinded in the month and year of
            ' PData. The OR clause excludes only the exact matricula/contract pair being
            ' calculated, so a different contract under the same matricula still counts.
            glbSQL = "Select cdMatricula from Funcionario"
            glbSQL = glbSQL & " where cdPessoa = " & pPessoa
            glbSQL = glbSQL & " and month(dtRescisao) = " & VB.Month(CDate(PData))
            glbSQL = glbSQL & " and year(dtRescisao) = " & VB.Year(CDate(PData))
            glbSQL = glbSQL & " and (Funcionario.cdMatricula <> " & PMatricula
            glbSQL = glbSQL & " or Funcionario.sqContrato <> " & PContrato & ")"
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynaset, glbPlataforma)

            ' The result is read from glbSnapShot. When at least one such contract exists,
            ' encargos from earlier payrolls of the other contracts are fetched for PData with
            ' code 9, and the flag is set to -1 (True).
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar(PData, 9)
                GlfMultiContratoRescindico = -1
            Else
                glbSnapShot.Close()
            End If
        End If
    End Sub

    Public Sub subVerificaFeriasPeriodo(ByVal PContainer As clsContainer, ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PDataInicio As String, ByVal PDataFim As String)
        ' Fills PContainer with the distinct month/year pairs of concession starts for this
        ' contract, excluding concession type 'R'.
        glbSQL = "Select distinct month(dtInicioConcessao) as MesInicio, year(dtInicioConcessao) as AnoInicio from PeriodoConcessao"
        glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & pSqContrato & ")"
        ' The range runs from day 1 of PDataInicio's month to the last day of PDataFim's month.
        ' The end is found by adding one month to day 1 of PDataFim's month and subtracting one
        ' day, so a start in March and an end in May cover all of March through May. Dates are
        ' written as #mm/dd/yyyy# literals.
        glbSQL = glbSQL & " and (PeriodoConcessao.dtInicioConcessao Between " & _
                              " #" & VB6Methods.Format6("01/" & VB6Methods.Format6(PDataInicio, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & _
                              " and" & " #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & _
                                                 VB6Methods.Format6(PDataFim, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and inTipoConcessao <> 'R'"

        Call PContainer.loadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)

    End Sub

    Public Sub SubZeraVariaveisAliquotaIRRF()
        GlfAliquotaIRRFPensaoFolha = 0
        GlfAliquotaIRRFPensaoFerias = 0
        GlfAliquotaIRRFPensaoDecimo = 0
    End Sub

    ''' <summary>
    ''' Puts per-employee flags, rescission dates and counters back to their defaults before an
    ''' employee is calculated.
    ''' </summary>
    Public Sub subZeraVariaveisInicioCalculo()
        glcIgnoraCalculo = 0
        LocNaoCalcula = 0
        locInMovtoHrsJornada_I = 0
        glcDtRescisao = ""
        glcDtCalcRescisao = ""
        glcDtSaldoSalario = ""
        glcRegistroResc = 0
        locRescInPagtoJuntoFolha = "N"
        locTpAvisoPrevio = "N"
        GlfinRecolheuINSSEmpresa13 = 0
        locInSaldoSalario = "N"
        locInSaldoSalarioAnalitico = "N"
        locInRecolheGRFC = "N"
        locVlrVerbaRescisaoComSq_0 = 0
        locHrsMvtoVerba2100 = 0
        locNrDiasTrabContrSindical = 0
        locNrDiasAfastContrSindical = 0
        locTemAfastMaternidadeMes = False
        glcDataCalculo = locGlcDataCalculo
        locVerbasEncargos = ""
        locinAjusteVerbasCalendFaltas = 0
        ' Starts from the installation flag but forces it to 0 when TemMultiContrato is negative
        ' and the installation flag is nonzero.
        locinNaoTransitaRescFolha = snpInstalacaoGeral!inNaoTransitaRescFolha.Value
        locFL_PAGTO_MOVIMENTACAO_V3 = 0
        If (sncFuncionario!TemMultiContrato.Value < 0) And (snpInstalacaoGeral!inNaoTransitaRescFolha.Value) Then
            locinNaoTransitaRescFolha = 0
        End If
        ' This assignment overrides the one made from locGlcDataCalculo above, so glcDataCalculo
        ' ends up holding GlfDataCalculoAux.
        glcDataCalculo = GlfDataCalculoAux
        GlfNaoGerouMedias = False
        dtMatrizInstalacaoCalendario = ""
    End Sub

    Public Sub CarregaQIQM3370()

    End Sub

    Public Sub TransitaFeriasnaFolhaRescisao(ByVal PDataInicio, ByVal PDataPgto, ByVal pNrPeriodo)
        Dim UltDiaMes As String
        Dim vlTotal As Double

        ' Both dates are reduced to day 1 of their month in dd/mm/yyyy form, so each one becomes a
        ' whole-month window in the query below.
        PDataInicio = VB6Methods.Format6("01/" & Month(CDate(PDataInicio)) & "/" & Year(CDate(PDataInicio)), "dd/mm/yyyy", 0, 0)
        PDataPgto = VB6Methods.Format6("01/" & Month(CDate(PDataPgto)) & "/" & Year(CDate(PDataPgto)), "dd/mm/yyyy", 0, 0)

        glbSQL = "SELECT * FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario!cdMatricula.Value
        glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")"
        glbSQL = glbSQL & " and (((dtCompetencia "
        glbSQL = glbSQL & "        Between #" & VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "            and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or  (dtPagamento "
        glbSQL = glbSQL & "        Between #" & VB6Methods.Format6(PDataPgto, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "           and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy", 0, 0) & "#))"
        ' Selects calculation type 3 rows for the current employee and contract, limited to
        ' vacation period pNrPeriodo, whose competence falls in PDataInicio's month or whose
        ' payment falls in PDataPgto's month. If the recordset cannot be created, nothing is
        ' changed.
        glbSQL = glbSQL & "   and tpCalculo = 3 and sqHabilitacao = " & pNrPeriodo & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynaset, glbPlataforma, snpWork2) Then Exit Sub
        Do While Not snpWork2.EOF
            ' Each cdVerba returned must have an entry in arrayVerbaApontador, because its
            ' Apontador is the slot used in arrayVerbaFicha.
            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(snpWork2!cdVerba.Value).Apontador).cdverbaDestino
            locVerbaTransita = snpWork2!cdVerba.Value
            ' Verbas 1307 and 1324 are skipped, as is any verba whose category is not "F". The
            ' jump to proximo makes sure the recordset still advances.
            If (snpWork2!cdVerba.Value = 1307) _
             Or (snpWork2!cdVerba.Value = 1324) _
             Or (arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value <> "F") Then
                GoTo proximo
            End If
            If (snpWork2!cdVerba.Value = 1245) _
                 Or (snpWork2!cdVerba.Value = 1208) _
                          Or (arrayVerbaFicha(arrayVerbaApontador(snpWork2!cdVerba.Value).Apontador).cdverbaOrigem = 1208) Then
                If locVerbaTransita <= 0 Then
                    GoTo proximo
                End If
            End If
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).qtIntegral += snpWork2!qtIntegral.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).QtMensal += snpWork2!QtMensal.Value
            ' A slot with no monthly value has its integral value zeroed before the row's values
            ' are added, so older integral amounts are not added to it.
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal = 0 Then
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral = 0
            End If
            ' Retification "B" rows are routed by verba. Verba 1007 is credited to verba 1008's
            ' integral and auxiliary values only. Category "V" rows go into integral/monthly when
            ' the current snpWorkFerias row has InPagtoFolha "S", and otherwise into the C column
            ' and locVlrVantagem_C. snpWorkFerias must therefore be positioned by the caller.
            If snpWork2!inRetificacao.Value = "B" Then
                If locVerbaTransita = 1007 Then
                    arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlIntegral += snpWork2!vlMensal.Value
                    arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlAuxiliar += snpWork2!vlMensal.Value
                    GoTo proximo
                End If
                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Or _
                     arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V" Then
                    If snpWorkFerias!InPagtoFolha.Value = "S" Then
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += snpWork2!vlIntegral.Value
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += snpWork2!vlMensal.Value
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += snpWork2!vlMensal.Value
                        locVlrVantagem_C += snpWork2!vlMensal.Value
                    End If
                Else
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += snpWork2!vlIntegral.Value
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += snpWork2!vlMensal.Value
                End If
            ElseIf snpWork2!inRetificacao.Value = "D" Then
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralD += snpWork2!vlMensal.Value
                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
                    locVlrVantagem_D += snpWork2!vlMensal.Value
                End If
            Else
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += snpWork2!vlMensal.Value
                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
                    locVlrVantagem_C += snpWork2!vlMensal.Value
                End If
            End If
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlAuxiliar += snpWork2!vlAuxiliar.Value
            ' vlComplemento is overwritten rather than summed, so when several rows hit the same
            ' verba the last one wins.
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlComplemento.Value = snpWork2!vlComplemento.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlBaseCalculo += snpWork2!vlBaseCalculo.Value
            ' Each verba carried over is flagged to be written to the ficha, kept out of further
            ' processing, and marked "I" for movement.
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inHabilitadoProcesso.Value = "N"
            If locVerbaTransita = 1005 Then
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"
            Else
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"
            End If
proximo:
            snpWork2.MoveNext()
        Loop
        snpWork2.Close()


    End Sub

End Module
