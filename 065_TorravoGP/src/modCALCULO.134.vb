' Payroll calculation routines that read the FichaFinanceira, PeriodoConcessao and Beneficiario
' tables and leave their results in shared module-level variables (glc*, glb*) and in the
' arrayVerbaFicha slots reached through arrayVerbaApontador. Most routines run their query through
' supCreateRecordset into snpWork, walk it to EOF and close it. BuscaVerbaOrigemVinculo instead
' reads the current row of an snpWork that the caller has already opened and positioned.
' BuscaTempoInicial must run before BuscaTempoFinal because both share locTempoInicial.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Loads the termination-date quantities for the current sncFuncionario contract. It then turns
    ''' the monthly hour totals into per-day figures by dividing by the day count that
    ''' glcUltimoDiaMes takes from the rows.
    ''' </summary>
    Public Sub BuscaFichaRescisao()
        glbSQL = "Select * From FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        ' The date is formatted as mm/dd/yyyy between # delimiters, which is the date literal form
        ' the other queries in this module also use.
        glbSQL = glbSQL & " and (dtCompetencia = #" & VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = 1 and sqHabilitacao > 0)"
        glbSQL = glbSQL & " and cdVerba in(1278, 1283, 1289, 1293, 2100, 2101, 2102, 2103)"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpWork) = True Then
            Do While Not snpWork.EOF
                ' The four codes 1278, 1283, 1289 and 1293 all write glcUltimoDiaMes, and the
                ' query has no ORDER BY, so when several are present the last row read wins. Any
                ' code with no row leaves its variable holding its earlier value.
                Select Case CShort(snpWork("cdVerba").Value)
                    Case 1278
                        glcUltimoDiaMes = snpWork("qtIntegral").Value

                    Case 1283
                        glcUltimoDiaMes = snpWork("qtIntegral").Value

                    Case 1289
                        glcUltimoDiaMes = snpWork("qtIntegral").Value

                    Case 1293
                        glcUltimoDiaMes = snpWork("qtIntegral").Value

                    Case 2100
                        glcHrsMesDiaEscala = snpWork("qtIntegral").Value

                    Case 2101
                        glcHrsMesNotEscala = snpWork("qtIntegral").Value

                    Case 2102
                        glcHrsMesDiaExced = snpWork("qtIntegral").Value

                    Case 2103
                        glcHrsMesNotExced = snpWork("qtIntegral").Value
                End Select

                snpWork.MoveNext()
            Loop

            snpWork.Close()

            ' Runs whenever the query succeeds, even with no rows. For example, 220 monthly
            ' day-scale hours over a 30-day value gives 7.333 hours per day.
            glcHrsUnicoDiaEscala = glcHrsMesDiaEscala / glcUltimoDiaMes
            glcHrsUnicoNotEscala = glcHrsMesNotEscala / glcUltimoDiaMes
            glcHrsUnicoDiaExced = glcHrsMesDiaExced / glcUltimoDiaMes
            glcHrsUnicoNotExced = glcHrsMesNotExced / glcUltimoDiaMes
        End If
    End Sub

    Public Sub BuscaTempoFinal()

        ' GetTickCount counts milliseconds, so 4500 ticks since BuscaTempoInicial gives 4.5
        ' seconds.
        locTempoAtual = (GetTickCount() - locTempoInicial) / 1000

        ' The message box appears only when a positive elapsed time was measured.
        If locTempoAtual > 0 Then
            VB6Methods.MsgBox6("Segundos = " & locTempoAtual, MsgBoxStyle.OkOnly, Nothing)
        End If
    End Sub

    Public Sub BuscaTempoInicial()

        locTempoInicial = GetTickCount()
    End Sub

    ''' <summary>
    ''' Totals the granted and scheduled vacation and abono days for one acquisition period of a
    ''' contract. The totals are reset first, so earlier results never carry over between calls.
    ''' </summary>
    Public Sub BuscaTotalDiasConcedidos(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PDataInicioPeriodo As String)
        glcTotalDiasAbonoCalc = 0
        glcTotalDiasFeriasCalc = 0
        glcTotalDiasAbonoProg = 0
        glcTotalDiasFeriasProg = 0
        glcTotalDiasFeriasSemRemun = 0
        glcdtInicioPeriodoCol = ""
        glc_inTipoPeriodo_Ferias = ""

        locSQL = "Select * From PeriodoConcessao"
        locSQL = locSQL & " Where (cdMatricula = " & PMatricula
        locSQL = locSQL & "    and sqContrato = " & PContrato & ")"
        locSQL = locSQL & "   and DtInicioPeriodo =#" & VB6Methods.Format6(PDataInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        ' Ordering by DtInicioConcessao makes the "last row wins" values below,
        ' glc_inTipoPeriodo_Ferias and glcdtInicioPeriodoCol, come from the latest concession.
        locSQL = locSQL & " order by DtInicioConcessao"

        If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpWork) = True Then
            Do While Not snpWork.EOF

                glc_inTipoPeriodo_Ferias = If(IsNull(snpWork("inTipoPeriodo").Value), "", snpWork("inTipoPeriodo").Value)

                If snpWork("InTipoConcessao").Value = "R" Then
                    locSQL = 1
                Else
                    locSQL = 3
                End If

                ' A concession of type "R" selects item 1. Any other type selects the row's
                ' sqhabilitacaoficha, turned into a string.
                If snpWork("InTipoConcessao").Value = "R" Then
                    glbItemSelect = 1
                Else
                    glbItemSelect = CStr(snpWork("sqhabilitacaoficha").Value)
                End If

                ' The period start is kept only for rows where TrataNulo reports True for
                ' inColetivo. Otherwise glcdtInicioPeriodoCol stays empty or keeps the value from
                ' an earlier row.
                If TrataNulo(snpWork("inColetivo").Value, "V") = True Then
                    glcdtInicioPeriodoCol = snpWork("dtInicioPeriodo").Value
                End If

                ' Situations "F" and "C" add to the calculated totals and "P" adds to the
                ' scheduled totals. Rows in any other situation are left out of every sum.
                If snpWork("InSituacaoConcessao").Value = "F" Or snpWork("InSituacaoConcessao").Value = "C" Then
                    glcTotalDiasFeriasCalc = glcTotalDiasFeriasCalc + snpWork("NrDiasFeriasConcedidas").Value
                    glcTotalDiasAbonoCalc = glcTotalDiasAbonoCalc + snpWork("NrDiasAbonoConcedidas").Value
                ElseIf snpWork("InSituacaoConcessao").Value = "P" Then
                    glcTotalDiasFeriasProg = glcTotalDiasFeriasProg + snpWork("NrDiasFeriasConcedidas").Value
                    glcTotalDiasAbonoProg = glcTotalDiasAbonoProg + snpWork("NrDiasAbonoConcedidas").Value
                End If

                If VB6Methods.IsDate6(snpWork("DtInterrupcao").Value) Then
                    ' This value is overwritten rather than summed, so only the last interrupted
                    ' concession counts. The count includes both ends: an interruption on day 10
                    ' with the concession ending on day 14 gives 4 + 1 = 5 days.
                    glcTotalDiasFeriasSemRemun = VB6VariantMethods.DateDiff6("d", snpWork("DtInterrupcao").Value, snpWork("dtFimConcessao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If

                snpWork.MoveNext()
            Loop

            snpWork.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds up the pension amounts recorded on the person's other contracts and places the sum in
    ''' the cPensao item for the current calculation. It does this only for the five calculation
    ''' types listed.
    ''' </summary>
    Public Sub BuscaValorPensao()
        Dim locVlPensao As Double
        Dim locVerba As Short

        If GlcTipoCalculo = cCALCULO.cAdiantamento13 Or GlcTipoCalculo = cCALCULO.cFolha13 Or GlcTipoCalculo = cCALCULO.cRescisao13 Or GlcTipoCalculo = cCALCULO.cFerias Or GlcTipoCalculo = cCALCULO.cVerbasFixas Then
            glbSQL = "Select Beneficiario.* from Funcionario,Beneficiario "
            ' Matches other Funcionario rows of the same cdPessoa whose matricula is lower or
            ' whose contract sequence is lower, and joins them to their Beneficiario rows.
            glbSQL = glbSQL & " where Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value & " and (Funcionario.cdMatricula < " & sncFuncionario("cdMatricula").Value & " or Funcionario.sqContrato < " & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and Beneficiario.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and Beneficiario.sqContrato =  Funcionario.sqContrato"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpWork) = True Then
                Do While Not snpWork.EOF
                    ' The calculation type decides which beneficiary column supplies the item code
                    ' whose monthly value ("VM") is read from each contract's record.
                    Select Case GlcTipoCalculo
                        Case cCALCULO.cAdiantamento13, cCALCULO.cFolha13, cCALCULO.cRescisao13

                            locVerba = snpWork("cdVerba13Slr").Value

                        Case cCALCULO.cFerias

                            locVerba = snpWork("cdVerbaFerias").Value

                        Case cCALCULO.cVerbasFixas

                            locVerba = snpWork("cdVerba").Value
                    End Select

                    locVlPensao = locVlPensao + BuscaValorFicha("B", "VM", snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, glcDataCalculo, GlcTipoCalculo, 1, locVerba, " ")

                    snpWork.MoveNext()
                Loop

                snpWork.Close()

                ' The pension item is changed only when the sum is positive. It is then marked to
                ' be written to the record and enabled for movement, and both its full and monthly
                ' values are set to the sum.
                If locVlPensao > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(cPensao).Apontador).vlIntegral = locVlPensao
                    arrayVerbaFicha(arrayVerbaApontador(cPensao).Apontador).vlMensal = locVlPensao

                    arrayVerbaFicha(arrayVerbaApontador(cPensao).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(cPensao).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns one value from FichaFinanceira for a contract, item, calculation type and
    ''' sqHabilitacao, searching competences in PData's year. PTipoValor picks the column. When no
    ''' row matches or the code is unknown, the result is 0.
    ''' </summary>
    Public Function BuscaVerba13sFicha(ByVal pInRetificacao As Object, ByVal PTipoValor As Object, ByVal pcdMatricula As Object, ByVal pSqContrato As Object, ByVal PData As Object, ByVal PtpCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PVerba As Object) As Double
        Dim locretorno As Double
        Dim dataInicio As Object
        Dim dataFim As Object

        dataInicio = VB6Methods.Format6("01/01/" & Year(PData), "mm/dd/yyyy", 0, 0)
        ' The range runs from 01/01 to 12/01 of PData's year, so it covers competences dated on or
        ' before the first day of December.
        dataFim = VB6Methods.Format6("12/01/" & Year(PData), "mm/dd/yyyy", 0, 0)

        locretorno = 0
        glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal from FichaFinanceira "
        glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & "    and sqContrato = " & pSqContrato & ")"
        glbSQL = glbSQL & " and ((dtCompetencia Between #" & dataInicio & "# and #" & dataFim & "#)"
        glbSQL = glbSQL & "  and tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao
        glbSQL = glbSQL & "  and cdVerba = " & PVerba & " and inRetificacao = '" & pInRetificacao & "')"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma) = True Then

            ' Rows are read from glbSnapShot, not snpWork. Each row overwrites locretorno, so the
            ' value from the last row is returned rather than a total.
            Do While Not glbSnapShot.EOF
                Select Case PTipoValor
                    Case "VI"
                        locretorno = glbSnapShot("vlIntegral").Value

                    Case "VM"
                        locretorno = glbSnapShot("vlMensal").Value

                    Case "QI"
                        locretorno = glbSnapShot("qtIntegral").Value

                    Case "QM"
                        locretorno = glbSnapShot("QtMensal").Value

                    Case "HI"
                        locretorno = glbSnapShot("qtHorasIntegral").Value

                    Case "HM"
                        locretorno = glbSnapShot("qtHorasMensal").Value

                    Case "BC"
                        locretorno = glbSnapShot("vlBaseCalculo").Value
                End Select

                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()
        End If

        Return (locretorno)
    End Function

    ''' <summary>
    ''' Links an origin item to its destination item using the current snpWork row, which the caller
    ''' must have positioned. Nothing happens when cdverbaDestino is zero or negative.
    ''' </summary>
    Public Sub BuscaVerbaOrigemVinculo(ByVal PVerba As Short)

        If snpWork("cdverbaDestino").Value > 0 Then
            locVerbaDestino = snpWork("cdverbaDestino").Value

            ' For origin 2200, the employee's own salary item replaces the configured destination
            ' whenever the employee has one set.
            If (snpWork("cdverbaOrigem").Value = 2200) And (sncFuncionario("cdVerbaSalario").Value > 0) Then
                locVerbaDestino = sncFuncionario("cdVerbaSalario").Value
            End If

            locVerbaOrigem = snpWork("cdverbaOrigem").Value

            ' The destination takes part in processing and movement but is not written to the
            ' record itself. It remembers its origin so the two stay connected.
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem = locVerbaOrigem

            ' This check must come before the relink below, because it reads the origin's old
            ' destination. For calculation type 10 with option 2, a destination that differs from
            ' the new one has its movement flag turned off.
            If Not (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdverbaOrigem").Value).Apontador).cdverbaDestino = locVerbaDestino) And GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
                glbParametro1 = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdverbaOrigem").Value).Apontador).cdverbaDestino
                arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).InHabilitadoMovto.Value = "N"
            End If

            arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).cdverbaDestino = locVerbaDestino

            ' Origins 1016 and 1167 are also enabled for processing and movement, alongside their
            ' destination.
            If (locVerbaOrigem = 1016) Or (locVerbaOrigem = 1167) Then
                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "S"
            End If

            ' The destination chosen for origin 1051 is kept in loccdVerbaDestino51 for later use.
            If locVerbaOrigem = 1051 Then
                loccdVerbaDestino51 = locVerbaDestino
            End If

        End If

    End Sub

End Module
