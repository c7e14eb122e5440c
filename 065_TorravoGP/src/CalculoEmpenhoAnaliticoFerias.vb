' Splits vacation pay results into parallel "analytic" verbas. The values live in the shared
' in-memory arrays arrayVerbaFicha and arrayVerbaApontador, where
' arrayVerbaApontador(code).Apontador gives the slot of a verba code. FeriasCalculoMediaPonderada
' builds two nine-slot code lists and pairs them by position. It scales the source values by one
' ratio, truncates them to cents and hands any shortfall against verba 1013 to Rateio, which adds
' it back one cent at a time. FeriasVerbasDeIntegracaoContNaFolhaMensal subtracts stored database
' records from the in-memory values, and CalcularFormulasVerbasAnaliticas recomputes listed verbas
' through FormulaVerba.
Option Strict Off
Option Explicit On
Imports SULibrary.modSULIB

Imports SULibrary.modSUTela
Imports GP.Sistema
Imports GP.Seguranca
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Public Module CalculoEmpenhoAnaliticoFerias

    ''' <summary>
    ''' Reads the employee's stored records for the calculation date with tpCalculo 3 and subtracts
    ''' each record's vlMensal and vlIntegral from the matching in-memory verba.
    ''' </summary>
    Public Sub FeriasVerbasDeIntegracaoContNaFolhaMensal()
        'Estas verbas devem ser somadas ao resultado de ferias (não mensais)
        Dim rst As DAORecordset
        glbSQL = "Select * from FichaFinanceira"
        glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & sncFuncionario("Sqcontrato").Value
        ' The date is formatted month-first and wrapped in # signs as a date literal. The same
        ' filter is repeated in the subquery so both parts refer to the same competence.
        glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = 3"
        'Essas verbas são de provisao, portanto nao devem ser somadas (Ficha 8826 #20)
        glbSQL = glbSQL & " and cdVerba in(Select cdVerba from VerbaTipoProcesso where cdTipoProcesso = 5 and cdVerba not in(1013,3239))"
        'Considerar estas verbas apenas se existir a verba 1013 no proprio mensal
        glbSQL = glbSQL & " and exists(Select cdVerba from FichaFinanceira"
        ' The EXISTS check makes the whole result empty unless verba 1013 exists with a positive
        ' vlMensal for the same employee, contract, date and tpCalculo.
        glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & sncFuncionario("Sqcontrato").Value
        glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = 3"
        glbSQL = glbSQL & " and cdVerba = 1013"
        glbSQL = glbSQL & " and vlMensal > 0)"
        If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rst) Then
        End If
        ' Each returned verba code needs a slot in arrayVerbaApontador. The values are subtracted,
        ' so a stored 120.00 against an in-memory 500.00 leaves 380.00.
        Do While Not rst.EOF
            arrayVerbaFicha(arrayVerbaApontador(rst("cdVerba").Value).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(rst("cdVerba").Value).Apontador).vlMensal - rst("vlMensal").Value
            arrayVerbaFicha(arrayVerbaApontador(rst("cdVerba").Value).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(rst("cdVerba").Value).Apontador).vlIntegral - rst("vlIntegral").Value
            rst.MoveNext()
        Loop
        rst.Close()

    End Sub

    ''' <summary>
    ''' Picks the nine source verba codes. Slot 0 is left unused because callers loop from 1. Slot 1
    ''' takes 1368 when that verba has a positive monthly value, otherwise 1093. If none of slots 1
    ''' to 9 is positive, the whole list is replaced by the alternate set, which keeps 1038 in slot
    ''' 7. Slot order matters: FeriasCalculoMediaPonderada treats slots 3, 4, 8 and 9 differently
    ''' and pairs each slot with the same slot of MontaArrayVerbasAnaliticas.
    ''' </summary>
    Private Function MontaArrayVerbasFerias() As Short()
        Dim Retorno(9) As Short
        Dim Achou As Boolean
        Dim nxa As Short
        Dim cxa As Short

        Achou = False
        'Adequado para versão 2003
        If arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).vlMensal > 0 Then
            Retorno(1) = 1368
        Else
            Retorno(1) = 1093
        End If
        Retorno(2) = 1094
        Retorno(3) = 1095
        Retorno(4) = 1096
        Retorno(5) = 1097
        Retorno(6) = 1098
        Retorno(7) = 1038
        Retorno(8) = 1307
        Retorno(9) = 1026
        ' Stops at the first positive value. A negative value does not count as found.
        For nxa = 1 To VB6ArrayMethods.UBound6(Retorno, 1)
            cxa = Retorno(nxa)
            If arrayVerbaFicha(arrayVerbaApontador(cxa).Apontador).vlMensal > 0 Then
                Achou = True
                Exit For
            End If
        Next
        If Not Achou Then
            Retorno(1) = 1315
            Retorno(2) = 1316
            Retorno(3) = 1317
            Retorno(4) = 1318
            Retorno(5) = 1319
            Retorno(6) = 1320
            Retorno(7) = 1038
            Retorno(8) = 1325
            Retorno(9) = 1326
        End If

        MontaArrayVerbasFerias = Retorno

    End Function

    ''' <summary>
    ''' Fixed target codes: slot i receives the value derived from slot i of MontaArrayVerbasFerias.
    ''' Slot 0 is unused.
    ''' </summary>
    Function MontaArrayVerbasAnaliticas() As Short()
        Dim arrayVerbasAnal(9) As Short

        arrayVerbasAnal(1) = 1453
        arrayVerbasAnal(2) = 1454
        arrayVerbasAnal(3) = 1455
        arrayVerbasAnal(4) = 1456
        arrayVerbasAnal(5) = 1457
        arrayVerbasAnal(6) = 1458
        arrayVerbasAnal(7) = 1459
        arrayVerbasAnal(8) = 1460
        arrayVerbasAnal(9) = 1461

        MontaArrayVerbasAnaliticas = arrayVerbasAnal
    End Function

    ''' <summary>
    ''' Adds the difference back one cent at a time, cycling through the verbas in the container and
    ''' wrapping to the first after the last. indiceRateio counts the cents already given, so a
    ''' difference of 0.03 over two verbas gives the first +0.02 and the second +0.01. A zero or
    ''' negative difference does nothing. Each new value is truncated to two decimals after the cent
    ''' is added.
    ''' </summary>
    Sub Rateio(ByVal diferencaLiquido As Double, ByVal verbasComValores As clsContainer)
        Dim indiceRateio As Double
        Dim cdVerbaRateio As Integer
        Dim vlVerbaRateio As Double
        Dim verbaApontador As Object
        'Aplica rateio de 1 centavo até acabar com a diferenca do liquido
        indiceRateio = 0.01
        verbasComValores.MoveFirst()
        Do While diferencaLiquido >= TruncaDecimal(indiceRateio, 2)
            cdVerbaRateio = verbasComValores.Fields("cdVerba").AsInteger
            verbaApontador = arrayVerbaApontador(cdVerbaRateio).Apontador
            vlVerbaRateio = TruncaDecimal(arrayVerbaFicha(verbaApontador).vlMensal + 0.01, 2)
            arrayVerbaFicha(verbaApontador).vlMensal = vlVerbaRateio
            verbasComValores.MoveNext()
            If verbasComValores.EOF Then
                verbasComValores.MoveFirst()
            End If
            indiceRateio = indiceRateio + 0.01
        Loop
    End Sub

    ''' <summary>
    ''' For each listed verba, runs FormulaVerba and uses the result left in glcForm_ValorEtapa as
    ''' both the monthly and the integral value. Quantities and hours are copied from verba 2100.
    ''' The parentheses around cdVerbaAnalitica pass a copy, so FormulaVerba cannot change the
    ''' variable.
    ''' </summary>
    Sub CalcularFormulasVerbasAnaliticas(ByVal parContainerVerbas As clsContainer, ByVal dadosSelecaoFuncionario As Seleciona)
        Dim cdVerbaAnalitica As Short
        parContainerVerbas.MoveFirst()
        Do While Not parContainerVerbas.EOF
            cdVerbaAnalitica = parContainerVerbas.Fields("cdVerba").AsInteger
            Call FormulaVerba((cdVerbaAnalitica), 0, 0, 0, dadosSelecaoFuncionario, False)
            arrayVerbaFicha(arrayVerbaApontador(cdVerbaAnalitica).Apontador).vlIntegral = glcForm_ValorEtapa
            arrayVerbaFicha(arrayVerbaApontador(cdVerbaAnalitica).Apontador).vlMensal = glcForm_ValorEtapa
            arrayVerbaFicha(arrayVerbaApontador(cdVerbaAnalitica).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(cdVerbaAnalitica).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(cdVerbaAnalitica).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).qtHorasIntegral
            arrayVerbaFicha(arrayVerbaApontador(cdVerbaAnalitica).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).qtHorasMensal
            parContainerVerbas.MoveNext()
        Loop
    End Sub

    Public Sub FeriasCalculoMediaPonderada()
        Dim Perc As Double
        Dim total As Double
        Dim diferencaLiquido As Double
        Dim verbaSoma As Double
        Dim verbaNumero As Integer
        Dim vlVerbaAux As Double
        Dim indice03 As Integer
        Dim cdVerba As Short
        Dim cdVerbaMensal As Short
        Dim ArrayVerbaFeriasAuxiliar() As Short
        Dim ArrayVerbasAnaliticas() As Short
        Dim containerVerbasAnaliticas As clsContainer
        Dim verbaValorDiferenca As Double
        Dim verbaSomaAnaliticas As Double

        Perc = 0
        total = 0
        diferencaLiquido = 0
        verbaSoma = 0
        vlVerbaAux = 0
        verbaValorDiferenca = 0

        containerVerbasAnaliticas = New clsContainer

        ArrayVerbaFeriasAuxiliar = MontaArrayVerbasFerias
        ArrayVerbasAnaliticas = MontaArrayVerbasAnaliticas

        'Achar o total considerado
        diferencaLiquido = arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal

        'Soma verbas de ferias, exceto 1026 e 1307
        For indice03 = 1 To VB6ArrayMethods.UBound6(ArrayVerbaFeriasAuxiliar, 1)
            ' Slots 3, 4, 8 and 9 go into verbaSoma whatever their sign. The other slots add to
            ' total only when positive, and total is the base of the ratio.
            If indice03 = 3 Or indice03 = 4 Or indice03 = 8 Or indice03 = 9 Then
                verbaNumero = ArrayVerbaFeriasAuxiliar(indice03)
                verbaSoma = verbaSoma + arrayVerbaFicha(arrayVerbaApontador(verbaNumero).Apontador).vlMensal
            Else
                verbaNumero = ArrayVerbaFeriasAuxiliar(indice03)
                vlVerbaAux = arrayVerbaFicha(arrayVerbaApontador(verbaNumero).Apontador).vlMensal
                If vlVerbaAux > 0 Then
                    total = total + vlVerbaAux
                End If
            End If
        Next

        ' The target is total plus verba 1157 minus verba 1156, which replaces the 1013 value read
        ' above.
        diferencaLiquido = total + arrayVerbaFicha(arrayVerbaApontador(1157).Apontador).vlMensal
        diferencaLiquido = diferencaLiquido - arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlMensal

        If total > 0 Then
            ' The *100 and /100 cancel, so Perc is target divided by total. With total 1000.00,
            ' 1157 at 200.00 and 1156 at 50.00, Perc is 1.15 and a source of 400.00 becomes
            ' 460.00.
            Perc = (((diferencaLiquido * 100) / total) / 100)

            For indice03 = 1 To VB6ArrayMethods.UBound6(ArrayVerbasAnaliticas, 1)
                cdVerbaMensal = ArrayVerbasAnaliticas(indice03)
                cdVerba = ArrayVerbaFeriasAuxiliar(indice03)

                ' Each target is reset to zero, flagged "S" in both indicators and given the
                ' quantities of verba 2100 before its value is set.
                arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).vlIntegral = 0

                arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).qtIntegral

                If indice03 = 3 Or indice03 = 4 Or indice03 = 8 Or indice03 = 9 Then
                    vlVerbaAux = arrayVerbaFicha(arrayVerbaApontador(cdVerba).Apontador).vlMensal
                Else
                    vlVerbaAux = (arrayVerbaFicha(arrayVerbaApontador(cdVerba).Apontador).vlMensal * Perc)
                End If

                ' Only positive results enter the container, so Rateio spreads cents only among
                ' verbas that received a value.
                If vlVerbaAux > 0 Then
                    containerVerbasAnaliticas.Insert()
                    containerVerbasAnaliticas.Fields("cdVerba").AsInteger = cdVerbaMensal
                End If
                ' vlIntegral keeps the unscaled source value, while vlMensal gets the scaled value
                ' truncated to cents.
                arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(cdVerba).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).vlMensal = TruncaDecimal(vlVerbaAux, 2)
                verbaSomaAnaliticas = verbaSomaAnaliticas + TruncaDecimal(vlVerbaAux, 2)
            Next
            verbaSomaAnaliticas = TruncaDecimal(verbaSomaAnaliticas, 2)
            ' For positive values, truncation can only lower each one, so the sum tends to fall
            ' short of verba 1013 and Rateio adds the missing cents. If the sum exceeds 1013, the
            ' difference is negative and Rateio changes nothing.
            If verbaSomaAnaliticas <> arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal Then
                verbaValorDiferenca = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal - verbaSomaAnaliticas, 2)
                Rateio((verbaValorDiferenca), containerVerbasAnaliticas)
            End If
        Else
            ' With no positive source for the ratio, only slots 3, 4, 8 and 9 are copied
            ' one-to-one, without truncation and without cent distribution.
            diferencaLiquido = verbaSoma
            'Acessar novamente as verbas analiticas e isolar oque for de férias - exceto 1026 e 1307
            For indice03 = 1 To VB6ArrayMethods.UBound6(ArrayVerbasAnaliticas, 1)
                If indice03 = 3 Or indice03 = 4 Or indice03 = 8 Or indice03 = 9 Then
                    cdVerbaMensal = ArrayVerbasAnaliticas(indice03)
                    cdVerba = ArrayVerbaFeriasAuxiliar(indice03)

                    arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).vlIntegral = 0

                    arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).InHabilitadoMovto.Value = "S"

                    arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).qtIntegral

                    vlVerbaAux = arrayVerbaFicha(arrayVerbaApontador(cdVerba).Apontador).vlMensal
                    If vlVerbaAux > 0 Then
                        containerVerbasAnaliticas.Insert()
                        containerVerbasAnaliticas.Fields("cdVerba").AsInteger = cdVerbaMensal
                    End If

                    arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(cdVerba).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(cdVerbaMensal).Apontador).vlMensal = vlVerbaAux
                    verbaSomaAnaliticas = verbaSomaAnaliticas + vlVerbaAux
                End If
            Next
        End If
    End Sub


End Module
