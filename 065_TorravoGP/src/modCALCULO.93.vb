' Builds a month-by-month salary table for retroactive difference calculations and provides
' helpers that switch verbas on or off in the shared ficha arrays. GeraTabelaHistoricoSalarial
' fills GlbMatrizHistoricoSalarial with one column per competência month. Row 1 holds the month's
' day-01 date, row 3 the monthly hours read from FichaFinanceira, row 2 the salary divided by
' those hours, and row 4 the end of the salary period that priced the month. Salary periods come
' from HistoricoSalarial, and each period's salary comes from BuscaSalario, then SalarioFaixa or
' MovimentoFixo. The work shares module state (snpWork, glbSnapShot, glbSlrFixoFaixaMes, the
' locRet fields and glbParametro), and sncFuncionario must already be positioned on the employee
' being processed.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports GP.Comum
Imports GP.Dominio
Imports SUFilial.Dominio
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports Torravo.GP.modComum
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Only parametrizations with CalcularDiferenca set reach MovtoTemFixo. Each call passes
    ''' calculation type 9, the same tpCalculo the history queries below filter on, together with
    ''' that entry's verba code.
    ''' </summary>
    Private Sub HabilitarVerbasMovtoFixoSalarioRetroativo(ByVal verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario))
        For Each parametrizacao As ParametrizacaoVerbasSalario In verbasSalarioCalcular.Where(Function(v) v.CalcularDiferenca)
            modCALCULO.MovtoTemFixo(9, "S", parametrizacao.CodVerba, True, False, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Overwrites every quantity, value and flag of one ficha slot, so a field not passed is reset
    ''' to its default rather than kept: vlAuxiliar becomes 0 and both flags become "S".
    ''' Precondition: arrayVerbaApontador must already map the verba code to its slot in
    ''' arrayVerbaFicha.
    ''' </summary>
    Private Sub HabilitarVerba(ByVal verba As Integer, ByVal qtIntegral As Double, ByVal qtMensal As Double, ByVal vlIntegral As Double, ByVal vlMensal As Double, Optional ByVal inGravaFicha As String = "S", Optional ByVal inHabilitaMovto As String = "S", Optional ByVal vlAuxiliar As Double = 0)
        arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).qtIntegral = qtIntegral
        arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).QtMensal = qtMensal
        arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).vlIntegral = vlIntegral
        arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).vlMensal = vlMensal
        arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).vlAuxiliar = vlAuxiliar
        ' The flags are set through .Value, so the flag objects in the slot must already exist;
        ' only their contents are replaced.
        arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).inGravaFicha.Value = inGravaFicha
        arrayVerbaFicha(arrayVerbaApontador(verba).Apontador).InHabilitadoMovto.Value = inHabilitaMovto
    End Sub


    '---------------------------------------------------------------------------------------
    ' Procedure : GeraTabelaHistoricoSalarial
    ' Purpose   : Geração da tabela histórico salarial para calculo de diferencas retroativas
    '---------------------------------------------------------------------------------------
    Public Sub GeraTabelaHistoricoSalarial(ByVal pcdMatricula, ByVal pSqContrato, ByVal PDataInicio, ByVal PDataFim, ByVal PDtCalculo, ByVal PinConsideraMovtoContr)

        Dim wSqlHistorico As String = "Select * from FichaFinanceira"
        Dim wCtHistorico As Short
        Dim wRgHistorico As Short
        Dim vetorTabelaHistoricoSalarial() As typHistoricoSalarial
        ' The month cursor always starts on day 01 of PDataInicio's month, so a start on the 15th
        ' still produces a column for that whole month.
        Dim wAuxDtCompetencia As String = "01/" & VB6Methods.Format6(PDataInicio, "mm/yyyy", 0, 0)
        Dim matrizDatas(6, 1) As String
        ' Resets the shared matrix on every call. Column 0 is never filled, so month columns run
        ' from 1 to the upper bound of dimension 2.
        ReDim GlbMatrizHistoricoSalarial(6, 0)

        Dim wSlrDia As String
        Dim wSlrMes As Double
        Dim wHrsMensal As Double
        Dim wcdEstruturaSalarial As Short
        Dim wcdGrupoSalarial As Short
        Dim wcdClassificacao_Salarial As Short

        Dim wHrsMensalPadrao As Double
        ' Fallback monthly hours are the hours of one scale day times the days in the month, cut
        ' to two decimals; for example, 8 hours over 30 days gives 240.
        wHrsMensalPadrao = TruncaDecimal(glcHrsUnicoDiaEscala * glcUltimoDiaMes, 2)

        wSqlHistorico = wSqlHistorico & " where cdMatricula =" & pcdMatricula
        wSqlHistorico = wSqlHistorico & "   and sqContrato =" & pSqContrato
        ' Dates are sent as #mm/dd/yyyy# literals, and only verba 1198 of calculation type 9 is
        ' read inside the period.
        wSqlHistorico = wSqlHistorico & "   and dtCompetencia between #" & VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#  and #" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#"
        wSqlHistorico = wSqlHistorico & "   and tpCalculo = 9"
        wSqlHistorico = wSqlHistorico & "   and cdVerba = 1198"
        If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma, snpWork) Then Exit Sub

        ' When nothing falls inside the period, the query is retried for records after
        ' PDataInicio. "top 1" with descending order keeps only the latest of them.
        If snpWork.EOF Then
            snpWork.Close()
            wSqlHistorico = "Select top 1 * from FichaFinanceira"
            wSqlHistorico = wSqlHistorico & " where cdMatricula =" & pcdMatricula
            wSqlHistorico = wSqlHistorico & "   and sqContrato =" & pSqContrato
            wSqlHistorico = wSqlHistorico & "   and dtCompetencia > #" & VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
            wSqlHistorico = wSqlHistorico & "   and tpCalculo = 9"
            wSqlHistorico = wSqlHistorico & "   and cdVerba = 1198"
            wSqlHistorico = wSqlHistorico & "   order by dtCompetencia Desc"
            If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma, snpWork) Then Exit Sub
        End If

        ' Adds one column per month. Because Do...Loop Until runs at least once, a period shorter
        ' than a month still yields one column. A period from mid-month M to the 10th of month M+2
        ' yields three columns, and the loop stops when the cursor reaches day 01 of M+3.
        Do
            ReDim Preserve GlbMatrizHistoricoSalarial(6, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2) + 1)
            GlbMatrizHistoricoSalarial(1, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)) = wAuxDtCompetencia
            ' "0" in row 2 marks the month as not yet priced; the matching loop below only fills
            ' columns that still hold "0".
            GlbMatrizHistoricoSalarial(2, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)) = "0"

            If snpWork.RecordCount > 0 Then
                snpWork.MoveFirst()
                While Not snpWork.EOF
                    ' Months are compared as mm/yyyy text. If several records fall in the same
                    ' month, the last one read supplies the hours.
                    If VB6Methods.Format6(snpWork.Item("DtCompetencia").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(wAuxDtCompetencia, "mm/yyyy", 0, 0) Then
                        GlbMatrizHistoricoSalarial(3, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)) = snpWork.Item("qtIntegral").Value
                    End If
                    snpWork.MoveNext()
                End While
                ' A new column's element is Nothing, which compares equal to "" here. When no
                ' record matched the month, MovePrevious from EOF takes the hours from the last
                ' record in the set.
                If GlbMatrizHistoricoSalarial(3, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)) = "" Then
                    snpWork.MovePrevious()
                    GlbMatrizHistoricoSalarial(3, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)) = snpWork.Item("qtIntegral").Value
                End If
            End If

            ' Reached only when the recordset was empty, so the month falls back to the default
            ' hours.
            If GlbMatrizHistoricoSalarial(3, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)) = "" Then
                GlbMatrizHistoricoSalarial(3, VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)) = wHrsMensalPadrao
            End If

            ' Loop bounds are compared as yyyy/mm/dd strings, so text order matches date order.
            wAuxDtCompetencia = VB6VariantMethods.DateAdd6("m", 1, wAuxDtCompetencia)
        Loop Until VB6Methods.Format6(wAuxDtCompetencia, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PDataFim, "yyyy/mm/dd", 0, 0)

        snpWork.Close()

        ' Ordering by dtHistorico lets each record close the period opened by the one before it.
        wSqlHistorico = "Select * from HistoricoSalarial"
        wSqlHistorico = wSqlHistorico & " where cdMatricula = " & pcdMatricula
        wSqlHistorico = wSqlHistorico & "   and sqContrato = " & pSqContrato
        wSqlHistorico = wSqlHistorico & " order by dtHistorico"
        If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma, snpWork) Then Exit Sub

        ' Element 0 stays empty as a sentinel: for the first record, IsDate6 fails on its blank
        ' dtInicio, so no end date is written there.
        ReDim vetorTabelaHistoricoSalarial(0)
        While Not snpWork.EOF
            ReDim Preserve vetorTabelaHistoricoSalarial(VB6ArrayMethods.UBound6(vetorTabelaHistoricoSalarial, 1) + 1)
            ' Each period starts on day 01 of its history month. The previous period ends on day
            ' 01 of the month before, which is enough because matrix dates are always day 01.
            ' Starts in months M and M+3 give a first period covering M, M+1 and M+2.
            vetorTabelaHistoricoSalarial(VB6ArrayMethods.UBound6(vetorTabelaHistoricoSalarial, 1)).dtInicio = "01/" & VB6Methods.Format6(snpWork.Item("dtHistorico").Value, "mm/yyyy", 0, 0)
            If (VB6Methods.IsDate6(vetorTabelaHistoricoSalarial(VB6ArrayMethods.UBound6(vetorTabelaHistoricoSalarial, 1) - 1).dtInicio)) Then
                vetorTabelaHistoricoSalarial(VB6ArrayMethods.UBound6(vetorTabelaHistoricoSalarial, 1) - 1).dtFim = VB6VariantMethods.DateAdd6("m", -1, "01/" & VB6Methods.Format6(snpWork.Item("dtHistorico").Value, "mm/yyyy", 0, 0))
            End If
            snpWork.MoveNext()
        End While
        snpWork.Close()
        ' The last period stays open until PDataFim. With no history rows, this lands on element 0
        ' and the pricing loop below does not run.
        vetorTabelaHistoricoSalarial(VB6ArrayMethods.UBound6(vetorTabelaHistoricoSalarial, 1)).dtFim = PDataFim

        'Matriz vetorTabelaHistoricoSalarial:
        '   vetorTabelaHistoricoSalarial.dtInicio
        '   vetorTabelaHistoricoSalarial.dtFim
        '   vetorTabelaHistoricoSalarial.vlSalarioHora

        For wCtHistorico = 1 To VB6ArrayMethods.UBound6(vetorTabelaHistoricoSalarial, 1)
            ' Output holders are cleared before each BuscaSalario call so values from the previous
            ' period do not carry over.
            wSlrDia = "0"
            wSlrMes = 0
            wHrsMensal = 0
            wcdEstruturaSalarial = 0
            wcdGrupoSalarial = 0
            wcdClassificacao_Salarial = 0

            ' The locRet fields are module-level. They are zeroed so a faixa found for an earlier
            ' period is not mistaken for this one; the code reads them after the call.
            locRetcdEstruturaSalarial = 0
            locRetcdGrupoFaixaSalarial = 0
            locRetnrSequenciaFaixa = 0
            BuscaSalario(sncFuncionario.Item("cdMatricula").Value, _
                        sncFuncionario.Item("Sqcontrato").Value, _
                        sncFuncionario.Item("cdEscalaTrabalho").Value, _
                        0, _
                        vetorTabelaHistoricoSalarial(wCtHistorico).dtInicio, _
                        wSlrDia, _
                        wSlrMes, _
                        wHrsMensal, _
                        locUltimoDiaMes, _
                        wcdEstruturaSalarial, _
                        wcdGrupoSalarial, _
                        wcdClassificacao_Salarial, _
                        glbSlrFixoFaixaMes, _
                        2, _
                        0, _
                        locRetcdEstruturaSalarial, _
                        locRetcdGrupoFaixaSalarial, _
                        locRetnrSequenciaFaixa, _
                        0, _
                        0, _
                        0)
            'Verificando o Salario da Faixa Salarial
            If (locRetnrSequenciaFaixa > 0) Then
                ' When BuscaSalario reports a faixa, a positive vlFaixaSalarial replaces
                ' glbSlrFixoFaixaMes. Without a value, whatever BuscaSalario left in it is kept.
                wSqlHistorico = "Select * from SalarioFaixa"
                wSqlHistorico = wSqlHistorico & " where cdEstruturaSalarial = " & locRetcdEstruturaSalarial
                wSqlHistorico = wSqlHistorico & "   and cdGrupoFaixaSalarial = " & locRetcdGrupoFaixaSalarial
                wSqlHistorico = wSqlHistorico & "   and nrSequenciaFaixa = " & locRetnrSequenciaFaixa
                ' This supCreateRecordset call passes no recordset argument; the code then reads
                ' glbSnapShot and closes it before the next query.
                If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    If glbSnapShot.Item("vlFaixaSalarial").Value > 0 Then
                        glbSlrFixoFaixaMes = glbSnapShot.Item("vlFaixaSalarial").Value
                    End If
                End If
                glbSnapShot.Close()
            Else
                'Verificando o Salario do Movimento Fixo
                wSqlHistorico = "Select * from MovimentoFixo"
                ' The employee is taken from sncFuncionario, not from pcdMatricula, so both must
                ' refer to the same contract.
                wSqlHistorico = wSqlHistorico & " where cdMatricula =" & sncFuncionario.Item("cdMatricula").Value
                wSqlHistorico = wSqlHistorico & " and sqContrato =" & sncFuncionario.Item("Sqcontrato").Value
                wSqlHistorico = wSqlHistorico & " and cdVerba = 1003"
                If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    If glbSnapShot.Item("vlMovimento").Value > 0 Then
                        glbSlrFixoFaixaMes = glbSnapShot.Item("vlMovimento").Value
                    End If
                End If
                glbSnapShot.Close()
            End If
            ' Despite the field name, this stores the period's monthly salary; the division by
            ' hours happens in the matching loop.
            vetorTabelaHistoricoSalarial(wCtHistorico).vlSalarioHora = glbSlrFixoFaixaMes
        Next

        ' Prices each month with the first period whose dates contain it. Once row 2 holds a value
        ' other than "0", later periods skip that column. With 2200 of salary and 220 hours, row 2
        ' becomes 10. Months with no positive salary or hours stay at "0".
        For wCtHistorico = 1 To VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)
            For wRgHistorico = 1 To VB6ArrayMethods.UBound6(vetorTabelaHistoricoSalarial, 1)
                If GlbMatrizHistoricoSalarial(2, wCtHistorico) = "0" AndAlso (VB6Methods.Format6(GlbMatrizHistoricoSalarial(1, wCtHistorico), "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(vetorTabelaHistoricoSalarial(wRgHistorico).dtInicio, "yyyy/mm/dd", 0, 0) And VB6Methods.Format6(GlbMatrizHistoricoSalarial(1, wCtHistorico), "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(vetorTabelaHistoricoSalarial(wRgHistorico).dtFim, "yyyy/mm/dd", 0, 0)) AndAlso (vetorTabelaHistoricoSalarial(wRgHistorico).vlSalarioHora > 0 And CDbl(GlbMatrizHistoricoSalarial(3, wCtHistorico)) > 0) Then
                    GlbMatrizHistoricoSalarial(2, wCtHistorico) = vetorTabelaHistoricoSalarial(wRgHistorico).vlSalarioHora / CDbl(GlbMatrizHistoricoSalarial(3, wCtHistorico))
                    GlbMatrizHistoricoSalarial(4, wCtHistorico) = vetorTabelaHistoricoSalarial(wRgHistorico).dtFim
                End If
            Next
        Next

        ' Optional second pass: function-movement history rows (inMovtoFuncao = -1) whose validity
        ' starts by PDataFim can reprice months.
        If PinConsideraMovtoContr Then

            wSqlHistorico = " Select * from HistoricoSalarial"
            wSqlHistorico = wSqlHistorico & " where cdMatricula =" & pcdMatricula
            wSqlHistorico = wSqlHistorico & " and sqContrato =" & pSqContrato
            wSqlHistorico = wSqlHistorico & " and inMovtoFuncao = -1"
            wSqlHistorico = wSqlHistorico & " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario <= #" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#)"
            wSqlHistorico = wSqlHistorico & "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade <= #" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#))"
            If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma, snpWork) Then Exit Sub

            While Not snpWork.EOF
                For wCtHistorico = 1 To VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)
                    ' glbParametro is a shared flag, so it is cleared for every month before this
                    ' record's validity window is tested.
                    glbParametro = False
                    ' A positive vlSalario selects the salary validity window; otherwise the
                    ' general dtValidade window decides whether the month is covered.
                    If snpWork.Item("vlSalario").Value > 0 Then
                        If VB6Methods.Format6(GlbMatrizHistoricoSalarial(1, wCtHistorico), "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(snpWork.Item("dtInicioValidadeSalario").Value, "yyyy/mm/dd", 0, 0) And VB6Methods.Format6(GlbMatrizHistoricoSalarial(1, wCtHistorico), "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(snpWork.Item("dtFinalValidadeSalario").Value, "yyyy/mm/dd", 0, 0) Then
                            glbParametro = True
                        End If
                    Else
                        If VB6Methods.Format6(GlbMatrizHistoricoSalarial(1, wCtHistorico), "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(snpWork.Item("dtValidade").Value, "yyyy/mm/dd", 0, 0) And VB6Methods.Format6(GlbMatrizHistoricoSalarial(1, wCtHistorico), "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(snpWork.Item("DtFinalValidade").Value, "yyyy/mm/dd", 0, 0) Then
                            glbParametro = True
                        End If
                    End If
                    If glbParametro Then
                        ' Same reset as in the first pass, because the shared output fields still
                        ' hold the previous month's lookup.
                        wSlrDia = "0"
                        wSlrMes = 0
                        wHrsMensal = 0
                        wcdEstruturaSalarial = 0
                        wcdGrupoSalarial = 0
                        wcdClassificacao_Salarial = 0

                        locRetcdEstruturaSalarial = 0
                        locRetcdGrupoFaixaSalarial = 0
                        locRetnrSequenciaFaixa = 0
                        ' This lookup uses the month's own date instead of a period start, and
                        ' passes -1 and 0 where the first pass passed 0 and 2.
                        BuscaSalario(sncFuncionario.Item("cdMatricula").Value, _
                                    sncFuncionario.Item("Sqcontrato").Value, _
                                    sncFuncionario.Item("cdEscalaTrabalho").Value, _
                                    -1, _
                                    GlbMatrizHistoricoSalarial(1, wCtHistorico), _
                                    wSlrDia, _
                                    wSlrMes, _
                                    wHrsMensal, _
                                    locUltimoDiaMes, _
                                    wcdEstruturaSalarial, _
                                    wcdGrupoSalarial, _
                                    wcdClassificacao_Salarial, _
                                    glbSlrFixoFaixaMes, _
                                    0, _
                                    0, _
                                    locRetcdEstruturaSalarial, _
                                    locRetcdGrupoFaixaSalarial, _
                                    locRetnrSequenciaFaixa, _
                                    0, _
                                    0, _
                                    0)
                        'Verificando o Salario da Faixa Salarial
                        If (locRetnrSequenciaFaixa > 0) Then
                            ' A positive vlFaixaSalarial replaces glbSlrFixoFaixaMes, as in the
                            ' first pass.
                            wSqlHistorico = "Select * from SalarioFaixa"
                            wSqlHistorico = wSqlHistorico & " where cdEstruturaSalarial = " & locRetcdEstruturaSalarial
                            wSqlHistorico = wSqlHistorico & "   and cdGrupoFaixaSalarial = " & locRetcdGrupoFaixaSalarial
                            wSqlHistorico = wSqlHistorico & "   and nrSequenciaFaixa = " & locRetnrSequenciaFaixa
                            If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma) Then Exit Sub
                            If Not glbSnapShot.EOF Then
                                If glbSnapShot.Item("vlFaixaSalarial").Value > 0 Then
                                    glbSlrFixoFaixaMes = glbSnapShot.Item("vlFaixaSalarial").Value
                                End If
                            End If
                            glbSnapShot.Close()
                        Else
                            'Verificando o Salario do Movimento Fixo
                            wSqlHistorico = "Select * from MovimentoFixo"
                            wSqlHistorico = wSqlHistorico & " where cdMatricula =" & sncFuncionario.Item("cdMatricula").Value
                            wSqlHistorico = wSqlHistorico & " and sqContrato =" & sncFuncionario.Item("Sqcontrato").Value
                            ' This pass falls back to the fixed movement of verba 1280 instead of
                            ' verba 1003.
                            wSqlHistorico = wSqlHistorico & " and cdVerba = 1280"
                            If Not supCreateRecordset(wSqlHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSemAlteracao, glbPlataforma) Then Exit Sub
                            If Not glbSnapShot.EOF Then
                                If glbSnapShot.Item("vlMovimento").Value > 0 Then
                                    glbSlrFixoFaixaMes = glbSnapShot.Item("vlMovimento").Value
                                End If
                            End If
                            glbSnapShot.Close()
                        End If
                        ' No "0" check here, so a covered month is repriced even if the first pass
                        ' set it, and a later history record overrides an earlier one. Row 4 is
                        ' left unchanged.
                        If glbSlrFixoFaixaMes > 0 And CDbl(GlbMatrizHistoricoSalarial(3, wCtHistorico)) > 0 Then
                            GlbMatrizHistoricoSalarial(2, wCtHistorico) = glbSlrFixoFaixaMes / CDbl(GlbMatrizHistoricoSalarial(3, wCtHistorico))
                        End If
                    End If
                Next

                snpWork.MoveNext()
            End While
            ' Closing snpWork here releases the shared recordset for later users.
            snpWork.Close()

        End If

    End Sub

    ''' <summary>
    ''' Applies only to calculation types 9 and 1. When the arrayVerbaSequencia entry at index x is
    ''' verba 1035 or 1406, that verba's ficha slot is marked "N" in InHabilitadoMovto. Its other
    ''' fields are left untouched.
    ''' </summary>
    Public Function funVerbaDuploVinculoFolhaMensal() As Short
        If (GlcTipoCalculo = 9 Or GlcTipoCalculo = 1) AndAlso (arrayVerbaSequencia(x).cdVerba = 1035 Or arrayVerbaSequencia(x).cdVerba = 1406) Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N"
        End If
    End Function

End Module
