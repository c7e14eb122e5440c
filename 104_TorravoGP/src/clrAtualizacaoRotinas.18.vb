' Writes one employee's base-year RAIS values into a per-year RaisValor table. The employee comes
' from the current snpFunc row, and the amounts come from class-level loc fields and arrays that
' are filled elsewhere in the class before GravaRais runs. When chkTodos is 1, a single INSERT
' writes every column. Otherwise the method first checks whether a row already exists for the
' matricula and contract. If one does, each set LocinTopico flag updates its own group of columns;
' if none does, a shorter INSERT is written. Every statement is built by string concatenation and
' run through supCreateRecordset against the company database, and nothing is written when
' LocInTransfer holds "T".
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.ctrCaixaMensagem
Imports SUControls.ctrCaixaMensagemPadrao
Imports GP.Comum.RotinaFolhaProc
Imports GP.Comum.EventoProc
Imports GP.Comum
Imports GP.Comum.AfastamentoProc
Imports GP.Comum.GrupoVariavelOpcaoProc
Imports GP.Comum.GrupoVariavelSindicatoProc
Imports GP.Comum.TrabalhadorProc
Imports GP.Comum.EstruturaOrganizacionalProc
Imports GP.Comum.DominiosProc
Imports GP.Comum.CidadeProc
Imports GP.Comum.RecisaoProc
Imports GP.Comum.SindicatoProc
Imports GP.Comum.PerAquisitivoFeriasProc
Imports GP.Comum.OperacaoProc
Imports GP.Comum.ParamIntegracaoFolhaProc
Imports GP.Comum.AtribuicaoFuncProc
Imports GP.Comum.TabelaProgramadaProc
Imports GP.Comum.PerAquisitivoFeriasDadoProc
Imports GP.Comum.ContratoProc
Imports GP.Comum.FolhaPagtoProc
Imports GP.Comum.FolhaRegistroTrabAbonoProc
Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reads cdMatricula, sqContrato, cdPessoa and cdSindicato from snpFunc, plus many loc amounts,
    ''' month numbers, quantities and the LocinTopico flags, so all of these must already describe
    ''' the same employee when the method is called. It returns nothing, and a statement that fails
    ''' is not reported to the caller.
    ''' </summary>
    Private Sub GravaRais()

        ' Only the two INSERT texts are built in SQLAux. The existence check and every UPDATE use
        ' the shared glbSQL, so this method overwrites whatever glbSQL held before.
        Dim SQLAux As String = ""

        ' When LocInTransfer is "T" the whole body is skipped, including the locContador2
        ' increment, so the employee is neither written nor counted.
        If LocInTransfer.Value <> "T" Then

            ' A value of 1 writes the complete row in one INSERT without first looking for an
            ' existing row. Any other value takes the lookup path, where the LocinTopico flags
            ' choose which column groups are rewritten.
            If chkTodos.Value = 1 Then
                ' Runs before LocVlVerbaMes is read below, so the twelve remuneration values
                ' written are the ones left in the array after this call.
                funAjustaValorRemuneracaoRais()

                ' The table name is RaisValor followed by locAnoBase, so the base year selects the
                ' table. Each column in this list must line up one for one with the value appended
                ' at the same position after VALUES; adding or moving a column means moving its
                ' value too.
                SQLAux = "INSERT INTO RaisValor" & locAnoBase & "("
                SQLAux = SQLAux & "cdMatricula,"
                SQLAux = SQLAux & "sqContrato,"
                SQLAux = SQLAux & "CdPessoa,"
                SQLAux = SQLAux & "VlSalarioContratual,"
                SQLAux = SQLAux & "VlDecimoAdiantamento,"
                SQLAux = SQLAux & "VlDecimoFinal,"
                SQLAux = SQLAux & "VlRemuneracaoMes1,"
                SQLAux = SQLAux & "VlRemuneracaoMes2,"
                SQLAux = SQLAux & "VlRemuneracaoMes3,"
                SQLAux = SQLAux & "VlRemuneracaoMes4,"
                SQLAux = SQLAux & "VlRemuneracaoMes5,"
                SQLAux = SQLAux & "VlRemuneracaoMes6,"
                SQLAux = SQLAux & "VlRemuneracaoMes7,"
                SQLAux = SQLAux & "VlRemuneracaoMes8,"
                SQLAux = SQLAux & "VlRemuneracaoMes9,"
                SQLAux = SQLAux & "VlRemuneracaoMes10,"
                SQLAux = SQLAux & "VlRemuneracaoMes11,"
                SQLAux = SQLAux & "VlRemuneracaoMes12,"
                SQLAux = SQLAux & "VlAvisoPrevio,"
                SQLAux = SQLAux & "MesAdiantamentoDecimo,"
                SQLAux = SQLAux & "MesDecimo,"
                SQLAux = SQLAux & "cdSindicato,"
                SQLAux = SQLAux & "VlFeriasIndenizadas,"
                SQLAux = SQLAux & "VlBancoHoras,"
                SQLAux = SQLAux & "qtBancoHoras,"
                SQLAux = SQLAux & "VlDissidioColetivo,"
                SQLAux = SQLAux & "qtDissidioColetivo,"
                SQLAux = SQLAux & "VlGratificacoes,"
                SQLAux = SQLAux & "qtGratificacoes,"
                SQLAux = SQLAux & "VlMultaRescisao,"
                SQLAux = SQLAux & "VlContAssociativa1,"
                SQLAux = SQLAux & "VlContAssociativa2,"
                SQLAux = SQLAux & "VlContSindical,"
                SQLAux = SQLAux & "VlContAssistencial,"
                SQLAux = SQLAux & "VlContConfederativa,"
                SQLAux = SQLAux & "MesIniAssociativa1,"
                SQLAux = SQLAux & "MesIniAssociativa2,"
                SQLAux = SQLAux & "MesIniSindical,"
                SQLAux = SQLAux & "MesIniAssistencial,"
                SQLAux = SQLAux & "MesIniConfederativa,"
                SQLAux = SQLAux & "MesFimAssociativa1,"
                SQLAux = SQLAux & "MesFimAssociativa2,"
                SQLAux = SQLAux & "MesFimSindical,"
                SQLAux = SQLAux & "MesFimAssistencial,"
                SQLAux = SQLAux & "MesFimConfederativa,"
                SQLAux = SQLAux & "VlHoras1,"
                SQLAux = SQLAux & "VlHoras2,"
                SQLAux = SQLAux & "VlHoras3,"
                SQLAux = SQLAux & "VlHoras4,"
                SQLAux = SQLAux & "VlHoras5,"
                SQLAux = SQLAux & "VlHoras6,"
                SQLAux = SQLAux & "VlHoras7,"
                SQLAux = SQLAux & "VlHoras8,"
                SQLAux = SQLAux & "VlHoras9,"
                SQLAux = SQLAux & "VlHoras10,"
                SQLAux = SQLAux & "VlHoras11,"
                SQLAux = SQLAux & "VlHoras12,"
                SQLAux = SQLAux & "inSindicalizado"
                SQLAux = SQLAux & ") VALUES" & " ( "
                ' The identifiers are appended unquoted, straight from the snpFunc fields, in the
                ' same order as the first three columns of the list.
                SQLAux = SQLAux & snpFunc("cdMatricula").Value
                SQLAux = SQLAux & "," & snpFunc("sqContrato").Value
                SQLAux = SQLAux & "," & snpFunc("cdPessoa").Value

                ' Money amounts pass through supConverteNumeroFormatoAmericano before
                ' concatenation. The month numbers and quantities further down are appended
                ' exactly as they stand.
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlSalario)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlAdDecimo)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVLDecimo)

                ' LocVlVerbaMes is read at indices 1 through 12, one per VlRemuneracaoMes column,
                ' so index 1 feeds VlRemuneracaoMes1 and index 12 feeds VlRemuneracaoMes12.
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(1))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(2))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(3))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(4))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(5))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(6))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(7))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(8))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(9))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(10))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(11))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(12))

                ' VlAvisoPrevio comes after the twelve months, matching its place in the column
                ' list, and is followed by the two month columns for the 13th salary.
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlAvisoPrevio)
                SQLAux = SQLAux & "," & locDtMesAdDecimo
                SQLAux = SQLAux & "," & locDtMesDecimo
                ' cdSindicato is the only value in this block read from snpFunc rather than from a
                ' loc field. The shorter INSERT and the UPDATEs never write it.
                SQLAux = SQLAux & "," & snpFunc("cdSindicato").Value
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlFeriasIndenizadas)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlBancoHoras)
                ' The quantities for bank hours, dissídio and gratificações are concatenated
                ' directly here. The topic 8, 9 and 10 UPDATEs pass the same quantities through
                ' supConverteNumeroFormatoAmericano instead.
                SQLAux = SQLAux & "," & locQtBancoHoras
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlDissidioColetivo)
                SQLAux = SQLAux & "," & locQtDissidioColetivo
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlGratificacoes)
                SQLAux = SQLAux & "," & locQtGratificacoes
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlMultaRescisao)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlContAssociativa1)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlContAssociativa2)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlContSindical)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlContAssistencial)
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlContConfederativa)
                ' The ten start and end month values for the five contribution types are appended
                ' unconverted, in the same Ini-then-Fim order as the column list.
                SQLAux = SQLAux & "," & locMesiniAssociativa1
                SQLAux = SQLAux & "," & locMesIniAssociativa2
                SQLAux = SQLAux & "," & locMesIniSindical
                SQLAux = SQLAux & "," & locMesIniAssistencial
                SQLAux = SQLAux & "," & locMesIniConfederativa
                SQLAux = SQLAux & "," & locMesFimAssociativa1
                SQLAux = SQLAux & "," & locMesFimAssociativa2
                SQLAux = SQLAux & "," & locMesFimSindical
                SQLAux = SQLAux & "," & locMesFimAssistencial
                SQLAux = SQLAux & "," & locMesFimConfederativa
                ' Each locVlHorasMes element is converted with CDbl before formatting. An element
                ' that cannot be converted raises InvalidCastException, which ends the method
                ' before anything is written.
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(1)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(2)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(3)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(4)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(5)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(6)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(7)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(8)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(9)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(10)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(11)))
                SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(12)))

                ' inSindicalizado is 1 when either associative contribution is positive and 2
                ' otherwise. For example, 0 and 12.50 give 1, while 0 and 0 give 2. Or evaluates
                ' both comparisons, which has no side effects here.
                If (locVlContAssociativa1 > 0 Or locVlContAssociativa2 > 0) Then
                    SQLAux = SQLAux & ",1"
                Else
                    SQLAux = SQLAux & ",2"
                End If

                SQLAux = SQLAux & ")"

                ' Executes the full INSERT as an append-only statement, passing 0 where every
                ' other write in the method passes 128. A False return is not acted on, and
                ' control continues to the locContador2 increment.
                If Not supCreateRecordset(SQLAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                End If


            Else
                ' This query only tests whether a row exists for this matricula and contract. Its
                ' result decides between the per-topic UPDATEs and the shorter INSERT.
                glbSQL = "select cdMatricula from RaisValor" & locAnoBase
                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                ' If the lookup cannot be run, control jumps to proximo. That skips every write
                ' and also the locContador2 increment for this employee.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordset, glbPlataforma) Then
                    GoTo proximo
                End If

                ' The shared glbParametro is reused as an exists flag. It stays False when the
                ' lookup returns no row and becomes True when at least one row comes back. The
                ' result set is read through glbSnapShot straight after the call.
                glbParametro = False
                If glbSnapShot.EOF() Then
                Else
                    glbParametro = True
                End If
                ' The lookup result is closed before any UPDATE runs, so it is not held open
                ' during the writes that follow.
                glbSnapShot.Close()

                ' Each LocinTopico flag below is tested on its own, so several flags can be set at
                ' once and each produces a separate UPDATE on the same row. Column groups whose
                ' flag is clear keep their stored values.
                If glbParametro Then
                    ' Topic 1 rewrites only the contractual salary.
                    If locinTopico1 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlSalarioContratual = " & supConverteNumeroFormatoAmericano(locVlSalario)

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 2 writes the 13th-salary advance amount together with its month in one
                    ' statement, so the two columns change together.
                    If LocinTopico2 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlDecimoAdiantamento = " & supConverteNumeroFormatoAmericano(locVlAdDecimo) & ", "
                        glbSQL = glbSQL & " MesAdiantamentoDecimo = " & locDtMesAdDecimo

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 3 does the same for the final 13th-salary amount and its month.
                    If LocinTopico3 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlDecimoFinal = " & supConverteNumeroFormatoAmericano(LocVLDecimo) & ", "
                        glbSQL = glbSQL & " MesDecimo = " & locDtMesDecimo

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If


                    If LocinTopico4 Then

                        ' funAjustaValorRemuneracaoRais is called here only when topic 4 is set,
                        ' right before LocVlVerbaMes is read. No other topic reads that array.
                        funAjustaValorRemuneracaoRais()

                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlRemuneracaoMes1 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(1)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes2 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(2)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes3 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(3)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes4 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(4)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes5 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(5)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes6 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(6)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes7 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(7)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes8 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(8)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes9 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(9)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes10 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(10)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes11 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(11)) & ", "
                        glbSQL = glbSQL & " VlRemuneracaoMes12 = " & supConverteNumeroFormatoAmericano(LocVlVerbaMes(12))

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If


                    ' Topic 5 rewrites only VlAvisoPrevio.
                    If LocinTopico5 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlAvisoPrevio = " & supConverteNumeroFormatoAmericano(locVlAvisoPrevio)

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 7 rewrites only VlFeriasIndenizadas.
                    If LocinTopico7 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlFeriasIndenizadas = " & supConverteNumeroFormatoAmericano(locVlFeriasIndenizadas)

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If


                    ' Topic 8 writes the bank-hours amount and quantity in one statement.
                    If LocinTopico8 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " (VlBancoHoras = " & supConverteNumeroFormatoAmericano(locVlBancoHoras)

                        glbSQL = glbSQL & ", qtBancoHoras = " & supConverteNumeroFormatoAmericano(locQtBancoHoras) & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 9 writes the dissídio coletivo amount and quantity together, with the
                    ' same statement shape as topic 8.
                    If LocinTopico9 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " (VlDissidioColetivo = " & supConverteNumeroFormatoAmericano(locVlDissidioColetivo)
                        glbSQL = glbSQL & " ,qtDissidioColetivo = " & supConverteNumeroFormatoAmericano(locQtDissidioColetivo) & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 10 writes the gratificações amount and quantity together, with the
                    ' same shape again.
                    If LocinTopico10 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " (VlGratificacoes = " & supConverteNumeroFormatoAmericano(locVlGratificacoes)
                        glbSQL = glbSQL & " ,qtGratificacoes = " & supConverteNumeroFormatoAmericano(locQtGratificacoes) & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 11 rewrites only VlMultaRescisao.
                    If LocinTopico11 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlMultaRescisao = " & supConverteNumeroFormatoAmericano(locVlMultaRescisao)

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 12 writes the first associative contribution with its start and end
                    ' months. When that amount is zero or less, inSindicalizado is left as stored
                    ' rather than set to 2, unlike the rule in the full INSERT.
                    If LocinTopico12 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET ("

                        ' The flag assignment carries its own trailing comma, so the three
                        ' assignments that follow read the same whether or not it was added.
                        If locVlContAssociativa1 > 0 Then
                            glbSQL = glbSQL & " inSindicalizado = 1,"
                        End If
                        glbSQL = glbSQL & " VlContAssociativa1 = " & supConverteNumeroFormatoAmericano(locVlContAssociativa1) & ","
                        glbSQL = glbSQL & " MesIniAssociativa1 = " & locMesiniAssociativa1 & ","
                        glbSQL = glbSQL & " MesFimAssociativa1 = " & locMesFimAssociativa1 & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 13 mirrors topic 12 for the second associative contribution. A zero
                    ' amount here does not clear an inSindicalizado of 1 that topic 12 or an
                    ' earlier INSERT set.
                    If LocinTopico13 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET ("

                        If locVlContAssociativa2 > 0 Then
                            glbSQL = glbSQL & " inSindicalizado = 1,"
                        End If
                        glbSQL = glbSQL & " VlContAssociativa2 = " & supConverteNumeroFormatoAmericano(locVlContAssociativa2) & ","
                        glbSQL = glbSQL & " MesIniAssociativa2 = " & locMesIniAssociativa2 & ","
                        glbSQL = glbSQL & " MesFimAssociativa2 = " & locMesFimAssociativa2 & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topics 14, 15 and 16 each write one contribution type with its start and end
                    ' months. None of them touches inSindicalizado.
                    If LocinTopico14 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET ("

                        glbSQL = glbSQL & " VlContSindical = " & supConverteNumeroFormatoAmericano(locVlContSindical) & ","
                        glbSQL = glbSQL & " MesIniSindical = " & locMesIniSindical & ","
                        glbSQL = glbSQL & " MesFimSindical = " & locMesFimSindical & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    If LocinTopico15 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET ("

                        glbSQL = glbSQL & " VlContAssistencial = " & supConverteNumeroFormatoAmericano(locVlContAssistencial) & ","
                        glbSQL = glbSQL & " MesIniAssistencial = " & locMesIniAssistencial & ","
                        glbSQL = glbSQL & " MesFimAssistencial = " & locMesFimAssistencial & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    If LocinTopico16 Then

                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET ("

                        glbSQL = glbSQL & " VlContConfederativa = " & supConverteNumeroFormatoAmericano(locVlContConfederativa) & ","
                        glbSQL = glbSQL & " MesIniConfederativa = " & locMesIniConfederativa & ","
                        glbSQL = glbSQL & " MesFimConfederativa = " & locMesFimConfederativa & ")"

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If

                    ' Topic 17 rewrites the twelve hour columns, using the same CDbl conversion as
                    ' the full INSERT, so a non-numeric element raises here too.
                    If LocinTopico17 Then
                        glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "

                        glbSQL = glbSQL & " VlHoras1 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(1))) & ", "
                        glbSQL = glbSQL & " VlHoras2 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(2))) & ", "
                        glbSQL = glbSQL & " VlHoras3 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(3))) & ", "
                        glbSQL = glbSQL & " VlHoras4 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(4))) & ", "
                        glbSQL = glbSQL & " VlHoras5 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(5))) & ", "
                        glbSQL = glbSQL & " VlHoras6 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(6))) & ", "
                        glbSQL = glbSQL & " VlHoras7 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(7))) & ", "
                        glbSQL = glbSQL & " VlHoras8 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(8))) & ", "
                        glbSQL = glbSQL & " VlHoras9 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(9))) & ", "
                        glbSQL = glbSQL & " VlHoras10 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(10))) & ", "
                        glbSQL = glbSQL & " VlHoras11 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(11))) & ", "
                        glbSQL = glbSQL & " VlHoras12 = " & supConverteNumeroFormatoAmericano(CDbl(locVlHorasMes(12)))

                        glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                        End If

                    End If


                Else

                    ' No row exists yet, so one is created whichever LocinTopico flags are set.
                    ' funAjustaValorRemuneracaoRais runs first, because LocVlVerbaMes is written
                    ' again below.
                    funAjustaValorRemuneracaoRais()

                    ' This shorter INSERT supplies only the identifiers, salary, 13th-salary
                    ' amounts and months, monthly remuneration and VlAvisoPrevio. Sindicato,
                    ' férias, bank hours, dissídio, gratificações, multa, contributions, hours and
                    ' inSindicalizado are omitted and take whatever the table gives omitted
                    ' columns.
                    SQLAux = "INSERT INTO RaisValor" & locAnoBase & "("
                    SQLAux = SQLAux & "cdMatricula,"
                    SQLAux = SQLAux & "sqContrato,"
                    SQLAux = SQLAux & "CdPessoa,"
                    SQLAux = SQLAux & "VlSalarioContratual,"
                    SQLAux = SQLAux & "VlDecimoAdiantamento,"
                    SQLAux = SQLAux & "VlDecimoFinal,"
                    SQLAux = SQLAux & "VlRemuneracaoMes1,"
                    SQLAux = SQLAux & "VlRemuneracaoMes2,"
                    SQLAux = SQLAux & "VlRemuneracaoMes3,"
                    SQLAux = SQLAux & "VlRemuneracaoMes4,"
                    SQLAux = SQLAux & "VlRemuneracaoMes5,"
                    SQLAux = SQLAux & "VlRemuneracaoMes6,"
                    SQLAux = SQLAux & "VlRemuneracaoMes7,"
                    SQLAux = SQLAux & "VlRemuneracaoMes8,"
                    SQLAux = SQLAux & "VlRemuneracaoMes9,"
                    SQLAux = SQLAux & "VlRemuneracaoMes10,"
                    SQLAux = SQLAux & "VlRemuneracaoMes11,"
                    SQLAux = SQLAux & "VlRemuneracaoMes12,"
                    SQLAux = SQLAux & "VlAvisoPrevio,"
                    SQLAux = SQLAux & "MesAdiantamentoDecimo,"
                    ' This is the last column of the shorter list, so it carries no trailing
                    ' comma; the VALUES list below ends with its matching month value.
                    SQLAux = SQLAux & "MesDecimo"
                    SQLAux = SQLAux & ") VALUES" & " ( "
                    SQLAux = SQLAux & snpFunc("cdMatricula").Value
                    SQLAux = SQLAux & "," & snpFunc("sqContrato").Value
                    SQLAux = SQLAux & "," & snpFunc("cdPessoa").Value

                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlSalario)
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlAdDecimo)
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVLDecimo)

                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(1))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(2))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(3))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(4))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(5))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(6))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(7))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(8))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(9))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(10))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(11))
                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(LocVlVerbaMes(12))

                    SQLAux = SQLAux & "," & supConverteNumeroFormatoAmericano(locVlAvisoPrevio)
                    SQLAux = SQLAux & "," & locDtMesAdDecimo
                    SQLAux = SQLAux & "," & locDtMesDecimo

                    SQLAux = SQLAux & ")"

                    ' Executed with 128, like the UPDATEs. A False return is ignored here as well.
                    If Not supCreateRecordset(SQLAux, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AppendOnlyRecordset, glbPlataforma) Then
                    End If

                End If

            End If
            ' Counts each employee that reached the writing stage outside transfer mode, whether
            ' or not the statements succeeded. For example, three employees where one lookup fails
            ' raise locContador2 by two.
            locContador2 += 1
        End If
' Target of the failed-lookup jump. It sits after the increment, so that case leaves the method
' without counting the employee.
proximo:
    End Sub




End Class
