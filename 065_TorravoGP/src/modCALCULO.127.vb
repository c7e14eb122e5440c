' Reads one verba's entries from the FichaFinanceira table for the employee on the current
' sncFuncionario record and folds them into that verba's slot in the shared arrayVerbaFicha array,
' found through arrayVerbaApontador. ValorFicha first decides whether the destination slot may be
' touched. It then builds one SQL string in glbSQL from the period type, calculation type and
' habilitação arguments and opens it into glbSnapShot through supCreateRecordset, retrying once
' with calculation type 9 and habilitação 1 when nothing matches. It then clears the fields named
' by PRetorno and walks the rows, adding, subtracting or copying them by rectification flag and
' verba category. Callers must position sncFuncionario and load both lookup arrays before the
' call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Of6.StringOperators

Imports VBLibrary.VB6Of6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modCALCULO
    '    Description....: Retorna tipo e valor de determinada verba
    Public Sub ValorFicha(ByVal PRetorno As Object, ByVal PTipoCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PTipoData As Object, ByVal PData As Object, ByVal PVerbaOrigem As Object, ByVal PVerbaDestino As Object, Optional ByVal POrigem As Short = 0)

        ' Stays 0 until the first query comes back empty. It is then set to the queried code and,
        ' together with PTipoCalculo becoming 9, limits the retry loop below to two passes.
        Dim iLinFicha As Short
        ' Keeps the caller's calculation type, because PTipoCalculo is changed to 9 on the retry
        ' pass while the year filter for period type "T" still tests this original value.
        Dim iTpCalculo As Short
        ' The verba code actually queried, which may differ from PVerbaOrigem. Every write in this
        ' routine goes to PVerbaDestino's slot, whatever code the rows carry.
        Dim IVerba As Short

        ' A destination code of 0 has its slot cleared and marked "N", but the routine still goes
        ' on to query and fill it. Any other destination is left as it is here. A slot whose
        ' InHabilitadoMovto is "I" ends the call at once, with no query and no change.
        If PVerbaDestino = 0 Then
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "N"
        ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "I" Then
            Exit Sub
        End If

        iTpCalculo = PTipoCalculo
        ' POrigem is a Short, so Not works bitwise: 0 (the default) gives -1 and 1 gives -2, both
        ' nonzero, so the origin slot's cdverbaDestino is queried when it is positive. Only
        ' POrigem = -1 gives 0 and keeps PVerbaOrigem. A cdverbaDestino of 0 or less also keeps
        ' PVerbaOrigem.
        If (Not POrigem And arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).cdverbaDestino > 0) Then
            IVerba = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).cdverbaDestino
        Else
            IVerba = PVerbaOrigem
        End If

        ' PData is ByVal, so moving it to the 1st of its month stays local. Every month range
        ' below then runs from that 1st to one month later minus one day, the month's last day,
        ' e.g. the 1st to the 30th for a 30-day month.
        PData = Format6("01/" & Month(PData) & "/" & Year(PData), "dd/mm/yyyy", 0, 0)

        ' Runs at most twice. The first pass uses the caller's filters; if it finds nothing, a
        ' second pass repeats the same search with tpCalculo 9 and sqHabilitacao 1.
        Do

            ' The employee and contract come from the current sncFuncionario record and are
            ' concatenated without quotes. This parenthesis is closed right after the contract
            ' test.
            glbSQL = "Select * FROM FichaFinanceira"
            glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "    And sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"

            ' Each period branch leaves one parenthesis open, and the habilitação clause appended
            ' next always ends with ")" to close it, so the two blocks must change together.
            ' Period type "T" filters by competência year only.
            If PTipoData = "T" Then
                ' Calculation types 5, 6, 7 and 9 are tested through iTpCalculo, the caller's
                ' value, so a retry pass keeps the same year rule as the first pass.
                If (iTpCalculo = 5) Or (iTpCalculo = 6) Or (iTpCalculo = 7) Or (iTpCalculo = 9) Then
                    glbSQL = glbSQL & " And (year(dtCompetencia) = " & Year(PData)
                Else
                    ' Accepts any competência year after 1900 while still opening the parenthesis
                    ' the habilitação clause closes.
                    glbSQL = glbSQL & " And (year(dtCompetencia) > 1900"
                End If

            ElseIf PTipoData = "C" Then
                ' "C" keeps rows whose competência falls in PData's month. The date literals are
                ' written month-first between # signs, although PData itself is held day-first.
                glbSQL = glbSQL & " And ((dtCompetencia "
                glbSQL = glbSQL & "      Between #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "          And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
            Else
                ' Any PTipoData other than "T" or "C" filters on dtPagamento over the same month
                ' range.
                glbSQL = glbSQL & " And ((dtPagamento "
                glbSQL = glbSQL & "      Between #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "          And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
            End If

            ' ***************************************************************************
            ' *  HABILITADOS                                   - Tipo Calculo  > 0      *
            ' *  HABILITADOS + DESABILITADOS                   - Tipo Calculo <= 0      *
            ' ***************************************************************************
            If PTipoCalculo > 0 Then     ' habilitados 
                ' With a positive calculation type, PsqHabilitacao selects the habilitação. A
                ' positive value means that exact sequence, a negative value means sqHabilitacao =
                ' 0, and zero means any positive sequence. On the retry pass this yields tpCalculo
                ' = 9 And sqHabilitacao = 1.
                If PsqHabilitacao > 0 Then
                    glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao =" & PsqHabilitacao & ")"
                ElseIf PsqHabilitacao < 0 Then
                    glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao = 0)"
                Else
                    glbSQL = glbSQL & " And tpCalculo =" & PTipoCalculo & " And sqHabilitacao > 0)"
                End If
            Else
                ' A calculation type of zero or less drops the tpCalculo test and ignores
                ' PsqHabilitacao. Only rows with a positive sqHabilitacao are read.
                glbSQL = glbSQL & " And sqHabilitacao > 0)"
            End If


            ' When the global GlcTipoCalculo is 1 and the origin argument is 1138, codes 1404 and
            ' 1405 are read along with IVerba. Those rows are categorised below by their own
            ' cdVerba but are still summed into PVerbaDestino.
            If (GlcTipoCalculo = 1) And (PVerbaOrigem = 1138) Then
                glbSQL = glbSQL & "   And (cdVerba In (1404, 1405, " & IVerba & ") )"
            Else
                glbSQL = glbSQL & "   And (cdVerba=" & IVerba & ")"
            End If

            ' Applies only on the first pass, since the retry sets PTipoCalculo to 9. It needs
            ' global type 9, caller type 8, destination 1001 and TemAdtoSal = 1. It keeps only
            ' habilitações that also hold a verba 1013 entry in the same month, under the same
            ' type and habilitação filter, with a positive vlmensal.
            If (GlcTipoCalculo = 9) And (PTipoCalculo = 8) And (PVerbaDestino = 1001) And (sncFuncionario("TemAdtoSal").Value = 1) Then
                glbSQL = glbSQL & "   And sqhabilitacao In ( Select sqHabilitacao FROM FICHAFINANCEIRA"
                glbSQL = glbSQL & "        Where cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & "        And sqContrato =" & sncFuncionario("Sqcontrato").Value

                glbSQL = glbSQL & "        And CdVerba = 1013 "

                ' Inside the subquery there is no year branch, so period type "T" falls to the
                ' dtPagamento range along with any other value that is not "C".
                If PTipoData = "C" Then
                    glbSQL = glbSQL & " And ((dtCompetencia "
                    glbSQL = glbSQL & "      Between #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "          And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
                Else
                    glbSQL = glbSQL & " And ((dtPagamento "
                    glbSQL = glbSQL & "      Between #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "          And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
                End If

                ' ***************************************************************************
                ' *  HABILITADOS                                   - Tipo Calculo  > 0      *
                ' *  HABILITADOS + DESABILITADOS                   - Tipo Calculo <= 0      *
                ' ***************************************************************************
                If PTipoCalculo > 0 Then     ' habilitados 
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
                ' Closes the In ( list. The subquery's own date clause and habilitação clause
                ' balance each other, as they do in the outer query.
                glbSQL = glbSQL & "    And vlmensal > 0 )   "
            End If

            ' Rows come ordered by tpCalculo and then sqHabilitacao. The overwrite case for 1119
            ' into 1001 below therefore ends with the values of the last row in this order.
            glbSQL = glbSQL & " order by tpCalculo, sqHabilitacao"
            ' The rows are then read from the shared glbSnapShot. If opening fails, the routine
            ' jumps to SAIDA and skips both the PRetorno reset and the row loop. The slot keeps
            ' whatever the first check left in it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecImultiSemFiltroUpdateLock, glbPlataforma) Then
                GoTo SAIDA
            End If
            ' A retry happens only after an empty first pass. iLinFicha = 0 shows no retry has run
            ' yet, and PTipoCalculo <> 9 avoids repeating an identical type-9 search. A non-empty
            ' result, or an empty second pass, leaves the loop with glbSnapShot open.
            If glbSnapShot.EOF AndAlso ((iLinFicha = 0) And (PTipoCalculo <> 9)) Then
                iLinFicha = IVerba
                ' PTipoCalculo and PsqHabilitacao are ByVal, so these retry values stay local to
                ' this call.
                PTipoCalculo = 9
                PsqHabilitacao = 1
            Else
                Exit Do
            End If

        Loop

        ' PRetorno selects what is returned. "G" clears all six value, quantity and hour fields
        ' and marks the slot "N", while VI, VM, QI, QM, HI and HM each clear only their own field.
        ' vlAuxiliar, vlBaseCalculo and vlComplemento are not cleared here. Any other code clears
        ' nothing and adds nothing below, though a counted row still sets the flag to "S".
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

        ' Each row is added, subtracted or, for 1119 into 1001, copied into the destination slot.
        ' Every counted row leaves InHabilitadoMovto as "S".
        Do While Not glbSnapShot.EOF

            ' Rectification rows ("C" or "D" in inRetificacao) are signed by the category of the
            ' row's own verba, looked up through arrayVerbaApontador with the row's cdVerba. Rows
            ' whose verba has a category other than "P", "V" or "D" are skipped entirely and leave
            ' the flag alone.
            If (glbSnapShot("inRetificacao").Value = "C") Or _
               (glbSnapShot("inRetificacao").Value = "D") Then
                ' For categories "P" and "V", "C" adds and "D" subtracts. E.g. a slot at vlMensal
                ' 100 that meets a "D" row of 30 drops to 70 here, but would rise to 130 for a
                ' category-"D" verba.
                If arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerba").Value).Apontador).TpCategoria.Value = "P" Or _
                   arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerba").Value).Apontador).TpCategoria.Value = "V" Then

                    If glbSnapShot("inRetificacao").Value = "C" Then
                        Select Case PRetorno
                            Case "G"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral + glbSnapShot("vlIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal + glbSnapShot("vlMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral + glbSnapShot("qtIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal + glbSnapShot("QtMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral + glbSnapShot("qtHorasIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal + glbSnapShot("qtHorasMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                            Case "VI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral + glbSnapShot("vlIntegral").Value
                            Case "VM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal + glbSnapShot("vlMensal").Value
                            Case "QI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral + glbSnapShot("qtIntegral").Value
                            Case "QM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal + glbSnapShot("QtMensal").Value
                            Case "HI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral + glbSnapShot("qtHorasIntegral").Value
                            Case "HM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal + glbSnapShot("qtHorasMensal").Value
                        End Select
                        ' Forced to "S" after the Select, which replaces the row's
                        ' InHabilitadoMovto copied in the "G" branch.
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                    Else
                        ' A "D" rectification on a "P" or "V" verba lowers each selected field by
                        ' the row's value, which can take a total below zero.
                        Select Case PRetorno
                            Case "G"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral - glbSnapShot("vlIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal - glbSnapShot("vlMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral - glbSnapShot("qtIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal - glbSnapShot("QtMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral - glbSnapShot("qtHorasIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal - glbSnapShot("qtHorasMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                            Case "VI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral - glbSnapShot("vlIntegral").Value
                            Case "VM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal - glbSnapShot("vlMensal").Value
                            Case "QI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral - glbSnapShot("qtIntegral").Value
                            Case "QM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal - glbSnapShot("QtMensal").Value
                            Case "HI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral - glbSnapShot("qtHorasIntegral").Value
                            Case "HM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal - glbSnapShot("qtHorasMensal").Value
                        End Select
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                ElseIf arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                    ' For a category-"D" verba the signs flip, so a "D" rectification adds to the
                    ' slot.
                    If glbSnapShot("inRetificacao").Value = "D" Then
                        Select Case PRetorno
                            Case "G"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral + glbSnapShot("vlIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal + glbSnapShot("vlMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral + glbSnapShot("qtIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal + glbSnapShot("QtMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral + glbSnapShot("qtHorasIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal + glbSnapShot("qtHorasMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                            Case "VI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral + glbSnapShot("vlIntegral").Value
                            Case "VM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal + glbSnapShot("vlMensal").Value
                            Case "QI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral + glbSnapShot("qtIntegral").Value
                            Case "QM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal + glbSnapShot("QtMensal").Value
                            Case "HI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral + glbSnapShot("qtHorasIntegral").Value
                            Case "HM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal + glbSnapShot("qtHorasMensal").Value
                        End Select
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                    Else
                        ' A "C" rectification on a category-"D" verba subtracts from the slot.
                        Select Case PRetorno
                            Case "G"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral - glbSnapShot("vlIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal - glbSnapShot("vlMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral - glbSnapShot("qtIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal - glbSnapShot("QtMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral - glbSnapShot("qtHorasIntegral").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal - glbSnapShot("qtHorasMensal").Value
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                            Case "VI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral - glbSnapShot("vlIntegral").Value
                            Case "VM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal - glbSnapShot("vlMensal").Value
                            Case "QI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral - glbSnapShot("qtIntegral").Value
                            Case "QM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal - glbSnapShot("QtMensal").Value
                            Case "HI"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral - glbSnapShot("qtHorasIntegral").Value
                            Case "HM"
                                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal - glbSnapShot("qtHorasMensal").Value
                        End Select
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            Else
                ' Ordinary rows, with inRetificacao neither "C" nor "D", are added whatever the
                ' verba's category, except in the overwrite case just below.
                Select Case PRetorno
                    Case "G"
                        ' When the queried code is 1119 and the destination is 1001, "G" replaces
                        ' the slot's values, including vlAuxiliar and vlBaseCalculo, with the
                        ' row's own values instead of summing. Contributions from earlier rows are
                        ' lost, so with several rows the last one in tpCalculo and sqHabilitacao
                        ' order wins.
                        If (IVerba = 1119) And (PVerbaDestino = 1001) Then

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
                            ' Otherwise "G" adds every field, including vlAuxiliar and
                            ' vlBaseCalculo. Because those two are not cleared before the loop,
                            ' they build on what the slot already held.
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral + glbSnapShot("vlIntegral").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal + glbSnapShot("vlMensal").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral + glbSnapShot("qtIntegral").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal + glbSnapShot("QtMensal").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral + glbSnapShot("qtHorasIntegral").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal + glbSnapShot("qtHorasMensal").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlAuxiliar + glbSnapShot("vlAuxiliar").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlBaseCalculo + glbSnapShot("vlBaseCalculo").Value
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = glbSnapShot("InHabilitadoMovto").Value
                            ' vlComplemento is set, not summed, from the current row through
                            ' TrataNulo, so after the loop it holds the last ordinary row's value.
                            arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlComplemento.Value = TrataNulo(glbSnapShot("vlComplemento").Value, "S")
                        End If
                    Case "VI"
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlIntegral + glbSnapShot("vlIntegral").Value
                    Case "VM"
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).vlMensal + glbSnapShot("vlMensal").Value
                    Case "QI"
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral + glbSnapShot("qtIntegral").Value
                    Case "QM"
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal + glbSnapShot("QtMensal").Value
                    Case "HI"
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasIntegral + glbSnapShot("qtHorasIntegral").Value
                    Case "HM"
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtHorasMensal + glbSnapShot("qtHorasMensal").Value
                End Select
                ' Set for every ordinary row, whatever PRetorno is, replacing the
                ' InHabilitadoMovto copied in the "G" branches.
                arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"

            End If

            glbSnapShot.MoveNext()

        Loop

        ' Reached only when the recordset opened. A failed open jumps past this line to SAIDA.
        glbSnapShot.Close()

SAIDA:

    End Sub

End Module
