' Totals values, quantities and hours stored in the FichaFinanceira table for the current employee
' contract into one in-memory entry of arrayVerbaFicha. ValorFichaVerba builds a filter in the
' shared glbSQL from the employee in sncFuncionario, a date mode, a calculation type and a
' habilitation sequence, runs it through supCreateRecordset and walks glbSnapShot, adding or
' subtracting each row into the destination entry. PRetorno chooses which fields are touched. Rows
' whose inRetificacao is C or D are signed according to the category of the row's own code. Codes
' reach their entries through arrayVerbaApontador(code).Apontador, and GlcTipoCalculo switches on
' extra filters.
Imports SULibrary
Imports VBLibrary

Partial Module modCALCULO
    ''' <summary>
    ''' PRetorno selects the target fields: G for the six values and quantities plus the movement
    ''' flag, and VI, VM, QI, QM, HI or HM for one field each. Any other code leaves every amount
    ''' alone and at most marks the flag. PVerbaOrigem is the code searched in FichaFinanceira and
    ''' PVerbaDestino the code whose entry receives the total, so one code's history can be loaded
    ''' into another. PTipoData picks T (year), C (competence month) or anything else (payment
    ''' month).
    ''' </summary>
    Public Sub ValorFichaVerba(ByVal PRetorno As Object, ByRef PTipoCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PTipoData As Object, ByVal PData As Object, ByVal PVerbaOrigem As Object, ByVal PVerbaDestino As Object)
        '*******************************************************************************************
        '* Função    : verifica se existe valor na FichaFinanceira                                 *
        '* Objetivo  : Verificar se existe valor na FichaFinanceira e retornar val integral/qtde   *
        '*******************************************************************************************
        '*----------------------------------------------------------------------------*
        '* Verifica se verba esta habilitada antes do calculo                         *
        '*----------------------------------------------------------------------------*
        Dim zVerbaCalculo As Short
        ' Short copy of PTipoCalculo, read only by the year test for PTipoData T; a value outside
        ' the Short range makes this conversion fail.
        Dim zTipoCalculo As Short


        ' A destination code of 0 still gets an entry. The entry reached through
        ' arrayVerbaApontador(0) is cleared and flagged N, and the method then goes on to query
        ' and accumulate into it instead of returning.
        If PVerbaDestino = 0 Then
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "N"
        Else
            If arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "I" Then
                Exit Sub
            End If
        End If
        '*---------------------------------------------------------------------------------*
        '* Carrega valor da ficha baseado no mês de competencia do valor anterior  p/ban *
        '*---------------------------------------------------------------------------------*
        zTipoCalculo = PTipoCalculo
        ' The searched code is normally the origin's own number. When the origin's entry holds a
        ' cdverbaDestino above zero, that code is searched instead. And does not short-circuit, so
        ' both operands are evaluated.
        If Not PVerbaOrigem And arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).cdverbaDestino > 0 Then
            zVerbaCalculo = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).cdverbaDestino
        Else
            zVerbaCalculo = PVerbaOrigem
        End If
        ' Only the month and year of PData are kept. The date is rebuilt as day 01 of its month,
        ' which is the starting point for both the year test and the month ranges below. PData is
        ' ByVal, so the caller's value does not change.
        PData = VB6Methods.Format6("01" & "/" & Month(PData) & "/" & Year(PData), "dd/mm/yyyy", 0, 0)
        ' The query text is assembled piece by piece in the shared glbSQL, with values
        ' concatenated directly into it. The first group fixes the employee and contract of the
        ' current sncFuncionario record.
        glbSQL = "Select * FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & "    And sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
        ' The date clause opens a parenthesis group and leaves it open. It is closed only by the
        ' tpCalculo/sqHabilitacao clause further down, so any change to either part must keep the
        ' parentheses balanced.
        If PTipoData = "T" Then
            ' With PTipoData T, calculation types 5, 6, 7 and 9 are limited to the calendar year
            ' of PData. Every other type falls to the year > 1900 test, which keeps rows of any
            ' year with a realistic date.
            If zTipoCalculo = 5 Or zTipoCalculo = 6 Or zTipoCalculo = 7 Or zTipoCalculo = 9 Then
                glbSQL = glbSQL & " And (year(dtCompetencia) = " & Year(PData)
            Else
                glbSQL = glbSQL & " And (year(dtCompetencia) > 1900"
            End If
        ElseIf PTipoData = "C" Then
            ' C filters on dtCompetencia, and every other non-T value filters on dtPagamento; both
            ' cover the whole month of PData. The first of the two opening parentheses closes
            ' after the range, and the second closes with the habilitation clause.
            glbSQL = glbSQL & " And ((dtCompetencia "
            glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            ' The upper bound is one month ahead minus one day, which is the month's last day.
            ' Starting from day 01, a 30-day month yields day 30 and a 31-day month yields day 31,
            ' with no day arithmetic of its own.
            glbSQL = glbSQL & "          And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
        Else
            glbSQL = glbSQL & " And ((dtPagamento "
            glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "          And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
        End If
        ' A positive calculation type gives three habilitation cases: a positive PsqHabilitacao
        ' matches that exact sequence, a negative one asks for sequence 0, and zero accepts any
        ' positive sequence. Without a positive type, tpCalculo is not filtered and only the
        ' positive-sequence test remains. Each branch ends with the parenthesis the date clause
        ' left open.
        If PTipoCalculo > 0 Then
            If PsqHabilitacao > 0 Then
                glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao =" & PsqHabilitacao & ")"
            ElseIf PsqHabilitacao < 0 Then
                glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao = 0)"
            Else
                glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao > 0)"
            End If
        Else
            glbSQL = glbSQL & " And sqHabilitacao > 0)"
        End If
        ' Codes 1404 and 1405 are summed together with the searched code only when the global
        ' GlcTipoCalculo is 1 and the origin is 1138; otherwise a single code is matched.
        If GlcTipoCalculo = 1 And PVerbaOrigem = 1138 Then
            glbSQL = glbSQL & "   And (cdVerba In (1404, 1405, " & zVerbaCalculo & ") )"
        Else
            glbSQL = glbSQL & "   And (cdVerba=" & zVerbaCalculo & ")"
        End If
        ' This is an extra restriction for global type 9, requested type 8, destination 1001 and
        ' an employee whose TemAdtoSal is 1. A row is kept only if its sqHabilitacao also has a
        ' 1013 row in the same period with a positive vlmensal, using the same habilitation rules.
        If GlcTipoCalculo = 9 And PTipoCalculo = 8 And PVerbaDestino = 1001 And sncFuncionario("TemAdtoSal").Value = 1 Then
            glbSQL = glbSQL & "   And sqhabilitacao In ( Select sqHabilitacao FROM FICHAFINANCEIRA"
            glbSQL = glbSQL & "        Where cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "        And sqContrato =" & sncFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & "        And CdVerba = 1013 "
            ' Here the date mode is only C or otherwise, so a T mode falls to the dtPagamento
            ' month range.
            If PTipoData = "C" Then
                glbSQL = glbSQL & " And ((dtCompetencia "
                glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "          And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
            Else
                glbSQL = glbSQL & " And ((dtPagamento "
                glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "          And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
            End If
            If PTipoCalculo > 0 Then
                If PsqHabilitacao > 0 Then
                    glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao =" & PsqHabilitacao & ")"
                ElseIf PsqHabilitacao < 0 Then
                    glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao = 0)"
                Else
                    glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao > 0)"
                End If
            Else
                glbSQL = glbSQL & " And sqHabilitacao > 0)"
            End If
            ' This parenthesis closes the subquery opened by In ( above, after the date and
            ' habilitation groups have closed their own.
            glbSQL = glbSQL & "    And vlmensal > 0 )   "
        End If
        ' Rows arrive ordered by tpCalculo, then sqHabilitacao. The order does not change the
        ' sums. In the 1119-to-1001 case below, however, each row overwrites the entry, so the
        ' last row in this order is the one kept.
        glbSQL = glbSQL & " order by tpCalculo, sqHabilitacao"
        ' The block runs only when the bitwise negation of the call's result equals zero, which
        ' holds for a True (-1) result; the loop then reads rows from glbSnapShot. When the
        ' condition fails, the destination entry is not reset and keeps its earlier values.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.DKForwardOnly, glbPlataforma)) = 0 Then
            ' The selected fields are zeroed before accumulating, so a repeated call does not add
            ' onto a previous total. A query that returns no rows leaves them at zero, and with G
            ' it also flags the entry N.
            Select Case PRetorno
                Case "G"
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                Case "VI"
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = 0
                Case "VM"
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = 0
                Case "QI"
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = 0
                Case "QM"
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = 0
                Case "HI"
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = 0
                Case "HM"
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = 0
            End Select
            ' Each row's category is looked up in the entry of the row's own cdVerba, not the
            ' destination's. Every code the query can return, including 1404 and 1405, is
            ' therefore indexed through arrayVerbaApontador.
            Do Until glbSnapShot.EOF
                ' Rows marked C or D in inRetificacao are signed corrections. Any other mark goes
                ' to the plain addition at the end of the loop.
                If glbSnapShot("inRetificacao").Value = "C" Or glbSnapShot("inRetificacao").Value = "D" Then
                    ' For categories P and V, a C mark adds and a D mark subtracts. Example: after
                    ' the reset, a C row of 30 and a D row of 10 leave 20 in the selected field.
                    If arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerba").Value).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerba").Value).Apontador).TpCategoria.Value = "V" Then
                        If glbSnapShot("inRetificacao").Value = "C" Then
                            Select Case PRetorno
                                Case "G"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral += glbSnapShot("vlIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal += glbSnapShot("vlMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral += glbSnapShot("qtIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal += glbSnapShot("QtMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral += glbSnapShot("qtHorasIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal += glbSnapShot("qtHorasMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                                Case "VI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral += glbSnapShot("vlIntegral").Value
                                Case "VM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal += glbSnapShot("vlMensal").Value
                                Case "QI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral += glbSnapShot("qtIntegral").Value
                                Case "QM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal += glbSnapShot("QtMensal").Value
                                Case "HI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral += glbSnapShot("qtHorasIntegral").Value
                                Case "HM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal += glbSnapShot("qtHorasMensal").Value
                            End Select
                            ' Whatever flag the G branch copied from the row, the entry ends this
                            ' row flagged S. The same holds after every row that contributes, in
                            ' each branch below.
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                        Else
                            Select Case PRetorno
                                Case "G"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral -= glbSnapShot("vlIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal -= glbSnapShot("vlMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral -= glbSnapShot("qtIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal -= glbSnapShot("QtMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral -= glbSnapShot("qtHorasIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal -= glbSnapShot("qtHorasMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                                Case "VI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral -= glbSnapShot("vlIntegral").Value
                                Case "VM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal -= glbSnapShot("vlMensal").Value
                                Case "QI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral -= glbSnapShot("qtIntegral").Value
                                Case "QM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal -= glbSnapShot("QtMensal").Value
                                Case "HI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral -= glbSnapShot("qtHorasIntegral").Value
                                Case "HM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal -= glbSnapShot("qtHorasMensal").Value
                            End Select
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    ElseIf arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                        ' Category D reverses the signs: a D mark adds and a C mark subtracts, so
                        ' a C row of 30 and a D row of 10 leave -20 after the reset. Rows marked C
                        ' or D whose category is none of P, V or D change nothing, not even the
                        ' flag.
                        If glbSnapShot("inRetificacao").Value = "D" Then
                            Select Case PRetorno
                                Case "G"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral += glbSnapShot("vlIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal += glbSnapShot("vlMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral += glbSnapShot("qtIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal += glbSnapShot("QtMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral += glbSnapShot("qtHorasIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal += glbSnapShot("qtHorasMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                                Case "VI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral += glbSnapShot("vlIntegral").Value
                                Case "VM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal += glbSnapShot("vlMensal").Value
                                Case "QI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral += glbSnapShot("qtIntegral").Value
                                Case "QM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal += glbSnapShot("QtMensal").Value
                                Case "HI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral += glbSnapShot("qtHorasIntegral").Value
                                Case "HM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal += glbSnapShot("qtHorasMensal").Value
                            End Select
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                        Else
                            Select Case PRetorno
                                Case "G"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral -= glbSnapShot("vlIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal -= glbSnapShot("vlMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral -= glbSnapShot("qtIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal -= glbSnapShot("QtMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral -= glbSnapShot("qtHorasIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal -= glbSnapShot("qtHorasMensal").Value
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                                Case "VI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral -= glbSnapShot("vlIntegral").Value
                                Case "VM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal -= glbSnapShot("vlMensal").Value
                                Case "QI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral -= glbSnapShot("qtIntegral").Value
                                Case "QM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal -= glbSnapShot("QtMensal").Value
                                Case "HI"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral -= glbSnapShot("qtHorasIntegral").Value
                                Case "HM"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal -= glbSnapShot("qtHorasMensal").Value
                            End Select
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    End If
                Else
                    ' Unmarked rows are always added, whatever the category of their code.
                    Select Case PRetorno
                        Case "G"
                            ' When code 1119 is read into destination 1001 with G, each row
                            ' replaces the entry instead of adding to it. Only the last row in
                            ' query order remains, and its vlAuxiliar and vlBaseCalculo are copied
                            ' with it. For other PRetorno codes this pair still adds.
                            If zVerbaCalculo = 1119 And PVerbaDestino = 1001 Then
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = glbSnapShot("vlIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = glbSnapShot("vlMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = glbSnapShot("qtIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = glbSnapShot("QtMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = glbSnapShot("qtHorasIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = glbSnapShot("qtHorasMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlAuxiliar = glbSnapShot("vlAuxiliar").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlBaseCalculo = glbSnapShot("vlBaseCalculo").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                            Else
                                ' In the general G case, vlAuxiliar and vlBaseCalculo are summed
                                ' along with the six amounts.
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral += glbSnapShot("vlIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal += glbSnapShot("vlMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral += glbSnapShot("qtIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal += glbSnapShot("QtMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral += glbSnapShot("qtHorasIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal += glbSnapShot("qtHorasMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlAuxiliar += glbSnapShot("vlAuxiliar").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlBaseCalculo += glbSnapShot("vlBaseCalculo").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                                ' vlComplemento passes through modComum.TrataNulo with S and is
                                ' assigned rather than added, so the last row's value stays.
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlComplemento.Value = modComum.TrataNulo(glbSnapShot("vlComplemento").Value, "S")
                            End If
                        Case "VI"
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral += glbSnapShot("vlIntegral").Value
                        Case "VM"
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal += glbSnapShot("vlMensal").Value
                        Case "QI"
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral += glbSnapShot("qtIntegral").Value
                        Case "QM"
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal += glbSnapShot("QtMensal").Value
                        Case "HI"
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral += glbSnapShot("qtHorasIntegral").Value
                        Case "HM"
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal += glbSnapShot("qtHorasMensal").Value
                    End Select
                    ' Each unmarked row leaves the flag S, overriding any value copied from the
                    ' row above.
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                End If
                ' The recordset was requested as forward-only, so the loop reads each row once, in
                ' query order, and never steps back.
                glbSnapShot.MoveNext()
            Loop
            ' The shared glbSnapShot is closed once every row has been folded into the destination
            ' entry.
            glbSnapShot.Close()
        End If
    End Sub

End Module
