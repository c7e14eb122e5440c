' Prints the contents of a Critica.txt file as a report, and writes calculated values back to the
' Periodo13SParcelas, PeriodoConcessao and PeriodoAquisicao tables. The routines share module and
' global state rather than parameters: the current employee in sncFuncionario, the calculation
' date and type in glcDataCalculo and GlcTipoCalculo, the calculated entries reached through
' arrayVerbaApontador into arrayVerbaFicha, and the day totals in the glcTotalDias* globals. SQL
' text is built by concatenation in the shared buffers locSQL and glbSQL and run through
' supCreateRecordset. AtualizaParcelaFerias runs its updates inside one transaction and writes a
' line to file number 1 when a matching period row is not found.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

    ''--------------------------------------------------------------------------------------------
    Public Sub VerificaCriticas(ByVal PTipo, ByVal pseq, ByVal Pde, ByVal PAte)
        ' Nothing happens unless Critica.txt in the company directory is non-empty; the hourglass
        ' pointer is set here and restored only inside this block.
        If FileLen(RetornaDiretorioEmpresa() & "\Critica.txt") > 0 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' File number 1 is fixed, so no other file may be open on that number while this runs.
            VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            ' The report configuration has to come before supInicializaRelatorio, which opens the
            ' report that the detail lines are printed into.
            Call supParametrosConfiguracaoRelatorio("C", 0, "Criti001.rel", -1, -1, 1)
            ' An empty PAte gives a single-reference header, e.g. PTipo "X", pseq 2, Pde 3 builds
            ' "X Seq. 2 Ref. 3"; otherwise the header shows the range "De Pde Até PAte".
            If PAte = "" Then
                ' When initialization returns False, no line is read and the file is still closed
                ' below.
                If supInicializaRelatorio(129, "<@" & glbNomeEmpresa & "@><@" & PTipo & " Seq. " & pseq & " Ref. " & Pde & "@>", Nothing) Then
                    While VB6FileMethods.EOF6(1) = False
                        ' Each text line is placed in glbSQL and then in the first column, so
                        ' every line of the file becomes one detail line; glbSQL keeps the last
                        ' line afterwards.
                        glbSQL = VB6FileMethods.FileLineInput6(1)
                        glbColunas(1).dsTexto = glbSQL
                        supMontaImprimeLinhaDetalhe()
                    End While
                    supFinalizaRelatorio(Nothing)
                End If
            Else
                If supInicializaRelatorio(129, "<@" & glbNomeEmpresa & "@><@" & PTipo & " Seq. " & pseq & " De " & Pde & " Até " & PAte & "@>", Nothing) Then
                    While VB6FileMethods.EOF6(1) = False
                        glbSQL = VB6FileMethods.FileLineInput6(1)
                        glbColunas(1).dsTexto = glbSQL
                        supMontaImprimeLinhaDetalhe()
                    End While
                    supFinalizaRelatorio(Nothing)
                End If
            End If
            ' Reached on both branches, whether or not the report started, so file 1 is always
            ' released here.
            VB6FileMethods.FileClose6(1)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    ''--------------------------------------------------------------------------------------------
    Public Sub AtualizaParcela13S()
        Dim locTemporario As DAORecordset
        Dim locvlBase13S, locvlMedia13S, locVlCalculado, locVlMedCalculado As Double

        Dim locTipo13S As New VB6FixedString(1)
        ' Calculation types 3 and 5 map to "A", 1 and 6 to "D", and any other value to "F"; type 1
        ' also limits the rows to inParcela 'R'.
        If GlcTipoCalculo = 3 Or GlcTipoCalculo = 5 Then
            locTipo13S.Value = "A"
        ElseIf GlcTipoCalculo = 1 Or GlcTipoCalculo = 6 Then
            locTipo13S.Value = "D"
        Else
            locTipo13S.Value = "F"
        End If
        ' Selects the current employee's rows of the chosen type whose dtParcela falls in the same
        ' month and year as glcDataCalculo.
        locSQL = "Select * From Periodo13SParcelas"
        locSQL = locSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
        locSQL = locSQL & "   And SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        locSQL = locSQL & "   And tp13Salario = '" & locTipo13S.Value & "'"
        If GlcTipoCalculo = 1 Then
            locSQL = locSQL & "   and inParcela = 'R'"
        End If
        locSQL = locSQL & "   and month(dtParcela) = " & Month(glcDataCalculo)
        locSQL = locSQL & "   and year(dtParcela) = " & Year(glcDataCalculo)

        ' If the query cannot be created, no row is updated.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, locTemporario) Then Exit Sub

        While locTemporario.EOF = False
            ' The two base values do not depend on the row, so every row of this call gets the
            ' same vlBase13S and vlBaseMedia13S.
            locvlBase13S = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlIntegral
            locVlMedCalculado = arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).vlIntegral
            ' Because of the filter above, every row has the same tp13Salario, so one branch runs
            ' for the whole call; entries 1140 and 1141 are added in every branch, and "D" with
            ' inParcela "R" uses 1250/1251 instead of 1138/1139.
            If locTemporario("Tp13Salario").Value = "A" Then
                locVlCalculado = arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlMensal
                locvlMedia13S = arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlMensal
            ElseIf locTemporario("Tp13Salario").Value = "D" Then
                If locTemporario("inParcela").Value = "R" Then
                    locVlCalculado = arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlMensal
                    locvlMedia13S = arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlMensal
                Else
                    locVlCalculado = arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlMensal
                    locvlMedia13S = arrayVerbaFicha(arrayVerbaApontador(1139).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlMensal
                End If
            ElseIf locTemporario("Tp13Salario").Value = "F" Then
                locVlCalculado = arrayVerbaFicha(arrayVerbaApontador(1142).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlMensal
                locvlMedia13S = arrayVerbaFicha(arrayVerbaApontador(1143).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlMensal
            End If

            glbSQL = "UPDATE Periodo13SParcelas SET "
            glbSQL = glbSQL & "vlBase13S = " & supConverteNumeroFormatoAmericano(locvlBase13S)
            glbSQL = glbSQL & ", vlBaseMedia13S = " & supConverteNumeroFormatoAmericano(locVlMedCalculado)
            glbSQL = glbSQL & ", vlCalculado = " & supConverteNumeroFormatoAmericano(locVlCalculado)
            glbSQL = glbSQL & ", vlMediaCalculado = " & supConverteNumeroFormatoAmericano(locvlMedia13S)
            ' The percentage is written only for a positive base, which keeps the division away
            ' from zero; e.g. calculated 500 on base 2000 gives 25. Otherwise the column is left
            ' as it was.
            If locvlBase13S > 0 Then
                glbSQL = glbSQL & ", pcVlCalculado = " & supConverteNumeroFormatoAmericano((locVlCalculado * 100) / locvlBase13S)
            End If
            If locVlMedCalculado > 0 Then
                glbSQL = glbSQL & ", PcVlMediaCalculado = " & supConverteNumeroFormatoAmericano((locvlMedia13S * 100) / locVlMedCalculado)
            End If
            ' The update targets the row by its own key values, with dtParcela written as a
            ' #mm/dd/yyyy# date literal.
            glbSQL = glbSQL & " Where (cdMatricula = " & locTemporario("cdMatricula").Value
            glbSQL = glbSQL & "    and SqContrato = " & locTemporario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & "   and NrAnoPeriodo = " & locTemporario("nrAnoPeriodo").Value
            glbSQL = glbSQL & "   and Tp13Salario = '" & locTemporario("Tp13Salario").Value & "'"
            glbSQL = glbSQL & "   and dtParcela = #" & VB6Methods.Format6(locTemporario("dtParcela").Value, "mm/dd/yyyy", 0, 0) & "#"
            ' The result of the update is not checked; the loop goes on to the next row either
            ' way.
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecutaComando, glbPlataforma)

            locTemporario.MoveNext()
        End While
        locTemporario.Close()
    End Sub

    ''--------------------------------------------------------------------------------------------
    Public Sub AtualizaParcelaFerias()
        Dim locTemporario As DAORecordset
        Dim locPeriodoAquisicao As DAORecordset

        ' Runs only when locSqlFerias holds text; all writes below share one transaction, and each
        ' failure path closes the open recordsets and rolls back.
        If Trim(locSqlFerias) <> "" Then
            supBeginTrans()

            If Not supCreateRecordset(locSqlFerias, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, locTemporario) Then Exit Sub

            While locTemporario.EOF = False
                ' Looks up the PeriodoAquisicao row that matches the current row's contract,
                ' period number and period start date.
                locSQL = "Select * From PeriodoAquisicao"
                locSQL = locSQL & " Where (cdMatricula = " & locTemporario("cdMatricula").Value
                locSQL = locSQL & "    and sqContrato = " & locTemporario("Sqcontrato").Value & ")"
                locSQL = locSQL & "   and NrPeriodo = " & locTemporario("NrPeriodo").Value
                locSQL = locSQL & "   and dtInicioPeriodo = #" & VB6Methods.Format6(locTemporario("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, locPeriodoAquisicao) Then
                    locTemporario.Close()
                    supRollback()
                    Exit Sub
                End If
                ' With no matching row, a line goes to file number 1, which must already be open
                ' for output, and no update is made for this row.
                If locPeriodoAquisicao.EOF Then
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario("cdMatricula").Value) & "/" & VB6Methods.Str6(sncFuncionario("Sqcontrato").Value) & " Per. Concessão = " & locTemporario("dtInicioConcessao").Value, SPC(0), " Sem o Per. Aquisit. = " & locTemporario("dtInicioPeriodo").Value & " Integr.Ref.")
                Else
                    ' Marks the concession with situation "C".
                    glbSQL = "UPDATE PeriodoConcessao SET "
                    glbSQL = glbSQL & "InSituacaoConcessao = " & Chr(34) & supDuplicaAspas("C") & Chr(34)
                    ' Dates are compared as yyyy/mm/dd strings so that text order matches date
                    ' order; a concession starting before the period end uses entries 1077/1081,
                    ' otherwise 1060/1064.
                    If VB6Methods.Format6(locTemporario("dtInicioConcessao").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(locPeriodoAquisicao("dtFimPeriodo").Value, "yyyy/mm/dd", 0, 0) Then
                        glbSQL = glbSQL & ", vlBaseFerias = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).vlIntegral)
                        glbSQL = glbSQL & ", vlBaseMedia = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).vlIntegral)
                    Else
                        glbSQL = glbSQL & ", vlBaseFerias = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).vlIntegral)
                        glbSQL = glbSQL & ", vlBaseMedia = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).vlIntegral)
                    End If
                    ' Days granted are the calculated vacation days plus the calculated abono
                    ' days.
                    glbSQL = glbSQL & ", NrDiasConcedidasPeriodo = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc)
                    glbSQL = glbSQL & " Where (cdMatricula = " & locTemporario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & locTemporario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and NrPeriodo = " & locTemporario("NrPeriodo").Value
                    glbSQL = glbSQL & "   and DtInicioPeriodo = #" & VB6Methods.Format6(locTemporario("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                    ' With TemFeriasIntegralMesInicio = 1 the concession row is matched on
                    ' dtInicioAux instead of dtInicioConcessao.
                    If sncFuncionario("TemFeriasIntegralMesInicio").Value = 1 Then
                        glbSQL = glbSQL & "   and DtInicioConcessao = #" & VB6Methods.Format6(locTemporario("dtInicioAux").Value, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & "   and DtInicioConcessao = #" & VB6Methods.Format6(locTemporario("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecutaComando, glbPlataforma) Then
                        locTemporario.Close()
                        locPeriodoAquisicao.Close()
                        supRollback()
                        Exit Sub
                    End If

                    ' Called after the PeriodoConcessao update; the day counts written to
                    ' PeriodoAquisicao below come from the glcTotalDias* globals as they stand
                    ' after this call.
                    Call BuscaTotalDiasConcedidos(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, locTemporario("dtInicioPeriodo").Value)

                    glbSQL = "UPDATE PeriodoAquisicao SET "
                    glbSQL = glbSQL & "NrDiasFeriasCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc)
                    glbSQL = glbSQL & ", NrDiasAbonoCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoCalc)
                    glbSQL = glbSQL & ", NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasProg)
                    glbSQL = glbSQL & ", NrDiasAbonoProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoProg)

                    Dim locTotalFerias As Double
                    ' Balance = right minus days lost to absence and leave, plus abono for absence
                    ' and leave, minus programmed and calculated days of both kinds; e.g. 30 - 0 -
                    ' 0 + 0 + 0 - 10 - 0 - 10 - 0 = 10.
                    locTotalFerias = locPeriodoAquisicao("NrDiasFeriasDireito").Value - locPeriodoAquisicao("nrDiasPerdeAusencia").Value _
                     - locPeriodoAquisicao("nrDiasPerdeAfastamento").Value + locPeriodoAquisicao("NrDiasAbonoAusencia").Value _
                    + locPeriodoAquisicao("NrDiasAbonoAfastamento").Value
                    locTotalFerias = locTotalFerias - glcTotalDiasFeriasProg - glcTotalDiasAbonoProg - glcTotalDiasFeriasCalc - glcTotalDiasAbonoCalc
                    ' A negative balance is stored as zero.
                    If locTotalFerias < 0 Then locTotalFerias = 0
                    ' When glc_inTipoPeriodo_Ferias is "F", neither balance column is written, and
                    ' only the four day counts change.
                    If glc_inTipoPeriodo_Ferias <> "F" Then
                        glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locTotalFerias)

                        Dim locTotalAbono As Double
                        ' Abono balance = abono right minus programmed and calculated abono, e.g.
                        ' 10 - 0 - 10 = 0, again floored at zero.
                        locTotalAbono = locPeriodoAquisicao("NrDiasAbonoDireito").Value - glcTotalDiasAbonoProg - glcTotalDiasAbonoCalc
                        If locTotalAbono < 0 Then locTotalAbono = 0
                        glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locTotalAbono)
                    End If

                    ' The key values come from the PeriodoAquisicao row found above.
                    glbSQL = glbSQL & " Where (cdMatricula = " & locPeriodoAquisicao("cdMatricula").Value
                    glbSQL = glbSQL & "    and SqContrato = " & locPeriodoAquisicao("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and NrPeriodo = " & locPeriodoAquisicao("NrPeriodo").Value
                    glbSQL = glbSQL & "   and DtInicioPeriodo = #" & VB6Methods.Format6(locPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecutaComando, glbPlataforma) Then
                        locPeriodoAquisicao.Close()
                        locTemporario.Close()
                        supRollback()
                        Exit Sub
                    End If
                End If
                ' The lookup recordset is closed on every pass, whether or not the period was
                ' found.
                locPeriodoAquisicao.Close()

                locTemporario.MoveNext()
            End While
            locTemporario.Close()

            ' The commit happens only after every row has been processed without a failed query or
            ' update.
            supCommitTrans()
        End If
    End Sub

End Module
