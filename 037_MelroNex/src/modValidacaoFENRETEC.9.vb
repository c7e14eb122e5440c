' Writes a validation report on budget data to the status log. Each Valida routine runs a query
' and, for each row it flags, builds fixed-width columns and appends one line. The routines share
' module-level state: locPrimeiraCritica, locImprimiuCabecalho, locCampo, locLinha, snpTabela and
' glbSQL. A routine sets locPrimeiraCritica to True before its loop, so the first flagged row
' writes a section header and then clears the flag. A closing banner is written only when
' locImprimiuCabecalho shows that the header went out. Errors jump to each routine's handler,
' which logs them under the routine's name and clears Err.
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Module modValidacaoFENRETEC

    ''' <summary>
    ''' Writes one report line for a revenue forecast problem. parTipoImpressao 1 means the funding
    ''' source is zero, and any other value means the budget unit is missing. The caller must set
    ''' locPrimeiraCritica to True beforehand so that the header is printed once.
    ''' </summary>
    Private Sub ImprimeLinhaPrevisaoReceita(parTipoImpressao As Short, parReceita As Integer, parFonteRecurso As Integer, parOrgao As Integer, parUnidade As Integer, parUG As Integer)

        ' Only indexes 1 to 6 are filled, so index 0 stays unused.
        ReDim locCampo(6)

        ' On the first line of the section, this writes a separator, a title, the fiscal year and
        ' month range, and the column captions, and marks the header as printed.
        If locPrimeiraCritica Then
            locImprimiuCabecalho = True
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("Início: Criticando Previsao Receita ...", False)
            sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
            locLinha = "UG  Cod.  Fonte Recursos  Órgão  Unidade   Crítica"
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel(locLinha, False)
        End If

        ' Each column is padded on the right to a fixed width but never cut. For example, UG 12
        ' becomes "12" plus two spaces. A value of 5 or more digits is printed as is and shifts
        ' the later columns.
        locCampo(1) = If(Len6(CStr(parUG)) < 4, CStr(parUG) & String6(4 - Len6(CStr(parUG)), " "), parUG)
        locCampo(2) = If(Len6(CStr(parReceita)) < 6, CStr(parReceita) & String6(6 - Len6(CStr(parReceita)), " "), parReceita)
        locCampo(3) = If(Len6(CStr(parFonteRecurso)) < 16, CStr(parFonteRecurso) & String6(16 - Len6(CStr(parFonteRecurso)), " "), parFonteRecurso)

        ' A zero funding source has no unit to show, so the Órgão and Unidade columns are filled
        ' with blanks of the same widths (7 and 10) to keep the message column aligned.
        If parTipoImpressao = 1 Then
            locCampo(4) = "       "        'Órgão
            locCampo(5) = "          "     'Unidade
            locCampo(6) = "Fonte de Recurso zerada"
        Else
            locCampo(4) = If(Len6(CStr(parOrgao)) < 7, CStr(parOrgao) & String6(7 - Len6(CStr(parOrgao)), " "), parOrgao)
            locCampo(5) = If(Len6(CStr(parUnidade)) < 10, CStr(parUnidade) & String6(10 - Len6(CStr(parUnidade)), " "), parUnidade)
            locCampo(6) = "Falta cadastrar Unidade Orçamentária para esta Receita"
        End If

        locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5) & locCampo(6)
        sugGravaLogStatusRel(locLinha, False)

        ' Clearing the flag here keeps later rows from reprinting the header.
        locPrimeiraCritica = False

    End Sub

    ''' <summary>
    ''' Reports expense rows whose project/activity exists in the ProjetoAtividade table, yet
    ''' appears in the same UG and destination with more than one function or program.
    ''' </summary>
    Private Sub ValidaProjetoAtividade()

        On Error GoTo ErrorHandler

        locPrimeiraCritica = True
        locImprimiuCabecalho = False
        locPrimeiraCritica = True

        glbSQL = "SELECT Despesa.cdUnidadeGestora, Despesa.cdDespesa, Despesa.cdDestino, Despesa.cdProjetoAtividade ,"

        glbSQL = glbSQL + " Despesa.cdFuncao , Despesa.cdPrograma"
        glbSQL = glbSQL + " FROM Despesa INNER JOIN ProjetoAtividade"
        glbSQL = glbSQL + " ON Despesa.cdDestino = ProjetoAtividade.cdDestino"
        glbSQL = glbSQL + " AND Despesa.cdProjetoAtividade = ProjetoAtividade.cdProjetoAtividade"

        glbSQL = glbSQL + " INNER JOIN UnidadeGestora"
        glbSQL = glbSQL + " ON Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

        ' The EXISTS subquery keeps a row only if another expense with the same UG, destination
        ' and project/activity differs in function or program. The conflicting rows therefore show
        ' up in pairs or larger groups.
        glbSQL = glbSQL + " WHERE EXISTS (SELECT 1 FROM Despesa D1"
        glbSQL = glbSQL + " WHERE Despesa.cdUnidadeGestora = D1.cdUnidadeGestora"
        glbSQL = glbSQL + " AND Despesa.cdDestino = D1.cdDestino"
        glbSQL = glbSQL + " AND Despesa.cdProjetoAtividade = D1.cdProjetoAtividade"
        glbSQL = glbSQL + " AND (Despesa.cdFuncao <> D1.cdFuncao"
        glbSQL = glbSQL + " OR Despesa.cdPrograma <> D1.cdPrograma))"

        ' This limits the check to project/activity entries whose sub-project code is 0.
        glbSQL = glbSQL + " AND ProjetoAtividade.cdSubprojetoSubatividade = 0"

        ' Sorting by UG, destination and project/activity puts each conflicting group on adjacent
        ' lines.
        glbSQL = glbSQL + " ORDER BY Despesa.cdUnidadeGestora ,"
        glbSQL = glbSQL + " Despesa.cdDestino ,"
        glbSQL = glbSQL + " Despesa.cdProjetoAtividade ,"

        glbSQL = glbSQL + " Despesa.cdFuncao ,"
        glbSQL = glbSQL + " Despesa.cdPrograma"

        ' If the recordset cannot be opened, the routine leaves at once, and neither the closing
        ' banner nor the error handler runs.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, 2, glbPlataforma, snpTabela) Then Exit Sub

        While Not snpTabela.EOF
            ' The sixth argument is cdPrograma, which is printed under the "Sub Função" column.
            ImprimeLinhaProjAtiv(Val(snpTabela("cdUnidadeGestora").Value), Val(snpTabela("cdDespesa").Value), Val(snpTabela("cdDestino").Value),
                Val(snpTabela("cdProjetoAtividade").Value), Val(snpTabela("cdFuncao").Value), Val(snpTabela("cdPrograma").Value))
            snpTabela.MoveNext()
        End While

        snpTabela.Close()

        ' The closing banner is written only if at least one row was reported after the reset at
        ' the start.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Projeto Atividade ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

' A normal run falls through to this label with Err.Number at 0, so nothing is logged. After an
' error, the failure is recorded under this routine's name and Err is cleared, so the caller keeps
' going.
ErrorHandler:
        If Err.Number Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaProjetoAtividade")
            glbObjLogErros = Nothing
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Writes one report line for a project/activity conflict, with eight columns concatenated
    ''' without separators. The destination and the project code are joined by "." into a single
    ''' code.
    ''' </summary>
    Private Sub ImprimeLinhaProjAtiv(parCdUnidadeGestora As Integer, parCdDespesa As Integer, parcdDestino As Integer, parcdProjetoAtividade As Integer, parcdFuncao As Integer, parcdSubFuncao As Integer)

        ' Only indexes 1 to 8 are filled.
        ReDim locCampo(8)

        If locPrimeiraCritica Then
            locImprimiuCabecalho = True
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("Início: Criticando Projeto Atividade ...", False)
            sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Críticas na geração do Projeto Atividade", False)
            sugGravaLogStatusRel("", False)
            locLinha = "UG    Despesa   Proj. Ativ.   Função   Sub Função   Descrição"

            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel(locLinha, False)

        End If

        locCampo(1) = If(Len6(CStr(parCdUnidadeGestora)) < 7, CStr(parCdUnidadeGestora) & String6(7 - Len6(CStr(parCdUnidadeGestora)), " "), parCdUnidadeGestora)
        locCampo(2) = If(Len6(CStr(parCdDespesa)) < 15, CStr(parCdDespesa) & String6(15 - Len6(CStr(parCdDespesa)), " "), parCdDespesa)
        ' With a width of 1, any integer already fills the column, so the destination is never
        ' padded and sits right before the ".".
        locCampo(3) = If(Len6(CStr(parcdDestino)) < 1, CStr(parcdDestino) & String6(1 - Len6(CStr(parcdDestino)), " "), parcdDestino)
        locCampo(4) = "."
        ' The project code is zero-padded to three digits and then space-padded to 7. For example,
        ' destination 1 and project 5 print as "1.005    ".
        locCampo(5) = If(Len6(Format6(parcdProjetoAtividade, "000", 0, 0)) < 7, Format6(parcdProjetoAtividade, "000", 0, 0) & String6(7 - Len6(Format6(parcdProjetoAtividade, "000", 0, 0)), " "), Format6(parcdProjetoAtividade, "000", 0, 0))
        locCampo(6) = If(Len6(CStr(parcdFuncao)) < 8, CStr(parcdFuncao) & String6(8 - Len6(CStr(parcdFuncao)), " "), parcdFuncao)
        locCampo(7) = If(Len6(CStr(parcdSubFuncao)) < 13, CStr(parcdSubFuncao) & String6(13 - Len6(CStr(parcdSubFuncao)), " "), parcdSubFuncao)

        ' Destination 9 gets its own message. Every other destination is reported as a
        ' function/subfunction conflict.
        If parcdDestino = 9 Then
            locCampo(8) = "Despesa com Destino Inválido"
        Else
            locCampo(8) = "Existe Projeto Atividade cadastrado para mais de uma Função/Subfunção"
        End If

        locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5) & locCampo(6) & locCampo(7) & locCampo(8)
        sugGravaLogStatusRel(locLinha, False)

        locPrimeiraCritica = False

    End Sub

    ''' <summary>
    ''' Lists movements in the selected month range whose type is one of the listed codes and whose
    ''' ementa code is one the routine treats as invalid.
    ''' </summary>
    Private Sub ValidaEmenta()

        On Error GoTo ErrorHandler

        locPrimeiraCritica = True
        locImprimiuCabecalho = False
        ' The array is sized once here because every row in this routine uses the same 7 columns.
        ReDim locCampo(7)

        glbSQL = "SELECT nrSequencia, dtMovimento, cdDespesa, nrFundamentoLegal, idFundamentoLegal, cdEmenta, vlMovimento"
        glbSQL = glbSQL & " FROM Movimento "
        ' The filter uses only the month of dtMovimento, so the year is not checked in this query.
        glbSQL = glbSQL & " WHERE Month(dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & " AND cdTipoMovimento IN (402,403,404,406,407,408)"
        glbSQL = glbSQL & " ORDER BY idFundamentoLegal, nrFundamentoLegal, cdEmenta"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, 2, glbPlataforma, snpTabela) Then Exit Sub

        While Not snpTabela.EOF

            ' Ementa codes 1, 2, 3, 11, 20 and 99 are flagged. Rows with any other code are
            ' skipped without output.
            If snpTabela("cdEmenta").Value = 1 Or snpTabela("cdEmenta").Value = 2 Or
               snpTabela("cdEmenta").Value = 3 Or snpTabela("cdEmenta").Value = 11 Or
               snpTabela("cdEmenta").Value = 20 Or snpTabela("cdEmenta").Value = 99 Then

                If locPrimeiraCritica Then
                    locImprimiuCabecalho = True
                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel("====================================================================================================================================", False)
                    sugGravaLogStatusRel("Início: Criticando Ementa ...", False)
                    sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                    sugGravaLogStatusRel("", False)
                    locLinha = "Data        Seqüência  Despesa  Fundamento Legal        Ementa                 Valor"
                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel(locLinha, False)
                End If

                locCampo(1) = Format6(snpTabela("dtMovimento").Value, "DD/MM/YYYY", 0, 0)
                ' The padding works directly on the field values. As with the other columns, a
                ' value longer than the width is printed whole.
                locCampo(2) = If(Len6(snpTabela("nrSequencia").Value) < 10, snpTabela("nrSequencia").Value & String6(10 - Len6(snpTabela("nrSequencia").Value), " "), snpTabela("nrSequencia").Value)
                locCampo(3) = If(Len6(snpTabela("cdDespesa").Value) < 9, snpTabela("cdDespesa").Value & String6(9 - Len6(snpTabela("cdDespesa").Value), " "), snpTabela("cdDespesa").Value)
                locCampo(4) = If(Len6(snpTabela("nrFundamentoLegal").Value) < 25, snpTabela("nrFundamentoLegal").Value & String6(25 - Len6(snpTabela("nrFundamentoLegal").Value), " "), snpTabela("nrFundamentoLegal").Value)
                locCampo(5) = If(Len6(snpTabela("cdEmenta").Value) < 9, snpTabela("cdEmenta").Value & String6(9 - Len6(snpTabela("cdEmenta").Value), " "), snpTabela("cdEmenta").Value)
                ' Amounts use thousands grouping and two decimals. For example, 1234.5 prints as
                ' "1,234.50", depending on the locale's separators.
                locCampo(6) = Format6(snpTabela("vlMovimento").Value, "####,###,###,##0.00", 0, 0)
                locCampo(7) = "Código de ementa inválido"

                ' Fixed gaps of 3 and 4 spaces are inserted around the date, the value and the
                ' message, on top of the padded widths.
                locLinha = locCampo(1) & "   " & locCampo(2) & locCampo(3) & locCampo(4) & locCampo(5) & "    " & locCampo(6) & "   " & locCampo(7)
                sugGravaLogStatusRel(locLinha, False)

                locPrimeiraCritica = False

            End If

            snpTabela.MoveNext()

        End While

        snpTabela.Close()

        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Ementa ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

ErrorHandler:
        If Err.Number Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaEmenta")
            glbObjLogErros = Nothing
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Checks that a PPA exists, finds the PPA whose start and end years contain glbExercicio, and
    ''' reports when version 1 of that PPA does not have status 1.
    ''' </summary>
    Private Sub ValidaPPA()

        On Error GoTo ErrorHandler

        locPrimeiraCritica = True
        locImprimiuCabecalho = False

        Dim snpTabelaPPA As DAORecordset
        Dim codigoPPAValido As Short

        glbSQL = "SELECT * FROM PPA"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, 2, glbPlataforma, snpTabelaPPA) Then Exit Sub

        ' An empty PPA table is reported through the shared initial-validations header instead of
        ' this module's own header.
        If snpTabelaPPA.EOF Then

            If (locPrimeiraCritica) Then
                Call ImprimeCabecalhoValidacoesIniciais("Validações PPA ...")
            End If

            locLinha = "--> " + "Não há dados de PPA, verifique o cadastramento do PPA."
            sugGravaLogStatusRel(locLinha, False)
            locPrimeiraCritica = False

        End If

        ' Every PPA row is scanned, so if several ranges contain the fiscal year, the last
        ' matching row read sets codigoPPAValido. If none match, it keeps its initial value of 0.
        While Not snpTabelaPPA.EOF
            If glbExercicio >= snpTabelaPPA("dtInicioPPA").Value And glbExercicio <= snpTabelaPPA("dtFinalPPA").Value Then
                codigoPPAValido = snpTabelaPPA("cdChavePrimaria").Value
            End If

            snpTabelaPPA.MoveNext()
        End While

        snpTabelaPPA.Close()

        glbSQL = "SELECT PPAVersao.cdchaveprimaria, nrFundamentoLegal, idFundamentoLegal, dtInicioPPA, dtFinalPPA, idStatusPPA   "
        glbSQL &= " FROM PPA, PPAVersao"
        glbSQL &= " WHERE PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
        ' Only version 1 of the selected PPA is read. With codigoPPAValido at 0, the query looks
        ' for key 0.
        glbSQL &= " AND PPAVersao.cdChavePrimaria = " & codigoPPAValido
        glbSQL &= " AND nrVersao = 1"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, 2, glbPlataforma, snpTabela) Then Exit Sub

        If Not snpTabela.EOF Then

            ' Any status other than 1 is reported as a PPA that has not been approved.
            If snpTabela("idStatusPPA").Value <> 1 Then

                If (locPrimeiraCritica) Then
                    Call ImprimeCabecalhoValidacoesIniciais("Validações PPA ...")
                End If

                locLinha = "--> " + "O PPA ainda não foi aprovado!"
                sugGravaLogStatusRel(locLinha, False)
                locPrimeiraCritica = False

            End If

        End If

        snpTabela.Close()

        ' The closing banner depends on locImprimiuCabecalho. This routine resets that flag to
        ' False and does not set it itself.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando PPA ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

' The same pattern as in the other routines: normal runs pass through with no error, and failures
' are logged under "ValidaPPA" and then cleared.
ErrorHandler:
        If Err.Number Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaPPA")
            glbObjLogErros = Nothing
            Err.Clear()
        End If

    End Sub

End Module
