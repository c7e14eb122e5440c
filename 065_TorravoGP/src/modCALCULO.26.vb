' Module-level payroll routines that read and write the shared arrayVerbaFicha table, always
' reaching an entry through arrayVerbaApontador(code).Apontador so that each verba code maps to
' one slot. DesabilitaVerbas clears a slot, and Ferias2Periodo fills a fixed set of slots with
' quantities and complement text copied from other slots. Two query helpers sum amounts from the
' company database, and CalculaValorADeduzir returns a ratio that depends on a formula check.
' Ferias2Periodo needs snpWorkFerias to sit on a current record and its source verbas to be
' computed first, and it ends by handing control to subFeriasDobro.
Option Strict Off
Option Explicit On

Imports Torravo.GP.modComum
Imports Torravo.GP.modESCALA
Imports Torravo.GP.modRotinas
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modCALCULO

    ''' <summary>
    ''' Clears the slot for verba code PVerba: quantities and values go to zero and three flags go
    ''' to "N". The other routines here set two of those flags to "S" but never touch
    ''' inHabilitadoProcesso.
    ''' </summary>
    Public Sub DesabilitaVerbas(ByVal PVerba)

        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).QtMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inGravaFicha.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).InHabilitadoMovto.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inHabilitadoProcesso.Value = "N"

    End Sub

    Public Function BuscaEncargosEntidadeExterna(ByVal PcdPessoa, ByVal PData, ByVal PCampoValor) As Double
        '-------------------------------------------------------------------
        'busca o valos
        '
        '-------------------------------------------------------------------

        BuscaEncargosEntidadeExterna = 0

        ' PCampoValor is pasted into SUM() as a column name, so the caller chooses which payment
        ' column is totalled for the person.
        glbSQL = "Select sum(" & PCampoValor & ") as ValorTotal from " & _
            "EntidadeExternaPagamento,EntidadeExterna"
        glbSQL = glbSQL & " where EntidadeExternaPagamento.cdPessoa =" & PcdPessoa
        glbSQL = glbSQL & " and EntidadeExterna.cdPessoa = EntidadeExternaPagamento.cdPessoa"
        glbSQL = glbSQL & " And EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade"
        ' The window runs from PData to one day before the same day of the next month, using the #
        ' date-literal form. PData 03/01 gives 03/01 to 03/31, while PData 03/15 gives 03/15 to
        ' 04/14.
        glbSQL = glbSQL & " and dtPagamento between #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "# and #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#"

        ' On success supCreateRecordset leaves the result in glbSnapShot; if the query fails, the
        ' function keeps its initial 0 and nothing is closed.
        If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
            If Not (glbSnapShot.EOF) Then
                ' SUM returns a single row, so only the first row is read.
                BuscaEncargosEntidadeExterna = glbSnapShot!ValorTotal.Value
            End If
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Sums vlMensal from FichaFinanceira over every matricula and contract that Funcionario links
    ''' to PcdPessoa, for one competence date, calculation type and verba.
    ''' </summary>
    Public Function BuscaValorMatriculaAnt(ByVal PcdPessoa,
                                           ByVal PData,
                                           ByVal PtpCalculo,
                                           ByVal PsqHabilitacao,
                                           ByVal PcdVerba) As Double

        BuscaValorMatriculaAnt = 0

        glbSQL = "Select * from Funcionario,FichaFinanceira"
        ' cdPessoa is left unqualified, so it resolves against whichever joined table carries that
        ' column.
        glbSQL = glbSQL & " where cdPessoa =" & PcdPessoa
        glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
        ' dtCompetencia must equal PData exactly, so PData has to be the stored competence date
        ' itself and not just any day in that month.
        glbSQL = glbSQL & " and dtCompetencia =#" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
        ' When PsqHabilitacao is zero or negative, all habilitacao sequences are included in the
        ' sum.
        If PsqHabilitacao > 0 Then
            glbSQL = glbSQL & " and sqHabilitacao =" & PsqHabilitacao
        End If
        glbSQL = glbSQL & " and cdVerba =" & PcdVerba
        ' This query uses snpWork instead of glbSnapShot; if it fails, the function returns 0
        ' without closing anything.
        If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) = False Then
            Exit Function
        End If
        ' Every matching row is added to the total, and the result stays 0 when no row matches.
        While Not (snpWork.EOF)
            BuscaValorMatriculaAnt = BuscaValorMatriculaAnt + snpWork!vlMensal.Value

            snpWork.MoveNext()
        End While
        snpWork.Close()
    End Function

    ''' <summary>
    ''' Returns PVlrBase divided by PVlrBaseCalculo, or 0 when the formula check below rejects the
    ''' verba. PVlrVerba has no part in the result.
    ''' </summary>
    Public Function CalculaValorADeduzir(ByVal PVlrBaseCalculo,
                                         ByVal PVlrVerba,
                                         ByVal PVlrBase,
                                         ByVal PcdVerbaIncide,
                                         ByVal PcdVerba) As Double

        CalculaValorADeduzir = 0

        ' When PcdVerbaIncide is positive, the formula text of that verba must contain PcdVerba as
        ' a four-digit code, otherwise the result is 0. For example, PcdVerba 87 is looked for as
        ' "0087". When PcdVerbaIncide is zero or less, the check is skipped.
        If PcdVerbaIncide > 0 Then
            If InStr(arrayVerbaSequencia(arrayVerbaApontador(PcdVerbaIncide).ApontadorVerbaSequencia).dsFormula, _
                Format6(PcdVerba, "0000", 0, 0)) = 0 Then
                Exit Function
            End If
        End If
        ' The *100 and /100 cancel out, so the result is simply the ratio. Base 500 over base of
        ' calculation 2000 gives 50000/2000 = 25, then 0.25. The value is also left in the shared
        ' glcValorAux.
        glcValorAux = ((PVlrBase * 100) / PVlrBaseCalculo) / 100
        CalculaValorADeduzir = glcValorAux
    End Function

    ''' <summary>
    ''' Fills a fixed group of verba slots with quantities and complement labels taken from other
    ''' slots, zeroes their values, and marks them to be recorded and enabled. snpWorkFerias must be
    ''' on a valid record, because its NrPeriodo field is read for almost every label.
    ''' </summary>
    Public Sub Ferias2Periodo()

        Dim PrimeiroPeriodo As Short
        Dim SegundoPeriodo As Short

        ' Both functions run before any slot is written, whatever their results. Each Short result
        ' is then tested as a Boolean, so any nonzero value takes the first branch.
        PrimeiroPeriodo = FeriasNormais1MesProporcionalFerias()
        SegundoPeriodo = FeriasNormais1MesProporcionalMedia()
        ' When the first result is nonzero, verba 1321 is filled, except when GlcTipoCalculo is 3;
        ' in that case neither 1321 nor 1315 is written.
        If PrimeiroPeriodo Then
            If GlcTipoCalculo <> 3 Then
                arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal
                ' Unlike the other slots, the monthly quantity here comes from the installation
                ' calendar entry 5 and not from another verba.
                arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).QtMensal = MatrizInstalacaoCalendario(5).nrDias_1
                ' The label is the quantity, then "d.-", then the period in two digits. A quantity
                ' of 30 with NrPeriodo 2 gives "30d.-02".
                arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).QtMensal _
                    & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1321).Apontador).InHabilitadoMovto.Value = "S"
            End If
        Else
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).qtIntegral = _
                arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).QtMensal = _
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlComplemento.Value = _
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).InHabilitadoMovto.Value = "S"
        End If
        arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).qtIntegral = _
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).QtMensal = _
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).qtIntegral
        ' This label is a percentage: verba 1078's QtMensal as "00.0", then "%-", then the period.
        ' For example, 33.3 and period 1 give "33.3%-01".
        arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlComplemento.Value = _
            Format6(arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).QtMensal, "00.0", 0, 0) & "%-" & _
            Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
        arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).InHabilitadoMovto.Value = "S"

        '----------------------------
        arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).qtIntegral = _
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).QtMensal = _
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).qtIntegral
        arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlComplemento.Value = _
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
        arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).InHabilitadoMovto.Value = "S"
        '------------------------
        arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).qtIntegral = _
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).QtMensal = _
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).qtIntegral
        arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlComplemento.Value = _
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
        arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).InHabilitadoMovto.Value = "S"


        'executa media de ferias

        If SegundoPeriodo Then
            ' Same rule as the first period: with GlcTipoCalculo 3, the second-period branch
            ' writes nothing to 1322.
            If GlcTipoCalculo <> 3 Then
                arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).QtMensal = MatrizInstalacaoCalendario(5).nrDias_1
                arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).QtMensal _
                    & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1322).Apontador).InHabilitadoMovto.Value = "S"
            End If
        Else
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).qtIntegral = _
                arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal = _
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlComplemento.Value = _
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).InHabilitadoMovto.Value = "S"
            ' A Null inMediaAbonoSeparado skips the override. A non-Null value counts as true when
            ' nonzero.
            If Not IsNull(snpWorkFerias!inMediaAbonoSeparado.Value) Then
                If snpWorkFerias!inMediaAbonoSeparado.Value Then
                    ' The override replaces the quantities of 1319 set just above, using 1081 and
                    ' 1087, and rebuilds its label. Verba 1323 is written only on this path.
                    arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).qtIntegral = _
                        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal = _
                        arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal
                    '----------------------
                    arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlComplemento.Value = _
                        arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)

                    arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).qtIntegral = _
                        arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal = _
                        arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlComplemento.Value = _
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
                    arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If

        End If
        ' qtIntegral is the sum of the monthly quantities of 1085 and 1087. For example, 10 + 20
        ' gives 30.
        arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).qtIntegral = _
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal + _
            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal
        ' The monthly quantity is read from 1087's qtIntegral, not from its QtMensal, and it is
        ' then formatted as "0.0" in the label. For example, 5 with period 3 gives "5.0%-03".
        arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).QtMensal = _
            arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).qtIntegral
        arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlComplemento.Value = _
            Format6(arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).QtMensal, "0.0", 0, 0) & "%-" & _
            Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
        arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).InHabilitadoMovto.Value = "S"

        '------------------------------
        arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).qtIntegral = _
            arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).QtMensal = _
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).qtIntegral
        ' The label is copied as text from verba 1084's complement, so it reflects whatever was
        ' stored there before this routine ran.
        arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlComplemento.Value = _
            arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlComplemento.Value
        arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).InHabilitadoMovto.Value = "S"

        arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).qtIntegral = _
            arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).QtMensal = _
            arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal
        ' The label uses 1323's QtMensal. That value is set in this run only when the
        ' separate-abono path ran; otherwise it is whatever 1323 already held.
        arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlComplemento.Value = _
            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00", 0, 0)
        arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).InHabilitadoMovto.Value = "S"

        ' executa um dobro de ferias para esta empresa

        subFeriasDobro()
    End Sub
End Module
