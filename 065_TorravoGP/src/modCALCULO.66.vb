' Prepares the shared in-memory item array for a vacation calculation and then runs it. Items in
' arrayVerbaFicha are reached by code through arrayVerbaApontador. FeriasNoRecibo drives the flow
' in this order: it may first switch off formula items through
' DesabilitaVerbasFormadorasCalculoFerias, then dispatches to the one-month or two-period routine,
' enables extra items from installation and work-record flags, and may call MovtoTemDecimo. It
' then calls ProcessaCalculo and restores the array from ArrayVerbaFicha_Inicio.
' FeriasDiferenca1Mes1P fills a fixed set of items from snpWorkFerias through ValorFicha. The
' steps share module state (snpWorkFerias, sncInstalacaoFerias, glcIgnoraCalculo, loc* flags), so
' their order matters.
Option Strict Off
Option Explicit On

Imports GP
Imports GP.Dominio
Imports GP.Calculo
Imports GP.DAO
Imports SULibrary.EventArgs
Imports GP.Visao
Imports GP.Utils
Imports SULibrary.Utils
Imports SULibrary.SFP.Utils

Partial Public Module modCALCULO

    ''' <summary>
    ''' Works only when the installation flag inPgtoDiferencaFerias is "S"; otherwise it changes
    ''' nothing. Every item it fills gets inGravaFicha and InHabilitadoMovto set to "S".
    ''' </summary>
    Public Sub FeriasDiferenca1Mes1P()
        Dim locDtPgto As String = ""
        ' Every ValorFicha call in this routine passes 9 as the real payment form and 1 as the
        ' previous one.
        Dim formaPgtoREAL As Short = 9
        Dim FormaPgtoANT As Short = 1
        ' The payment date is DtPgtoFolha when vacations are paid with payroll. Otherwise it is
        ' built as "01/mm/yyyy" from the month of DtPagamento.
        If snpWorkFerias("InPagtoFolha").Value = "S" Then
            locDtPgto = snpWorkFerias("DtPgtoFolha").Value
        Else
            locDtPgto = "01/" & VBLibrary.VB6Methods.Format6(snpWorkFerias("DtPagamento").Value, "mm/yyyy", 0, 0)
        End If
        'data completa de pagamento para os movimentos de transicao
        If snpWorkFerias("InTransicaoVerbas").Value = "I" Then
            ' A transition flag of "I" overrides both choices above with the first day of the
            ' dtInicioConcessao month.
            locDtPgto = "01/" & VBLibrary.VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)
        End If
        'Movimentos do mes da transicao - para pacotes de reposicao de pessoal
        If sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" Then
            'Ferias - dias
            'alteracao - 28/06/2001
            arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"
            ' With "VM" the amount is read back from vlMensal. The next two lines move it into
            ' vlIntegral and zero vlMensal, so the item carries only an integral value.
            ValorFicha("VM", formaPgtoREAL, FormaPgtoANT, "C", locDtPgto, 1093, 1093, 0)
            arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).InHabilitadoMovto.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlComplemento.Value = " "
            ValorFicha("VM", formaPgtoREAL, FormaPgtoANT, "C", locDtPgto, 1094, 1094, 0)
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).InHabilitadoMovto.Value = "S"

            ' Abono 
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).qtIntegral = snpWorkFerias("NrDiasAbonoConcedidas").Value
            ' The abono pair takes NrDiasAbonoConcedidas for both quantities and follows the same
            ' VM pattern as the vacation pair above.
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlComplemento.Value = " "
            ValorFicha("VM", formaPgtoREAL, FormaPgtoANT, "C", locDtPgto, 1095, 1095, 0)
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).InHabilitadoMovto.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).qtIntegral = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlComplemento.Value = " "
            ValorFicha("VM", formaPgtoREAL, FormaPgtoANT, "C", locDtPgto, 1096, 1096, 0)
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).InHabilitadoMovto.Value = "S"


            ' Valor das Ferias Integrais 
            arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            ' qtIntegral holds vacation plus abono days, while QtMensal holds vacation days only.
            ' For example, 20 vacation days and 10 abono days give qtIntegral 30 and QtMensal 20.
            ' With "VI" the amount stays in vlIntegral.
            arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value & " Dias"

            ValorFicha("VI", formaPgtoREAL, FormaPgtoANT, "C", locDtPgto, 1097, 1097, 0)
            arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).InHabilitadoMovto.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlComplemento.Value = " "
            ValorFicha("VI", formaPgtoREAL, FormaPgtoANT, "C", locDtPgto, 1098, 1098, 0)
            arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).InHabilitadoMovto.Value = "S"

            ' Abono pecuniario nao entra para calculo
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).qtIntegral = snpWorkFerias("NrDiasAbonoConcedidas").Value
            ' ValorFicha is not called for item 1307. It gets the abono day count with both values
            ' forced to zero, so it is recorded without an amount.
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlComplemento.Value = " "
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).InHabilitadoMovto.Value = "S"

            ' Valor de Ferias proporcionais
            ' a nao apresentar
            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value + snpWorkFerias("NrDiasAbonoConcedidas").Value
            ' Unlike 1097 and 1098, QtMensal here is the abono day count. The vlIntegral produced
            ' by ValorFicha is kept and vlMensal is cleared.
            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).QtMensal = snpWorkFerias("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlComplemento.Value = " "
            ValorFicha("VI", formaPgtoREAL, FormaPgtoANT, "C", locDtPgto, 1026, 1026, 0)
            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).InHabilitadoMovto.Value = "S"

        End If
    End Sub

    ''' <summary>
    ''' Checks each item whose inTpProcessoContabil is "S". If its formula mentions an analytic
    ''' item, it is collected in locContainerVerbasAnaliticas and left untouched. Otherwise, when it
    ''' has a nonblank formula and inIncidenciaCalculo "S", it is set to "I".
    ''' </summary>
    Public Sub DesabilitaVerbasFormadorasCalculoFerias()
        Dim Z As Short
        Dim Y As Short
        Dim locCdverbaAnalitica As String = ""
        Dim locTemVerbaAnalitica As Boolean

        Dim cdVerbaAnalitica() As Short
        cdVerbaAnalitica = CalculoEmpenhoAnaliticoFerias.MontaArrayVerbasAnaliticas()
        ' The container is recreated on each call, so it lists only the matches from this run.
        locContainerVerbasAnaliticas = New SULibrary.clsContainer

        ' Both loops start at index 1, so element 0 of either array is never examined.
        For Z = 1 To UBound(arrayVerbaFicha)
            If arrayVerbaFicha(Z).inTpProcessoContabil.Value = "S" Then
                locTemVerbaAnalitica = False
                For Y = 1 To UBound(cdVerbaAnalitica)
                    ' The analytic code gets "00" appended; for example, 1050 becomes "105000".
                    ' InStr returns a position above zero when the text occurs, and VB treats that
                    ' as True. This is a plain substring search over dsFormula.
                    locCdverbaAnalitica = CStr(cdVerbaAnalitica(Y)) & "00"
                    If InStr(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(Z).cdVerba).ApontadorVerbaSequencia).dsFormula, locCdverbaAnalitica) Then
                        locTemVerbaAnalitica = True
                        Exit For
                    End If
                Next
                If locTemVerbaAnalitica = True Then
                    ' The item's code is recorded in the container and its InHabilitadoMovto is
                    ' not changed.
                    locContainerVerbasAnaliticas.Insert()
                    locContainerVerbasAnaliticas.Fields("cdVerba").AsInteger = arrayVerbaFicha(Z).cdVerba
                Else
                    ' Items 3239 and 1013 are never set to "I" by this routine.
                    If arrayVerbaFicha(Z).cdVerba <> 3239 And arrayVerbaFicha(Z).cdVerba <> 1013 Then
                        If arrayVerbaFicha(Z).inIncidenciaCalculo.Value = "S" And
                           Trim(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(Z).cdVerba).ApontadorVerbaSequencia).dsFormula) <> "" Then
                            ' Items with a blank formula or without incidence keep whatever state
                            ' they already had.
                            arrayVerbaFicha(Z).InHabilitadoMovto.Value = "I"
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Orchestrates one employee's vacation calculation. Any point where glcIgnoraCalculo is True
    ''' ends the routine early, skipping ProcessaCalculo and the restore at the end.
    ''' </summary>
    Public Sub FeriasNoRecibo(PTipoPeriodo As String, dadosSelecaoFuncionario As Seleciona)
        ' Switching off formula items happens only when vacations are not paid with payroll,
        ' analytic vacations are on, and the month's salary is not paid with them.
        If snpWorkFerias("InPagtoFolha").Value = "N" And locinFeriasAnaliticas And locinPgtoSalarioMesFerias = "N" Then
            Call DesabilitaVerbasFormadorasCalculoFerias()
        End If
        'Ferias normais em 1 mes unico - 1039 aq
        If Trim(PTipoPeriodo) = "" Or PTipoPeriodo = "F" Then
            FeriasNormais1Mes()
        Else
            'Ferias em 2 meses
            Ferias2Periodo()
        End If

        ' When the month's salary is paid together, HabilitaFolhaMensal runs, and it may have set
        ' glcIgnoraCalculo by the time it returns.
        If locinPgtoSalarioMesFerias = "S" Then
            HabilitaFolhaMensal(dadosSelecaoFuncionario)
            If glcIgnoraCalculo Then
                Exit Sub
            End If
        Else
            ' Otherwise items 1004 and 1166 are enabled and recorded only when the installation
            ' pays inPgtoSalarioFamilia and LocTipoPeriodo is "F".
            If sncInstalacaoFerias("inPgtoSalarioFamilia").Value = "S" And LocTipoPeriodo.Value = "F" Then
                arrayVerbaFicha(arrayVerbaApontador(1004).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1004).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1166).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1166).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If
        '13 agora pode ser feito antes
        If snpWorkFerias("inPgto13Salario").Value = "S" Then
            ' MovtoTemDecimo runs only when the work record's inPgto13Salario is "S", and the flag
            ' is rechecked after it.
            Call MovtoTemDecimo(dadosSelecaoFuncionario)
            If glcIgnoraCalculo Then
                Exit Sub
            End If
        End If

        'Vale ferias
        If snpWorkFerias("InPagtoFolha").Value = "S" Then
            ' When vacations are paid with payroll and item 1252 is not in state "F", item 1245 is
            ' zeroed but still marked to be recorded and enabled.
            If arrayVerbaFicha(arrayVerbaApontador(1252).Apontador).InHabilitadoMovto.Value <> "F" Then
                arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).InHabilitadoMovto.Value = "S"
                'RAE
                If TrataNulo(snpWorkFerias("inPagaAdtoAnalitico").Value, "V") Then
                    arrayVerbaFicha(arrayVerbaApontador(1007).Apontador).InHabilitadoMovto.Value = "I"
                End If
            End If
        End If
        If locinPgtoSalarioMesFerias = "S" Then
            z = 9
        Else
            z = 3
        End If
        ' This is the last check of glcIgnoraCalculo before any stored calculation is touched.
        If glcIgnoraCalculo Then
            Exit Sub
        End If

        ' The stored calculation for the matricula at glbDtRef is deleted before recalculating
        ' only when all of these hold: vacations are paid with payroll, the vacation payment month
        ' equals the glbDtRef month (compared as "mm/yyyy"), TemFeriasFechMes is 0, and
        ' GlcOpcaoCalculo is not 6.
        If locInPagtoFolha = "S" AndAlso (VBLibrary.VB6Methods.Format6(locDtPagtoFerias, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) And sncFuncionario("TemFeriasFechMes").Value = 0) AndAlso GlcOpcaoCalculo <> 6 Then
            Call DeletaCalculoMatricula(-1, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glbDtRef, 9, 1, locPSimulado, False, False, 0, True, 0)
        End If
        ' locVerbasEncargos is cleared so ProcessaCalculo starts with an empty value.
        locVerbasEncargos = ""
        ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)
        ' After the calculation the shared state is put back: the flag is cleared, the day base
        ' returns to 30, and the hours return to their initial value.
        glcIgnoraCalculo = False
        'para garantir o restabelecimento das variaveis
        locNrDiasBaseVlrDia = 30
        locHabilitouFolhaMensal = False
        locHrsProporcional = locHrsProporcional_Inicio
        For x = 1 To UBound(arrayVerbaFicha)
            ' Each item is replaced with a Clone of its initial snapshot, so the next call starts
            ' from ArrayVerbaFicha_Inicio rather than this employee's changes.
            arrayVerbaFicha(x) = ArrayVerbaFicha_Inicio(x).Clone()
        Next
    End Sub
End Module
