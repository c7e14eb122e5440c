' Prints a report of MovimentoVariavel rows for the selected employees, grouping them by lotation
' levels and, when chosen, by cargo. cmdOK_Click first builds one query for the employees that
' have at least one matching movement, and a second query for the lotations of the organograma. It
' then walks both in step, since both are sorted by cdLotacao. For each employee it runs a third
' query for that employee's movements, prints the detail lines and adds the values into
' glfArrayValorVerbas by level and verba. Before and after the walk it calls
' Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo, and finally it drops any work table and
' resets the form.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports VBA
Imports Torravo.RH
Imports Torravo.GP.DadosFuncionario
Imports GpUtil
Imports SULibrary
Imports GP.Dominio
Imports GP.DAO


Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The rows are filtered in one of two modes. Value/verba mode filters by verba list,
    ''' competence from mskDataDe, value range and integration sequence. The other mode filters by
    ''' competence from mskDtMov and by the habilitation sequence, and also by accumulated months
    ''' when matricula or rendimentos is chosen.
    ''' </summary>
    Public Sub cmdOK_Click()

        ' Employee cursor, ordered so that cargo and lotation breaks occur in the same order in
        ' which the loop below checks them.
        Dim FunctionarioPrincipal As DAORecordset
        Dim MovimentoVariavel As DAORecordset
        ' Holds the contract sequence of the last employee printed, and is paired with
        ' glfCdMatricula to detect when a new employee starts.
        Dim nrContador As Short
        Dim cdVerbaAnterior As Short
        ' Running total of the current verba for the current employee, printed in column 15 on the
        ' last row of that verba.
        Dim vlTotalRegistro As Double
        Dim strNmVerba As String
        Dim varTabela As Object
        Dim intIndice As Short

        'variável usada para definir o intervalo de valores, caso não seja informado no sistema para classificação por Lotação, Verba, Valor.
        If optValor.Value = True Or optVerba.Value = True Then
            ' The defaults make sure the BETWEEN clause built later always has two numeric bounds,
            ' even when the user leaves the range blank.
            If txtIntervaloDe.Text = "" Then
                txtIntervaloDe.Text = "0,00"
            End If
            If txtIntervaloAte.Text = "" Then
                txtIntervaloAte.Text = "999999999,99"
            End If
        End If
        

        If optMatricula.Value = True Then
            If Trim(txtCdMatricula.Text) = "" Then
                glfCdMatricula = 0
            Else
                ' A typed check digit is removed from the middle of the text. For example,
                ' "123456-7" (length 8) gives Mid(1,6) = "123456" plus Mid(8,1) = "7", so the
                ' value becomes 1234567. This assumes the dash is the second to last character.
                If (txtCdMatricula.Text).Contains("-") = True Then
                    glfCdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
                Else
                    glfCdMatricula = txtCdMatricula.Text
                End If
            End If

        End If

        'Mascara de Lotacao
        'Se não informou Orgão pega da Empresa
        If (dadosSelecaoFuncionario.cdOrganograma = 0) Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' The lotation mask comes from the organograma that was resolved just above, so the
        ' organograma must be set before this line runs.
        glfMascara.Value = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'Nivel Máximo para Cabeçalho
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            ' The header depth is the deeper of the totalization level and the page-break level,
            ' so lotation names are printed down to whichever goes further.
            glfNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            glfNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        glfTamanhoMascara = 0
        If glfNivelCabecalho > 0 Then
            ' glfTamanhoMascara is the character length of the lotation code at the header level.
            ' It is later used as the prefix length when employee lotations are compared with
            ' break lotations. For example, a 5-character result means only the first 5 characters
            ' of cdLotacao are compared.
            glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))

        End If
        'não foi passada data atá, carrega com o período informado e não está sendo processado outro calculo
        varTabela = "Funcionario"

        ' A separate work table is built whenever the dtAte month differs from the month of
        ' glbDtRef, or when cedência or função selection is on. Its name is "Work" followed by the
        ' timer value formatted as six digits.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            varTabela = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(varTabela, dadosSelecaoFuncionario)
        End If

        glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario,"
        glbSQL &= "Funcionario.CdMatricula, Funcionario.SqContrato, "
        glbSQL &= " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, "
        glbSQL &= " Lotacao.CdLotacao "
        glbSQL &= " FROM Funcionario, Pessoa , Lotacao "
        glbSQL &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL &= " AND Funcionario.CdLocal = Lotacao.cdLocal"
        ' The join keeps only employees whose local belongs to the selected organograma, so each
        ' row carries that organograma's cdLotacao.
        glbSQL &= " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


        If optMatricula.Value = True Then
            If txtNmFuncionario.Text = "" And txtCdMatricula.Text = "" Then
                ' With no name and no matricula typed, the general selection filter from
                ' modSELECAO is used. Otherwise the query is narrowed to exactly one matricula and
                ' contract pair.
                glbSQL &= modSELECAO.funSQLSelecao(varTabela, dadosSelecaoFuncionario)
            Else
                glbSQL &= " AND (Funcionario.cdMatricula = " & glfCdMatricula
                glbSQL &= " AND Funcionario.sqContrato = " & Val(mskSqContrato.Text) & ")"
            End If
        Else
            glbSQL &= modSELECAO.funSQLSelecao(varTabela, dadosSelecaoFuncionario)
        End If

        ' The EXISTS subquery keeps only employees who have at least one movement that passes the
        ' same filters later used in the per-employee query. This means no employee is printed
        ' without detail rows.
        glbSQL &= " and exists (SELECT MovimentoVariavel.*"
        glbSQL &= " FROM  MovimentoVariavel"
        glbSQL &= " WHERE (MovimentoVariavel.SqContrato = Funcionario.sqContrato"
        glbSQL &= " AND   MovimentoVariavel.Cdmatricula = Funcionario.cdMatricula)"
        glbSQL &= " AND   TpCalculo = " & glfTpCalculoImprime


        If optValor.Value = True Or optVerba.Value = True Then
            If UBound6(glfVerbas, 1) > 0 Then
                ' The verba list is used only when its first slot is filled. Empty slots are
                ' skipped, and a comma goes before each entry after the first. For example,
                ' entries 10 and 25 give " AND MovimentoVariavel.cdVerba in ( 10, 25 )".
                If glfVerbas(1, 1) & "" <> "" Then
                    glbSQL &= " AND MovimentoVariavel.cdVerba in ( "
                    For intIndice = 1 To UBound6(glfVerbas, 1) - 1
                        If glfVerbas(1, intIndice) & "" <> "" Then
                            If intIndice > 1 Then
                                glbSQL = glbSQL & ", " & glfVerbas(1, intIndice)
                            Else
                                glbSQL &= glfVerbas(1, intIndice)
                            End If
                        End If
                    Next intIndice
                    glbSQL &= " )"
                End If
            Else
                ' With no verba array, a single verba typed in mskcdVerba is used. If that is
                ' blank too, no verba filter is added.
                If mskcdVerba.Text <> "" Then
                    glbSQL &= " AND MovimentoVariavel.cdVerba = " & Val(mskcdVerba.Text)
                End If
            End If
            ' Competence is matched on the first day of the typed month/year, formatted
            ' month-first and wrapped in # date delimiters.
            glbSQL &= " AND MovimentoVariavel.dtCompetencia = #" & Format6("01/" & mskDataDe.FormattedText, "mm/dd/yyyy") & "#"
            ' The range texts are passed through supConverteNumeroFormatoAmericano before they go
            ' into the SQL text, because the defaults above use a comma as the decimal separator.
            glbSQL &= " AND MovimentoVariavel.vlMovimento Between " & supConverteNumeroFormatoAmericano(txtIntervaloDe.Text) & " and " & supConverteNumeroFormatoAmericano(txtIntervaloAte.Text)
            glbSQL &= " AND sqIntegracao = " & Val(mskIntegracao.Text)
        Else
            glbSQL = glbSQL & " AND MovimentoVariavel.dtCompetencia = #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"
            ' Matricula mode keeps movements with no accumulated months (null or zero).
            ' Rendimentos mode keeps only those with accumulated months above zero.
            If optMatricula.Value = True Then
                glbSQL &= " and (nrMesesAcumulados is null"
                glbSQL &= " or nrMesesAcumulados = 0)"
            ElseIf optRendimentos.Value = True Then
                glbSQL &= " and nrMesesAcumulados > 0"
            End If
            ' In this branch the row must match both glfTpCalculoImprime, which was added above,
            ' and glfTpCalculo.
            glbSQL &= " and TpCalculo = " & glfTpCalculo
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculoImprime.Text)
        End If
        ' Closes the EXISTS subquery opened at the start of the movement filter.
        glbSQL &= ")"
        'Filtro de Classificação
        glbSQL &= " ORDER BY "
        ' Cargo comes before lotation only in cargo-then-lotation ordering. In lotation-then-cargo
        ' ordering it is added after the lotation keys, at the check further down.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            glbSQL &= "Funcionario.CdCargo,"
        End If
        If glfNivelCabecalho > 0 Then
            ' Sorting by cdLotacao is what lets the loop move the lotation cursor forward only,
            ' never backwards, within each cargo group.
            glbSQL &= "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & glfTamanhoMascara & "), "
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            glbSQL &= "Funcionario.CdCargo,"
        End If

        ' An inOrdemClass of "A" sorts by employee name inside each group. Any other value sorts
        ' by matricula and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL &= " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
        Else
            glbSQL &= " Funcionario.cdmatricula, Funcionario.SqContrato "
        End If

        If varTabela <> "Funcionario" Then
            ' The query text is rewritten to read from the work table instead of Funcionario.
            glbSQL = subTabWorkFuncionarioSubstituicao(varTabela, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, FunctionarioPrincipal) Then
            Exit Sub
        End If

        If FunctionarioPrincipal.EOF Then
            FunctionarioPrincipal.Close()
            supSMsgBox("Não foram selecionados registros.", vbExclamation)
            ' The work table created above is removed before leaving when no employee qualifies.
            LimpaTempo(varTabela)
            Exit Sub
        End If

        'query para tratar os níveis de classificação
        glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If glfNivelCabecalho > 0 Then
            glbSQL &= " AND Lotacao.nrNivel <= " & glfNivelCabecalho
        End If
        glbSQL &= " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, snfControleQuebra) Then
            Exit Sub
        End If

        If snfControleQuebra.EOF Then
            supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
            Exit Sub
        End If

        ' Both keys start at 0, so the first movement row always counts as a new employee and
        ' prints the employee columns.
        glfCdMatricula = 0
        nrContador = 0

        Dim tamDescVerba As Short

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If optMatricula.Value = True Then
            ' glbSQL is reused here to hold the report subtitle text, not a query.
            glbSQL = "Tipo Cálculo: " & cboTpCalculo.Text & " Seq.: " & cboSqCalculoImprime.Text & " Ref. " & mskDtMov.Text
        Else
            glbSQL = "Tipo Cálculo: " & cboTpCalculoImprime.Text & " Ref. " & mskDataDe.Text & " Integração: " & mskIntegracao.Text & " Valor de : " & txtIntervaloDe.Text & " até " & txtIntervaloAte.Text & " Verbas: "
            tamDescVerba = 0
            If UBound6(glfVerbas, 1) > 0 Then
                If glfVerbas(1, 1) & "" <> "" Then
                    ' After the first verba, codes are appended while the added text stays within
                    ' 27 characters, and then "..." is added and the loop stops. For example, 10,
                    ' 25 and 300 add 2, then 3, then 4 characters, for 9 in total. The length of
                    ' the first code also counts toward the limit.
                    For intIndice = 1 To UBound6(glfVerbas, 1)
                        If glfVerbas(1, intIndice) & "" <> "" Then
                            If intIndice > 1 Then
                                If tamDescVerba + Len6("," & glfVerbas(1, intIndice)) <= 27 Then
                                    glbSQL = glbSQL & "," & glfVerbas(1, intIndice)
                                    tamDescVerba = tamDescVerba + Len6("," & glfVerbas(1, intIndice))
                                Else
                                    glbSQL = glbSQL & "..."
                                    Exit For
                                End If
                            Else
                                glbSQL = glbSQL & glfVerbas(1, intIndice)
                                tamDescVerba = tamDescVerba + Len6(glfVerbas(1, intIndice))
                            End If
                        End If
                    Next intIndice
                Else
                    glbSQL &= "Todas"
                End If
            Else
                glbSQL &= "Todas"
            End If
        End If

        ' The header pieces are each wrapped in <@ and @> markers. The detail and total work runs
        ' only when the report starts successfully.
        If supInicializaRelatorio(110, "<@" & glbNomeEmpresa & "@><@   " & Format6(glbDtRef, "mm/yyyy") & "@>" & "<@" & glbSQL & "@>") Then
            ' The verba description array is indexed directly by cdVerba, so verba codes above
            ' 9999 would fall outside it.
            Redim6(glfArrayDescricaoVerbas, 0, 9999)
            For intIndice = 1 To UBound6(glfArrayDescricaoVerbas, 1)
                glfArrayDescricaoVerbas(intIndice).Value = ""
            Next intIndice

            'redim variável glfArrayValorVerbas de acordo com altura
            If glfNivelCabecalho > 0 Then
                ' The totals array has one row per level, where row 0 is the grand total named
                ' below, and one column per verba code from 0 to 9999.
                Redim6(glfTabNiveis, 0, glfNivelCabecalho)
                ReDim glfArrayValorVerbas(0 To glfNivelCabecalho, 0 To 9999)
            Else
                Redim6(glfTabNiveis, 0, 1)
                ReDim glfArrayValorVerbas(0 To 1, 0 To 9999)
            End If

            'limpa o array que guarda os valores de cada verba para soma no final de cada nível de totalização.
            glfTabNiveis(0).Nivel = 0
            glfTabNiveis(0).cdLotacao = ""
            glfTabNiveis(0).nome = "Total Geral"

            'inicializa as variáveis usadas no controle de quebras
            glfCdCargoAnterior = 0
            glfVlrTotalCargo = 0

            ' The first lotation's level is passed in before any employee is processed.
            Analisar_Quebra_De_Nivel(snfControleQuebra!nrNivel.Value)
            For intIndice = 1 To 9999
                ' The fields are kept as text and converted with CDbl when values are added, so
                ' they start as "0" rather than empty text.
                glfArrayValorVerbas(0, intIndice).campo1 = "0"
                glfArrayValorVerbas(0, intIndice).campo2 = "0"
                glfArrayValorVerbas(0, intIndice).campo3 = "0"
                glfArrayValorVerbas(0, intIndice).campo4 = "0"
                glfArrayValorVerbas(0, intIndice).campo5 = "0"
            Next intIndice

            'se o relatório não foi classificado por cargo, o primeiro if será false
            If Not dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0 Then
                Analisar_Quebra_De_Cargo(FunctionarioPrincipal!cdCargo.Value)
            End If

            Do While (Not FunctionarioPrincipal.EOF)

                ' In cargo-then-lotation ordering, each new cargo restarts the lotation sequence.
                ' The lotation cursor is therefore rewound and level 1 is passed in.
                If glfCdCargoAnterior <> FunctionarioPrincipal!cdCargo.Value Then
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                        snfControleQuebra.MoveFirst()
                        Analisar_Quebra_De_Nivel(1)
                    End If
                End If
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                    Analisar_Quebra_De_Cargo(FunctionarioPrincipal!cdCargo.Value)
                End If

                ' The lotation cursor moves forward until its prefix of glfTamanhoMascara
                ' characters matches the employee's lotation, passing each new row's level along
                ' the way. With no header level the condition is true at once and the cursor does
                ' not move.
                Do While Not (Left(FunctionarioPrincipal!cdLotacao.Value, glfTamanhoMascara) = Left(snfControleQuebra!cdLotacao.Value, glfTamanhoMascara) Or glfNivelCabecalho = 0)
                    snfControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(snfControleQuebra!nrNivel.Value)
                Loop

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    Analisar_Quebra_De_Cargo(FunctionarioPrincipal!cdCargo.Value)
                End If


                If glfNivelCabecalho > 0 Then
                    ' When glfSaltarDePagina is set, a form feed (Chr 12) is printed and the
                    ' header is flagged for the next detail row.
                    If glfSaltarDePagina Then
                        supImprimeLinha(Chr6(12))
                        glbSaltouPagina = True
                        glfSaltarDePagina = False
                        glfImprimeCabecalho = True
                    End If
                End If

                ' The per-employee query repeats the filters of the EXISTS subquery, so it returns
                ' the rows that caused the employee to be selected. They are sorted so that each
                ' verba's rows are grouped together.
                glbSQL = "SELECT MovimentoVariavel.*"
                glbSQL &= " FROM  MovimentoVariavel"
                glbSQL = glbSQL & " WHERE (MovimentoVariavel.SqContrato = " & FunctionarioPrincipal!Sqcontrato.Value
                glbSQL = glbSQL & " AND   MovimentoVariavel.Cdmatricula = " & FunctionarioPrincipal!cdMatricula.Value & ")"
                glbSQL = glbSQL & " AND   TpCalculo = " & glfTpCalculoImprime
                If optValor.Value = True Or optVerba.Value = True Then
                    If UBound6(glfVerbas, 1) > 0 Then
                        If glfVerbas(1, 1) & "" <> "" Then
                            glbSQL &= " AND MovimentoVariavel.cdVerba in ( "
                            For intIndice = 1 To UBound6(glfVerbas, 1)
                                If glfVerbas(1, intIndice) & "" <> "" Then
                                    If intIndice > 1 Then
                                        glbSQL = glbSQL & ", " & glfVerbas(1, intIndice)
                                    Else
                                        glbSQL &= glfVerbas(1, intIndice)
                                    End If
                                End If
                            Next intIndice
                            glbSQL &= " )"
                        End If
                    Else
                        If mskcdVerba.Text <> "" Then
                            glbSQL &= " AND MovimentoVariavel.cdVerba = " & Val(mskcdVerba.Text)
                        End If
                    End If
                    glbSQL &= " AND MovimentoVariavel.dtCompetencia = #" & Format6("01/" & mskDataDe.FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL &= " AND MovimentoVariavel.vlMovimento Between " & supConverteNumeroFormatoAmericano(txtIntervaloDe.Text) & " and " & supConverteNumeroFormatoAmericano(txtIntervaloAte.Text)
                    glbSQL &= " AND sqIntegracao = " & Val(mskIntegracao.Text)
                Else
                    glbSQL = glbSQL & " AND MovimentoVariavel.dtCompetencia = #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "#"
                    If optMatricula.Value = True Then
                        glbSQL &= " and (nrMesesAcumulados is null"
                        glbSQL &= " or nrMesesAcumulados = 0)"
                    ElseIf optRendimentos.Value = True Then
                        glbSQL &= " and nrMesesAcumulados > 0"
                    End If
                    glbSQL &= " and TpCalculo = " & glfTpCalculo
                    glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculoImprime.Text)
                End If

                glbSQL = glbSQL & " Order By cdMatricula, sqContrato, dtCompetencia, cdVerba, inRetificacao, sqIntegracao"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, MovimentoVariavel) Then
                    ' When the query fails, execution jumps past finishing the report and closing
                    ' the cursors, to the part that resets the form and drops the work table.
                    GoTo Sair2
                End If


                If Not MovimentoVariavel.EOF Then
                    ' The first verba is set in advance so that the look-ahead after MoveNext has
                    ' a value to compare with.
                    cdVerbaAnterior = MovimentoVariavel("cdVerba").Value
                End If
                vlTotalRegistro = 0

                Do While Not MovimentoVariavel.EOF
                    ' Verificar se o Usuário cancelou o Relatório.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If

                    'se vai mudar de página ou está no inicio da primeira página, imprime o cabeçalho
                    If glbSaltouPagina Or glfImprimeCabecalho Then
                        glfImprimeCabecalho = False
                        ' A header that was not caused by a page jump gets two blank lines above
                        ' it instead.
                        If glbSaltouPagina = 0 Then
                            supImprimeLinha("")
                            supImprimeLinha("")
                        End If

                        ' In lotation-then-cargo ordering only the lotation names are printed
                        ' here. In cargo-then-lotation ordering the cargo name is printed first
                        ' and the lotation names follow.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then 'Under da modalidade Quebra por Ordem de Descrição de Cargo.
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                            Else
                                ImprimeNomeCargo(FunctionarioPrincipal!cdCargo.Value, BuscaDescricao("Cargo", FunctionarioPrincipal!cdCargo.Value, "cdCargo", "dsCargo"))
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                            End If
                        Else
                            ImprimeNomeLotacoes(glfNivelCabecalho)
                        End If
                    Else
                        'se o codigo de cargo mudou, então imprime o nome do novo cargo
                        If glfQuebrouCargo Then
                            ImprimeNomeCargo(FunctionarioPrincipal!cdCargo.Value, BuscaDescricao("Cargo", FunctionarioPrincipal!cdCargo.Value, "cdCargo", "dsCargo"))
                        End If
                    End If

                    'imprime as informações sobre o funcionário
                    If glfCdMatricula <> MovimentoVariavel("cdMatricula").Value Or nrContador <> MovimentoVariavel("Sqcontrato").Value Then
                        glfCdMatricula = MovimentoVariavel("cdMatricula").Value
                        nrContador = MovimentoVariavel("Sqcontrato").Value
                        If dadosSelecaoFuncionario.inAnalitico Then
                            supImprimeLinha("")
                        End If
                        glbColunas(1).dsTexto = FunctionarioPrincipal!nmFuncionario.Value
                        glbColunas(2).dsTexto = " "
                        ' Formatting with "@@@@@@@" pads the number to seven characters, the first
                        ' six are kept, and the seventh digit comes from the zero-padded form. For
                        ' example, matricula 1234567 with contract 1 prints "123456-7/1".
                        glbColunas(3).dsTexto = Mid(Format6(MovimentoVariavel("cdMatricula").Value, "@@@@@@@"), 1, 6) & "-" & Mid(Format6(MovimentoVariavel("cdMatricula").Value, "0000000"), 7, 1) & "/" & MovimentoVariavel("Sqcontrato").Value
                        glbColunas(4).dsTexto = " "
                    End If

                    strNmVerba = Procuraverba(MovimentoVariavel("cdVerba").Value, "A")
                    glbColunas(5).dsTexto = Format6(MovimentoVariavel("cdVerba").Value, "000") & "-" & strNmVerba
                    glbColunas(6).dsTexto = " "
                    glbColunas(7).dsTexto = Format6(MovimentoVariavel("vlMovimento").Value, "###,##0.00")
                    glbColunas(8).dsTexto = " "
                    ' A retification code of "B" prints as blank, and any other code prints as
                    ' stored.
                    If MovimentoVariavel("inRetificacao").Value = "B" Then
                        glbColunas(9).dsTexto = " "
                    Else
                        glbColunas(9).dsTexto = MovimentoVariavel("inRetificacao").Value
                    End If
                    glbColunas(10).dsTexto = " "
                    glbColunas(11).dsTexto = Format6(MovimentoVariavel("DtCompetencia").Value, "mm/yyyy")
                    glbColunas(12).dsTexto = " "
                    glbColunas(13).dsTexto = Format6(MovimentoVariavel("sqIntegracao").Value, "##0")
                    glbColunas(14).dsTexto = " "

                    ' The verba name is stored only while that slot still holds twenty spaces.
                    If glfArrayDescricaoVerbas(MovimentoVariavel("cdVerba").Value).Value = VB.Space(20) Then
                        glfArrayDescricaoVerbas(MovimentoVariavel("cdVerba").Value).Value = strNmVerba
                    End If

                    'glfArrayValorVerbas( nivel, verba )
                    Select Case MovimentoVariavel("inRetificacao").Value
                        Case "B"
                            glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo1 = CDbl(glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo1) + MovimentoVariavel("vlMovimento").Value
                        Case "C"
                            glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo2 = CDbl(glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo2) + MovimentoVariavel("vlMovimento").Value
                        Case "D"
                            glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo3 = CDbl(glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo3) + MovimentoVariavel("vlMovimento").Value
                        Case "I"
                            glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo4 = CDbl(glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo4) + MovimentoVariavel("vlMovimento").Value
                    End Select

                    'última coluna, com o total da verba para este registro.
                    glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo5 = CDbl(glfArrayValorVerbas(snfControleQuebra!nrNivel.Value, MovimentoVariavel("cdVerba").Value).campo5) + MovimentoVariavel("vlMovimento").Value
                    ' This value is added whether or not a detail line is printed, so the totals
                    ' are the same in analytic and summary modes.
                    vlTotalRegistro = vlTotalRegistro + MovimentoVariavel("vlMovimento").Value

                    MovimentoVariavel.MoveNext()

                    ' The row after this one is looked at to decide whether this row is the last
                    ' of its verba. For example, verba 10 with 100 and then 50, followed by verba
                    ' 20 with 30, leaves column 15 blank on the first row, prints 150.00 on the
                    ' second and prints 30.00 on the third.
                    If MovimentoVariavel.EOF Then
                        glbColunas(15).dsTexto = Format6(vlTotalRegistro, "###,##0.00")
                    ElseIf MovimentoVariavel("cdVerba").Value = cdVerbaAnterior Then
                        glbColunas(15).dsTexto = " "
                    Else
                        glbColunas(15).dsTexto = Format6(vlTotalRegistro, "###,##0.00")
                        ' The running total is reset only when the verba changes. At end of data
                        ' it is reset at the start of the next employee instead.
                        vlTotalRegistro = 0
                    End If

                    'imprime as informações do movimento da verba na linha
                    If Not MovimentoVariavel.EOF Then
                        cdVerbaAnterior = MovimentoVariavel("cdVerba").Value
                    End If

                    ' Detail lines are printed only in analytic mode. The accumulation above still
                    ' runs either way.
                    If dadosSelecaoFuncionario.inAnalitico Then
                        supMontaImprimeLinhaDetalhe()
                    End If
                Loop

                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' The movement cursor is closed for each employee before moving to the next,
                ' because the same variable is reused on the next pass.
                MovimentoVariavel.Close()
                FunctionarioPrincipal.MoveNext()
            Loop

            If glbRelatorioCancelado Then
                ' After a cancellation the final break calls are skipped, but the report is still
                ' finished.
                GoTo Sair
            End If

            ' The final calls close the groups that are still open: level 1, then cargo 0, then
            ' level 0 when cargo breaks are used, and only level 0 otherwise. Level 0 is the row
            ' labelled "Total Geral".
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then 'Under da modalidade Quebra por Ordem de Descrição de Cargo.
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(0)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(0)
            End If

Sair:
            supFinalizaRelatorio()
        End If

        FunctionarioPrincipal.Close()
        snfControleQuebra.Close()

Sair2:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        'Apaga work.
        On Error Resume Next
        If varTabela <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(varTabela)
        End If
        ' The print panel is hidden and the input frames are shown again. This block runs on the
        ' normal path and also after a failed movement query.
        pnlImprime.Visible = False
        fraInformar.Visible = True
        fraGera.Visible = True
        fraDados.Visible = True
        trgMovimento.Visible = True

        modSULIB.supLimpaForm(Me.Form)

    End Sub

End Class
