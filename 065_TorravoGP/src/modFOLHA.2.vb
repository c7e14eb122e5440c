' Reads stored payroll values from the FichaFinanceira table, computes a rounding complement, and
' sets two columns on Funcionario to null. BuscaValorFicha builds its query in the shared glbSQL
' and opens it through supCreateRecordset into the shared glbSnapShot. It returns one column
' picked by a two-letter code, retrying with changed keys when nothing matches. Arredondamento is
' arithmetic on its two arguments only. The update function runs two statements in order and stops
' at the first failure.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Module modFOLHA
    ''' <summary>
    ''' Returns 0 when the query fails, when no row is found after the retries, or when PTipoValor
    ''' matches no Case. Only the first row returned is read.
    ''' </summary>
    Public Function BuscaValorFicha(ByVal pInRetificacao, ByVal PTipoValor, ByVal pcdMatricula, ByVal pSqContrato, ByVal PData, ByVal PtpCalculo, ByVal PsqHabilitacao, Optional ByVal PVerba = 0, Optional ByVal PFicha = " ") As Double

        Dim locCdVerba As Int16
        Dim locCdVerbaAux As Int16
        Dim locTpCalculo As Int16
        Dim locSqHabilitacao As Int16

        locTpCalculo = PtpCalculo
        ' For calculation types below 3, the habilitation number is kept only for verbas 1155,
        ' 1156, 1157 and 1013. Otherwise it is 0, which makes the query accept any sqHabilitacao
        ' greater than 0.
        If locTpCalculo < 3 Then
            If PVerba = 1155 Or PVerba = 1156 Or PVerba = 1157 Or PVerba = 1013 Then
                locSqHabilitacao = PsqHabilitacao
            Else
                locSqHabilitacao = 0
            End If
        Else
            locSqHabilitacao = PsqHabilitacao
        End If

        BuscaValorFicha = 0
        ' If either array lookup raises, the error is ignored and locCdVerba stays 0. The next
        ' check then falls back to PVerba itself.
        On Error Resume Next
        locCdVerba = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdverbaDestino
        If locCdVerba = 0 Then
            locCdVerba = PVerba
        End If
        On Error GoTo 0

        ' Moves PData to day 01 of its month and year, so the exact-month filter below matches a
        ' competence stored as the first of the month.
        PData = VB6Methods.Format6("01/" & VB.Month(CDate(PData)) & "/" & VB.Year(CDate(PData)), "dd/mm/yyyy", 0, 0)

' Retry target. By the time control jumps back here, locCdVerba, PTipoValor, locTpCalculo or
' locSqHabilitacao may have been changed.
Inicio:
        ' For verbas 1136 to 1139 the whole year is searched, and the row with the smallest
        ' vlMensal is returned.
        If PVerba = 1136 Or _
           PVerba = 1137 Or _
           PVerba = 1138 Or _
           PVerba = 1139 Then
            glbSQL = "Select top 1 sqHabilitacao, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral, vlComplemento, vlMedia, DtPagamento"
            glbSQL = glbSQL & " From FichaFinanceira"
            glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & " and sqContrato = " & pSqContrato & ")"
            glbSQL = glbSQL & "  and (year(dtCompetencia) = " & VB.Year(CDate(PData))
            If locSqHabilitacao = 0 Then
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo & " and sqHabilitacao > 0"
            Else
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo & " and sqHabilitacao = " & locSqHabilitacao
            End If
            glbSQL = glbSQL & "   and cdVerba = " & locCdVerba & " and inRetificacao = '" & pInRetificacao & "')"
            glbSQL = glbSQL & " order by vlMensal"
        Else
            glbSQL = "Select sqHabilitacao, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral, vlComplemento,vlMedia, DtPagamento"
            glbSQL = glbSQL & " From FichaFinanceira"
            glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & "    and sqContrato = " & pSqContrato & ")"
            ' A calculation type other than 1, or one of the four listed verbas, matches the exact
            ' month. Otherwise any competence after 1900 qualifies, and with no ORDER BY the first
            ' row returned is used.
            If locTpCalculo <> 1 Or _
               PVerba = 1155 Or _
               PVerba = 1156 Or _
               PVerba = 1157 Or _
               PVerba = 1013 Then
                glbSQL = glbSQL & " and (dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & " and (year(dtCompetencia) > 1900"
            End If
            If locSqHabilitacao = 0 Then
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo & " and sqHabilitacao > 0"
            Else
                glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo & " and sqHabilitacao = " & locSqHabilitacao
            End If
            ' A code of 0 or less closes the clause without filtering on cdVerba or inRetificacao.
            If locCdVerba > 0 Then
                glbSQL = glbSQL & " and cdVerba = " & locCdVerba & " and inRetificacao = '" & pInRetificacao & "')"
            Else
                glbSQL = glbSQL & ")"
            End If
        End If
        ' Returns 0 without reaching Fim, so the snapshot is not closed here.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardSnapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF Then
            ' When verba 2200 was mapped to another code, the lookup is retried once with 2200
            ' itself, reading vlIntegral.
            If PVerba = 2200 And locCdVerba <> 2200 Then
                locCdVerba = PVerba
                PTipoValor = "VI"
                glbSnapShot.Close()
                GoTo Inicio
            ElseIf locCdVerba = 1013 Or locCdVerba = 1017 Or locCdVerba = 2100 Or locCdVerba = 2200 Or (locTpCalculo = 10 And PVerba = 1136) Then
                GoTo Fim
            Else
                ' Otherwise it retries once with tpCalculo 9 and sqHabilitacao 1. Setting
                ' locTpCalculo to 9 stops a second retry.
                If locCdVerbaAux = 0 And locTpCalculo <> 9 Then
                    locCdVerbaAux = locCdVerba
                    locTpCalculo = 9
                    locSqHabilitacao = 1
                    GoTo Inicio
                Else
                    GoTo Fim
                End If
            End If
        End If
        Select Case PTipoValor
            Case "VI"
                BuscaValorFicha = glbSnapShot("vlIntegral").Value
            Case "VM"
                BuscaValorFicha = glbSnapShot("vlMensal").Value
            Case "QI"
                BuscaValorFicha = glbSnapShot("qtIntegral").Value
            Case "QM"
                BuscaValorFicha = glbSnapShot("QtMensal").Value
            Case "HI"
                BuscaValorFicha = glbSnapShot("qtHorasIntegral").Value
            Case "HM"
                BuscaValorFicha = glbSnapShot("qtHorasMensal").Value
            Case "BC"
                BuscaValorFicha = glbSnapShot("vlBaseCalculo").Value
            Case "SH"
                BuscaValorFicha = glbSnapShot("sqHabilitacao").Value
            Case "MD"
                ' A null average leaves the result at 0.
                If Not IsNull(glbSnapShot("vlMedia").Value) Then
                    BuscaValorFicha = glbSnapShot("vlMedia").Value
                End If
            Case "VX" 'Valor da Complementaçao
                ' A positive vlAuxiliar wins. Otherwise a numeric vlComplemento is formatted with
                ' two decimals and converted back to Double.
                If glbSnapShot("vlAuxiliar").Value > 0 Then
                    BuscaValorFicha = glbSnapShot("vlAuxiliar").Value
                ElseIf VB6Methods.IsNumeric6(glbSnapShot("vlComplemento").Value) Then
                    BuscaValorFicha = VB6Methods.Format6(glbSnapShot("vlComplemento").Value, "0.00", 0, 0)
                End If
            Case "DP"
                If Not IsNull(glbSnapShot("DtPagamento").Value) Then
                    ' Returns 999 as a marker that a payment date exists, and 0 otherwise.
                    BuscaValorFicha = 999
                End If
        End Select
' Reached both after a value is read and when a search gives up, so the snapshot is closed on both
' paths.
Fim:
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns the amount to add to locvlNormal to reach the next multiple of locvlFator. For 10.30
    ''' and 0.50: Int(20.6)=20, so 21*0.50-10.30 = 0.20.
    ''' </summary>
    Public Function Arredondamento(locvlNormal As Double, locvlFator As Double) As Double

        Dim varret As Double
        Dim varFator As Double
        Dim locValorArredondado As Double

        Arredondamento = 0
        locValorArredondado = 0

        ' Zero or negative inputs return 0.
        If locvlNormal > 0 And locvlFator > 0 Then
            varret = funFormataValor(locvlNormal, 2)
            varFator = funFormataValor(locvlFator, 2)

            ' If the factor formats to zero, the normal value itself is the candidate.
            If varFator = 0 Then
                locValorArredondado = locvlNormal
            ElseIf varret < varFator Then
                locValorArredondado = varFator - varret
            Else
                locValorArredondado = ((Int(varret / varFator)) + 1) * varFator - varret
            End If

            ' An exact multiple yields a full factor, e.g. 10.00 and 0.50 gives 0.50, and that
            ' case returns 0.
            If locValorArredondado <> locvlFator Then
                Arredondamento = funFormataValor(locValorArredondado, 2)
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when both updates succeed and 0 when either fails.
    ''' </summary>
    Public Function Atualiza_dtAltFxaTpo_dtAltFer13s(pPessoa, PMatricula, PContrato) As Int16
        Atualiza_dtAltFxaTpo_dtAltFer13s = -1

        glbSQL = "update Funcionario set dtAltFxaTpo = null"
        glbSQL = glbSQL & " where cdMatricula  =" & PMatricula
        glbSQL = glbSQL & "   and sqContrato =" & PContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsDynamic, glbPlataforma) Then
            Atualiza_dtAltFxaTpo_dtAltFer13s = 0
            Exit Function
        End If
        ' Runs only after the first update succeeded, so a failure can leave dtAltFxaTpo cleared
        ' while dtAltFer13s is unchanged.
        glbSQL = "update Funcionario set dtAltFer13s = null"
        glbSQL = glbSQL & " where cdMatricula  =" & PMatricula
        glbSQL = glbSQL & "   and sqContrato =" & PContrato
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsDynamic, glbPlataforma) Then
            Atualiza_dtAltFxaTpo_dtAltFer13s = 0
            Exit Function
        End If

    End Function

End Module
