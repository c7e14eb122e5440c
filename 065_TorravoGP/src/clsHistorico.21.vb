' Generates monthly financial-record headers for an employee contract and writes job-history rows,
' both against the company database through supCreateRecordset and module-level state such as
' glfcdMatricula, glfSqcontrato and glbSnapShot. The generator walks the months from
' parParametros("dtInicio") to parParametros("dtFim"), stopping at the month of glbDtRef. For each
' month it gathers salary-band data and quotation values and passes them to
' zzzAtualizaFichaFinanceiraHeader. The history writer replaces the HistoricoCargo row for one
' date with a new one built from a parameter collection of the same kind. Both return True only
' when every step completes; a failed query or any runtime error yields False.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clsHistorico

    ''' <summary>
    ''' Handles one competence month per loop pass. It returns False as soon as a query, a header
    ''' update or a runtime error fails, and True only after every month up to the cap has been
    ''' handled.
    ''' </summary>
    Private Function zzzGeraFFH_MovimentoContrato_GPCOP(ByVal parParametros) As Boolean
        Dim sSQL As String
        Dim dtCompetencia As String
        Dim CdFuncao As Object
        Dim nrNivelCargo As Object
        Dim seqCotacao As Object
        Dim tpCotacao As Object
        Dim seqSalario As Object
        Dim nrFaixaSalarial As Object
        Dim cdGrupoFaixaSalarial As Object
        Dim cdEstruturaSalarial As Object
        
        Dim rssnpsho As VBLibrary.DAORecordset
        
        Dim cdIndicador As Object
        Dim cdIndicadorFixo As Object
        Dim vlCotacao As Decimal
        Dim vlCotacaoFixo As Decimal
        
        On Error GoTo TrataErro
        
        zzzGeraFFH_MovimentoContrato_GPCOP = False
        
    
        ' The two movement-contract dates are cleared before the loop. In months that already
        ' carry verba 1294 they are compared against dtInicio and dtFim to choose which period the
        ' header gets.
        DataInicioHistorico = parParametros("dtInicio")
        glfDtFimMovtoContrato = ""
        glfDtInicioMovtoContrato = ""
    
        dtCompetencia = parParametros("dtInicio")
    
        ' Comparing "yyyymm" strings ignores the day, and their text order matches chronological
        ' order. If dtFim is three months after dtInicio but glbDtRef is only one month after it,
        ' just two months are processed because of the exit below.
        Do While Format6(dtCompetencia, "yyyymm") <= Format6(parParametros("dtFim"), "yyyymm")
            
            If Format6(dtCompetencia, "yyyymm") > Format6(glbDtRef, "yyyymm") Then
                Exit Do
            End If
                    
            If Format6(dtCompetencia, "yyyymm") <= Format6(glbDtRef, "yyyymm") Then
                
                ' The history start is normalised to the first day of the competence month,
                ' whatever day dtInicio had.
                DataInicioHistorico = Format6("01/" & Format6(dtCompetencia, "MM/YYYY"), "dd/MM/YYYY")
                ' Every output is zeroed each month so a value found for the previous month cannot
                ' carry over when the lookup leaves it untouched.
                CdFuncao = 0
                cdGrupoFaixaSalarial = 0
                cdEstruturaSalarial = 0
                seqSalario = 0
                seqCotacao = 0
                cdIndicador = 0
                cdIndicadorFixo = 0
                nrNivelCargo = 0
                nrFaixaSalarial = 0
                tpCotacao = 0
                vlCotacao = 0
                vlCotacaoFixo = 0
                
                ' The parameter values go in first and the zeroed variables after them. The code
                ' below reads those variables as the month's band, sequence, indicator and
                ' quotation-type data.
                Call zzzBuscaDadosHistoricoSalarialFaixa_Fixo(glfcdMatricula, glfSqcontrato, True, parParametros("CdFuncao"), parParametros("nrNivelCargo"), parParametros("nrFaixaSalarial"), parParametros("cdGrupoFaixaSalarial"), parParametros("cdEstruturaSalarial"), CdFuncao, cdGrupoFaixaSalarial, cdEstruturaSalarial, seqSalario, 0, seqCotacao, cdIndicador, cdIndicadorFixo, nrNivelCargo, nrFaixaSalarial, tpCotacao)
    
                ' A quotation is read only for a positive indicator. The date literal uses
                ' dtCompetencia, whose day is carried over from dtInicio rather than set to the
                ' 1st. If no row matches, vlCotacao stays 0.
                If cdIndicador > 0 Then
                    glbSQL = "Select * From Cotacao"
                    glbSQL = glbSQL & " Where cdIndicador = " & cdIndicador
                    glbSQL = glbSQL & " and DtCotacao = #" & Format6(dtCompetencia, "mm/dd/yyyy") & "# "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnapShot, glbPlataforma) Then
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                         vlCotacao = glbSnapShot("VlCotacao").Value
                    End If
                    glbSnapShot.Close()
                Else
                     vlCotacao = 0
                End If
                
                ' The same lookup is repeated for the fixed-value indicator, with the same zero
                ' fallback.
                If cdIndicadorFixo > 0 Then
                    glbSQL = "Select * From Cotacao"
                    glbSQL = glbSQL & " Where cdIndicador = " & cdIndicadorFixo
                    glbSQL = glbSQL & " and DtCotacao = #" & Format6(dtCompetencia, "mm/dd/yyyy") & "# "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnapShot, glbPlataforma) Then
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                         vlCotacaoFixo = glbSnapShot("VlCotacao").Value
                    End If
                    glbSnapShot.Close()
                Else
                     vlCotacaoFixo = 0
                End If
                
                ' Val turns a blank or non-numeric value into 0, which triggers the lookup. The
                ' month's main header row (tpRegistro 0) is tried first, then the employee record.
                ' The result is written back into parParametros, so later months skip this block.
                If Val(parParametros("cdVinculoEmpregaticio")) = 0 Then
                    glbSQL = "Select cdVinculoEmpregaticio From FichaFinanceiraHeader "
                    glbSQL = glbSQL & " Where cdMatricula = " & glfcdMatricula
                    glbSQL = glbSQL & " and sqContrato = " & glfSqcontrato
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & Format6(dtCompetencia, "MM/YYYY"), "mm/dd/yyyy") & "# "
                    glbSQL = glbSQL & " and tpRegistro = 0"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnapShot, glbPlataforma, rssnpsho) Then
                        Exit Function
                    End If
                    
                    If Not rssnpsho.EOF Then
                        parParametros("cdVinculoEmpregaticio") = rssnpsho("cdVinculoEmpregaticio").Value
                    Else
                        parParametros("cdVinculoEmpregaticio") = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "cdVinculoEmpregaticio")
                    End If
                    rssnpsho.Close()
                End If
                
                ' The harmful-agent code comes from the employee record and is passed as the last
                ' argument of every header update.
                Dim agente As Short = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "cdAgenteNocivo")
                
                ' When the month has no verba 1294, the header is built from the values just
                ' looked up: the function, band, sequence and both quotation values.
                If Not zzzTemFichaFinanceira_Verba(1294) Then
                    If Not zzzAtualizaFichaFinanceiraHeader(1,
                                                        parParametros("CdFuncao"),
                                                        parParametros("cdFuncaoCargo"),
                                                        parParametros("nrNivelCargo"),
                                                        parParametros("cdMotivo"),
                                                        0,
                                                        parParametros("cdLocal"),
                                                        parParametros("cdLocalContraCheque"),
                                                        parParametros("cdEstruturaSalarial"),
                                                        parParametros("cdGrupoFaixaSalarial"),
                                                        parParametros("nrFaixaSalarial"),
                                                        parParametros("tpPagamentoFuncao"),
                                                        CdFuncao,
                                                        vlCotacaoFixo,
                                                        seqCotacao,
                                                        nrNivelCargo,
                                                        seqSalario,
                                                        vlCotacao,
                                                        cdGrupoFaixaSalarial,
                                                        cdEstruturaSalarial,
                                                        nrFaixaSalarial,
                                                        parParametros("cdVinculoEmpregaticio"), 0, -1, -1, -1, -1, -1, -1, 0, agente) Then
                        ' A failed update jumps to the handler, so the function returns False.
                        GoTo TrataErro
                    End If
                Else
                    ' When the stored movement dates equal the run's range, the period passed is
                    ' the whole month of glfDtInicioHistorico. For a 31-day month, the 1st plus
                    ' one month gives the 1st of the next month, and minus one day gives the 31st.
                    ' The values come from verbas 1292 and 1288.
                    If Format6(glfDtInicioMovtoContrato, "YYYYMMDD") = Format6(parParametros("dtInicio"), "YYYYMMDD") And
                   Format6(glfDtFimMovtoContrato, "YYYYMMDD") = Format6(parParametros("dtFim"), "YYYYMMDD") Then
                        If Not zzzAtualizaFichaFinanceiraHeader(1,
                                                        parParametros("CdFuncao"),
                                                        parParametros("cdFuncaoCargo"),
                                                        parParametros("nrNivelCargo"),
                                                        parParametros("cdMotivo"), 0,
                                                        parParametros("cdLocal"),
                                                        parParametros("cdLocalContraCheque"),
                                                        parParametros("cdEstruturaSalarial"),
                                                        parParametros("cdGrupoFaixaSalarial"),
                                                        parParametros("nrFaixaSalarial"),
                                                        parParametros("tpPagamentoFuncao"),
                                                         zzzBuscaValorFichaFinanceira_Verba(1292), -1,
                                                        "01/" & Format6(glfDtInicioHistorico, "mm/yyyy"), DateAdd6("d", -1, DateAdd6("M", 1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy"))), zzzBuscaValorFichaFinanceira_Verba(1288), -1, "(Null Value)" & Chr(11) & Chr(12), "(Null Value)" & Chr(11) & Chr(12), nrFaixaSalarial, parParametros("cdVinculoEmpregaticio"), 0, -1, -1, -1, -1, -1, -1, 0, agente) Then
                            GoTo TrataErro
                        End If
                    Else
                        ' This condition is the exact negation of the one above, so it always
                        ' holds here. The run's own dtInicio and dtFim are passed as the period
                        ' instead of month boundaries.
                        If (Format6(glfDtInicioMovtoContrato, "YYYYMMDD") <> Format6(parParametros("dtInicio"), "YYYYMMDD") Or
                            Format6(glfDtFimMovtoContrato, "YYYYMMDD") <> Format6(parParametros("dtFim"), "YYYYMMDD")) Then
                            If Not zzzAtualizaFichaFinanceiraHeader(1,
                                                        parParametros("CdFuncao"),
                                                        parParametros("cdFuncaoCargo"),
                                                        parParametros("nrNivelCargo"),
                                                        parParametros("cdMotivo"), 0,
                                                        parParametros("cdLocal"),
                                                        parParametros("cdLocalContraCheque"),
                                                        parParametros("cdEstruturaSalarial"),
                                                        parParametros("cdGrupoFaixaSalarial"),
                                                        parParametros("nrFaixaSalarial"),
                                                        parParametros("tpPagamentoFuncao"),
                                                         zzzBuscaValorFichaFinanceira_Verba(1292), -1,
                                                        parParametros("dtInicio"), parParametros("dtFim"), zzzBuscaValorFichaFinanceira_Verba(1288), -1, "(Null Value)" & Chr(11) & Chr(12), "(Null Value)" & Chr(11) & Chr(12), nrFaixaSalarial, parParametros("cdVinculoEmpregaticio"), 0, -1, -1, -1, -1, -1, -1, 0, agente) Then
                                GoTo TrataErro
                            End If
                        End If
                    End If
                End If
                
            
            End If
            
            ' The month advances while the day is kept. Only year and month matter to the loop
            ' test.
            dtCompetencia = DateAdd6("m", 1, Format6(dtCompetencia, "dd/mm/yyyy"))
        Loop
    
        ReDim locArray(0)
    
        ' True is returned only after the loop ends without any failure.
        zzzGeraFFH_MovimentoContrato_GPCOP = True
    
    Exit Function
    
    TrataErro:
        zzzGeraFFH_MovimentoContrato_GPCOP = False
    
    End Function
    
    
    
    ''' <summary>
    ''' Replaces the job-history row of the current employee contract for
    ''' parParametros("dtHistorico"). Returns False if either statement fails or a conversion raises
    ''' an error.
    ''' </summary>
    Private Function zzzGravaHistoricoCargoP(ByVal parParametros) As Boolean
        Dim sSQL As String
        
        On Error GoTo TrataErro
        
        zzzGravaHistoricoCargoP = False
        
        ' The existing row for the same employee, contract and date is deleted first, so the
        ' insert below leaves a single row for that key.
        sSQL = "DELETE * "
        sSQL = sSQL & " FROM HistoricoCargo "
        sSQL = sSQL & "WHERE CdMatricula = " & glfcdMatricula & " and SqContrato = " & glfSqcontrato
        sSQL = sSQL & " AND dtHistorico = #" & Format6(parParametros("dtHistorico"), "MM/DD/YYYY") & "#"
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            GoTo TrataErro
        End If
    
        sSQL = "INSERT INTO HistoricoCargo ("
        sSQL = sSQL & "CdMatricula, "
        sSQL = sSQL & "sqContrato, "
        sSQL = sSQL & "dtHistorico, "
        sSQL = sSQL & "dtValidade, "
        sSQL = sSQL & "CdMotivo, "
        sSQL = sSQL & "CdCargo, "
        sSQL = sSQL & "nrNivelCargo, "
        sSQL = sSQL & "CdFuncaoCargo, "
        sSQL = sSQL & "sqVaga, "
        sSQL = sSQL & "cdAgenteNocivo)"
    
        sSQL = sSQL & " VALUES ("
        sSQL = sSQL & glfcdMatricula
        sSQL = sSQL & ", " & glfSqcontrato
        sSQL = sSQL & ",#" & Format6(parParametros("dtHistorico"), "mm/dd/yyyy") & "#"
        ' A missing or invalid validity date falls back to the history date, so dtValidade is
        ' never empty.
        If IsDate6(parParametros("DtValidade")) Then
            sSQL = sSQL & ",#" & Format6(parParametros("DtValidade"), "mm/dd/yyyy") & "#"
        Else
            sSQL = sSQL & ",#" & Format6(parParametros("dtHistorico"), "mm/dd/yyyy") & "#"
        End If
        ' CShort raises an error for values outside the Short range or non-numeric text. That
        ' error goes to the handler, and the function returns False without inserting.
        sSQL = sSQL & ", " & CShort(parParametros("cdMotivo"))
        sSQL = sSQL & ", " & CShort(parParametros("CdCargo"))
        ' Val reads leading digits only, so "3A" becomes 3 and a blank value becomes 0 before the
        ' Short conversion.
        sSQL = sSQL & ", " & CInt(CShort(Val(parParametros("nrNivelCargo"))))
        ' A Null or blank function code is stored as a single space. Any quotes in the value are
        ' doubled by supDuplicaAspas before it is wrapped in quotes.
        If IsNull(parParametros("CdFuncaoCargo")) Then
            sSQL = sSQL & ", """ & supDuplicaAspas(Space(1)) & """"
        Else
            sSQL = sSQL & ", """ & supDuplicaAspas(If(Trim(parParametros("CdFuncaoCargo")) = "", " ", Trim(parParametros("CdFuncaoCargo")))) & """"
        End If
        sSQL = sSQL & ", 0" 'cd_Vag_Cargo
        sSQL = sSQL & ", " & CShort(parParametros("cdAgenteNocivo"))
        sSQL = sSQL & ")"
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            GoTo TrataErro
        End If
    
        zzzGravaHistoricoCargoP = True
    
        Exit Function
        
    ' The handler adds nothing, so the False set at the start is returned.
    TrataErro:
    
    End Function
    
End Class
