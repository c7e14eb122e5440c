Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Expects glfAnoBase to hold the base year and each lstSelecao item to carry the topic digit
    ''' at position 1 and a two-digit subtopic at positions 3–4, since every SQL filter below is cut
    ''' from those positions.
    ''' </summary>
    Private Sub AtualizaDIRF()

        ' One recordset variable serves four queries in turn: latest installation, installation
        ' for the year, Cotacao rows and grouped companies.
        Dim snpInstala As DAORecordset
        Dim glbSql As String
        ' indice first counts the selected items, then serves as the list index in the
        ' SQL-building loops.
        Dim indice As Short
        Dim linha As Double

        ' No error handler is installed, so runtime errors go to the caller; the Erro label is
        ' reached only through explicit GoTo jumps after failed queries.
        On Error GoTo 0

        '--- Verifica se outras empresas também estão agrupando Rotinas Manuais nesta empresa ---'
        Call VerificaOutrasEmpresas()
        ' VerificaOutrasEmpresas reports through lblMensagem: any text there means another company
        ' groups this one, and LoccdEmpresaOutra names that company in the message.
        If lblMensagem.Caption <> "" Then
            Call supSMsgBox("Processo DIRF bloqueado porque a empresa está agrupada na " & _
                            LTrim(LoccdEmpresaOutra) & _
                            ". O processo é controlado e efetuado nesta.", vbCritical)
            Exit Sub
        End If
        '------------------------------------------------------------------------------------------'

        If glfAnoBase < 2003 Then
            ' Years before 2003 need an explicit Yes; any other answer ends the routine before
            ' anything changes.
            If supFMsgBox("O último Ano Base liberado pelo Governo é 2003. " & _
                          "Confirma processamento deste Ano Base?", _
                          vbQuestion + vbYesNo, 0) = vbYes Then
            Else
                Exit Sub
            End If
        End If

        'Limpando o tópico selecionado
        glbParametro = False
        ' Counts the selected entries; glbParametro ends True if at least one is selected.
        indice = 0
        fraSelecao.Enabled = True
        For linha = 0 To lstSelecao.ListCount - 1
            If lstSelecao.Selected(linha) Then
                glbParametro = True
                indice = indice + 1
            End If
        Next linha

        chkTodos.Value = 0
        ' chkTodos mirrors "all selected": with 5 items and 5 selected it becomes 1, with 3 of 5
        ' it stays 0; later, when it is 1, per-employee deletes drop every topic instead of only
        ' the selected ones.
        If indice = lstSelecao.ListCount Then
            chkTodos.Value = 1
        Else
            chkTodos.Value = 0
        End If

        ' An empty selection, or an empty list, stops here; focus returns to the list.
        If glbParametro = False Then
            Call supSMsgBox("Falta selecionar o Tópico/Subtópico para ser processado. Para selecionar todos, dê um duplo clique na área, senão para selecionar alguns, clique em cima de cada um que desejar.", vbExclamation)
            Call supVoltaCampo(lstSelecao)
            Exit Sub
        End If

        '--- verificando se foi configurado tópicos para o ano base ---'
        glbSql = "SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc"

        ' Reads only the most recent installed base year, so the check below can warn when the
        ' chosen year is older than the latest installation.
        If Not supCreateRecordset(glbSql, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.tpForwardOnly, _
                                  glbPlataforma, _
                                  snpInstala) Then
            Call supSMsgBox("Parametrização da DIRF do ano base não encontrada.", vbCritical)
            Exit Sub
        End If

        If snpInstala.EOF Then
            Call supSMsgBox("Parametrização da DIRF do ano base não encontrada.", vbCritical)
            snpInstala.Close()
            Exit Sub
        Else
            snpInstala.MoveLast(0)
            snpInstala.MoveFirst()

            ' Example: latest installation 2012 and glfAnoBase 2011 gives a Yes/No prompt; a No
            ' closes the recordset and leaves.
            If (snpInstala!DtAnoBase.Value > glfAnoBase) Then
                If supFMsgBox("Existe alguma geração de DIRF para ano superior ao informado. Deseja realmente continuar?", vbYesNo, 0) = vbNo Then
                    snpInstala.Close()
                    Exit Sub
                End If
            End If
        End If

        ' Requires an installation row for exactly this base year; without it the user is sent to
        ' the installation program.
        glbSql = "SELECT TOP 1 * FROM InstalacaoDirf WHERE dtAnoBase = " & glfAnoBase
        If Not supCreateRecordset(glbSql, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.tpForwardOnly, _
                                  glbPlataforma, _
                                  snpInstala) Then
            Exit Sub
        End If

        If snpInstala.EOF Then
            Call supSMsgBox("Parametrização da DIRF do ano base não encontrada. Para instalar, execute o programa Especial 15-Instalação RAIS/DIRF.", vbCritical)
            snpInstala.Close()
            Exit Sub
        Else
            If chkTodos.Value = 1 Then
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = True
                Next x
            End If

            snpInstala.Close()

            ' Builds one OR clause per selected item. Example: items "1-01…" and "3-02…" produce
            ' ((cdTopico = 1 AND cdsubTopico = 1)  OR   (cdTopico = 3 AND cdsubTopico = 2));
            ' CShort removes the leading zero. The closing parenthesis after the loop matches the
            ' one opened here.
            glbSql = "SELECT Distinct * FROM DirfTopico"
            glbSql = glbSql & " WHERE dtAnoBase = " & glfAnoBase
            glbSql = glbSql & " AND   cdsubTopico > 0"
            glbSql = glbSql & " AND   ((cdTopico = "
            glbParametro = False
            For indice = 0 To lstSelecao.ListCount - 1
                If lstSelecao.Selected(indice) Then
                    If glbParametro Then glbSql = glbSql & "  OR   (cdTopico = "
                    glbSql = glbSql & CStr(CShort(Mid$(lstSelecao.List(indice), 1, 1)))
                    glbSql = glbSql & " AND   cdsubTopico = " & CStr(CShort(Mid$(lstSelecao.List(indice), 3, 2)))
                    glbSql = glbSql & ")"
                    glbParametro = True
                End If
            Next indice
            glbSql = glbSql & ")"
            glbSql = glbSql & " ORDER BY cdTopico, cdsubTopico"

            If Not supCreateRecordset(glbSql, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.tpForwardOnly, _
                                      glbPlataforma, _
                                      snpTopico) Then
                ' A failed query only resets the cursor; no message is shown here.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpTopico.EOF Then
                Call supSMsgBox("Falta cadastrar os tópicos na parametrização Comprovante. Para instalar execute o programa Especial 15-Instalação RAIS/DIRF.", vbExclamation)
                Exit Sub
            End If

            '--- busca os valores de salário mínimos da cotação ---'
            ReDim LocIndicador901(0)
            ' Resizes to indices 0–13 with default values; the loop below fills only months 8 to
            ' 12.
            ReDim LocIndicador901(13)
            glbSql = "SELECT * FROM Cotacao WHERE cdIndicador = 901 and YEAR(dtCotacao) = " & glfAnoBase
            If Not supCreateRecordset(glbSql, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.tpForwardOnly, _
                                      glbPlataforma, _
                                      snpInstala) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Do While snpInstala.EOF = False
                ' Format6 with "mm" gives a two-digit month; rows from January–July are ignored,
                ' and a second row for the same month overwrites the first.
                If Format6(snpInstala!dtCotacao.Value, "mm", 0, 0) = "08" Then
                    LocIndicador901(8) = snpInstala!VlCotacao.Value
                End If
                If Format6(snpInstala!dtCotacao.Value, "mm", 0, 0) = "09" Then
                    LocIndicador901(9) = snpInstala!VlCotacao.Value
                End If
                If Format6(snpInstala!dtCotacao.Value, "mm", 0, 0) = "10" Then
                    LocIndicador901(10) = snpInstala!VlCotacao.Value
                End If
                If Format6(snpInstala!dtCotacao.Value, "mm", 0, 0) = "11" Then
                    LocIndicador901(11) = snpInstala!VlCotacao.Value
                End If
                If Format6(snpInstala!dtCotacao.Value, "mm", 0, 0) = "12" Then
                    LocIndicador901(12) = snpInstala!VlCotacao.Value
                End If

                snpInstala.MoveNext()
            Loop

            ' Option T (every employee) needs a confirmation; a No puts focus back on the button
            ' bar without changing data.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                If supFMsgBox("Confirma processo atualização geral para TODOS os funcionários?", vbQuestion + vbYesNo, 0) = vbYes Then
                Else
                    Call supVoltaCampo(sbbButtonBar)
                    Exit Sub
                End If
            End If

            ' Start time for the elapsed-time figures worked out at Sair.
            locHoraInicio = Now

            '--- DEFINE AS EMPRESAS QUE AGENTA ROTINAS MANUAIS PARA ESTA EMPRESA
            ReDim locEmpresaAgrupada(0)
            ' Both company lists start with an unused slot 0, so real entries begin at index 1,
            ' the start of every loop below.
            ReDim locEmpresaAgrupadaDirf(0)

            ' locinProcesso runs parallel to locEmpresaAgrupada: one flag per company, " " for a
            ' company already in place or "D" for one added from EmpresaAgrupadaDirf.
            Redim6(locinProcesso, 0, 0)
            ' Option M skips loading grouped companies, so only the current company is listed.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
                glbSql = "Select cdEmpresaAgrupada from EmpresaAgrupadaDirf where dtAnoBase = " & glfAnoBase
                glbSql = glbSql & " and InEmpresaAgrupadora = 0 order by cdEmpresaAgrupada"
                If Not supCreateRecordset(glbSql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.tpForwardOnly, _
                                          glbPlataforma, _
                                          snpInstala) Then
                    GoTo Erro
                End If
                Do While snpInstala.EOF = False
                    ' Codes that Val reads as zero or less, including non-numeric ones, are not
                    ' added.
                    If Val(snpInstala!cdempresaAgrupada.Value) > 0 Then
                        ReDim Preserve locEmpresaAgrupadaDirf(UBound6(locEmpresaAgrupadaDirf, 1) + 1)
                        locEmpresaAgrupadaDirf(UBound6(locEmpresaAgrupadaDirf, 1)) = snpInstala!cdempresaAgrupada.Value
                    End If
                    snpInstala.MoveNext()
                Loop
                snpInstala.Close()
            End If

            ' The current company always takes index 1 with flag " ".
            ReDim Preserve locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1) + 1)
            locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1)) = glbCdEmpresa
            RedimPreserve6(locinProcesso, 0, UBound6(locinProcesso, 1) + 1)
            locinProcesso(UBound6(locinProcesso, 1)).Value = " "
            ' Merges grouped companies into the process list by index. Example: list [_,10] and
            ' Dirf [_,20,30]: i=1 compares 10 with 20, they differ, so 20 is appended as "D"; i=2
            ' compares 20 with 30, so 30 is appended as "D", giving [_,10,20,30]. If Dirf is
            ' [_,10], i=1 finds equal codes, sets flag(1) to " " and appends nothing.
            For glfContador3 = 1 To UBound6(locEmpresaAgrupadaDirf, 1)
                If glfContador3 <= UBound6(locEmpresaAgrupada, 1) Then
                    If locEmpresaAgrupada(glfContador3) <> locEmpresaAgrupadaDirf(glfContador3) Then
                        ReDim Preserve locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1) + 1)
                        locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1)) = locEmpresaAgrupadaDirf(glfContador3)
                        RedimPreserve6(locinProcesso, 0, UBound6(locinProcesso, 1) + 1)
                        locinProcesso(UBound6(locinProcesso, 1)).Value = "D"
                    Else
                        locinProcesso(glfContador3).Value = " "
                    End If
                Else
                    ReDim Preserve locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1) + 1)
                    locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1)) = locEmpresaAgrupadaDirf(glfContador3)
                    RedimPreserve6(locinProcesso, 0, UBound6(locinProcesso, 1) + 1)
                    locinProcesso(UBound6(locinProcesso, 1)).Value = "D"
                End If
            Next glfContador3

            glfCancela = False

            '--- dar manutenções dos tópicos que o usuário deletou ---'
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glfContador3 = 0
            ' First pass: opens each grouped company and builds its category and subtopic arrays
            ' only to validate topics. locErroTopicoAgrupada set by that work sends control to
            ' Sair before any row is deleted.
            For glfContador3 = 1 To UBound6(locEmpresaAgrupada, 1)

                LoccdEmpresaOutra = locEmpresaAgrupada(glfContador3)
                '--- VERIFICA SE É PARA ATUALIZAR A EMPRESA CORRENTE ---'
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And glfContador3 > 1 Then GoTo ProximaEmprProcessa
                '------------------------------------------------------'

                glfContador1 = 0
                ' The If operator adds the company code to the progress text only for entries
                ' after the first.
                locAviso = "Validando Tópicos Cadastrados " & If(glfContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
                If supAmbienteDesktop() Then
                    pnlProcesso.Caption = locAviso
                    pnlProcesso.Refresh()

                    pnlProgresso.FloodPercent = 0
                End If
                '------------------------------------------------'
                locErroTopicoAgrupada = False

                '--- Define qual empresa será processada ---'
                If LoccdEmpresaOutra <> LoccdEmpresa Then
                    Call AbreEmpresaProcessa()
                    If locErroTopicoAgrupada Then GoTo Sair
                    Call MontaArrayCategoria()
                    Call MontaArraySubTopico()
                End If
                '-------------------------------------------'
            Next glfContador3

            ' The validation pass may leave another company open, so the first list entry is
            ' reopened unless it is the current company and the only entry.
            LoccdEmpresaOutra = locEmpresaAgrupada(1)
            If locEmpresaAgrupada(1) <> glbCdEmpresa Or UBound6(locEmpresaAgrupada, 1) <> 1 Then
                Call AbreEmpresaProcessa()
            End If

            ' Locks the form for the run; the matching re-enables sit after Sair and in the Erro
            ' block.
            LocMantemFormAberto = True

            fraSelecao.Enabled = True
            mskdtDe.Enabled = False
            sbbButtonBar.Buttons.Item("Atualiza").Enabled = False
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
            sbbButtonBar.Buttons.Item("Limpa").Enabled = False
            If supAmbienteDesktop() Then
                pnlProcesso.Visible = True
                pnlProgresso.Visible = True
            End If
            cmdCancela.Visible = True

            locAviso = "Aguarde..."
            If supAmbienteDesktop() Then
                pnlProcesso.Caption = locAviso
                pnlProcesso.Refresh()
            End If

            If supAmbienteDesktop() Then
                pnlProgresso.FloodPercent = 0
            End If

            '--- MONTA ARRAY CATEGORIA - FUNCIONARIO DA EMPRESA ---'
            Call MontaArrayCategoria()
            '--- MONTA ARRAY SUBTOPICO - FUNCIONARIO DA EMPRESA ---'
            Call MontaArraySubTopico()
            '------------------------------------------------------'

            glfContador2 = 0
            glfContador3 = 1
            ' Main pass over the company list; the index moves only at ProximaEmprProcessa, which
            ' skipped companies jump to.
            Do While glfContador3 <= UBound6(locEmpresaAgrupada, 1)

                LoccdEmpresaOutra = locEmpresaAgrupada(glfContador3)
                '--- VERIFICA SE É PARA ATUALIZAR A EMPRESA CORRENTE ---'
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And glfContador3 > 1 Then GoTo ProximaEmprProcessa
                '-------------------------------------------------------'

                glfContador1 = 0
                locAviso = "Criando Tabela de Valores..." & If(glfContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
                If supAmbienteDesktop() Then
                    pnlProcesso.Caption = locAviso
                    pnlProcesso.Refresh()

                    pnlProgresso.FloodPercent = 0
                End If
                '------------------------------------------------'
                locErroAcesso = 0

                '--- Define qual empresa será processada ---'
                If LoccdEmpresaOutra <> LoccdEmpresa Then
                    Call AbreEmpresaProcessa()
                    '--- MONTA ARRAY CATEGORIA - FUNCIONARIO DA EMPRESA ---'
                    Call MontaArrayCategoria()
                    '--- MONTA ARRAY SUBTOPICO - FUNCIONARIO DA EMPRESA ---'
                    Call MontaArraySubTopico()
                    '------------------------------------------------------'
                End If
                '-------------------------------------------'

                If locErroAcesso = -1 Then GoTo ProximaEmprProcessa

                '--- VERIFICA SE A TABELA DE VALORES FOI CRIADA ---'
                If CriaTabelaValores() = False Then
                    If Not AuditaBaseDados("GP", "DIRFValor" & glfAnoBase, "", "", 0) Then
                        Call supSMsgBox("É necessário gerar a atualização de valores para todos os funcionários, antes de gerar um específico!", vbExclamation)
                        glfCancela = True
                        GoTo Sair
                    End If
                End If
                '-------------------------------------------------------'

                locAviso = "Criando Validação..." & If(glfContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
                If supAmbienteDesktop() Then
                    pnlProcesso.Caption = locAviso
                    pnlProcesso.Refresh()
                End If

                '--- cria tabela validação da ficha financeiro ---'
                Call CriaTabelaValidaDIRF()

                locAviso = "Selecionando Funcionários..." & If(glfContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
                If supAmbienteDesktop() Then
                    pnlProcesso.Caption = locAviso
                    pnlProcesso.Refresh()
                End If

                Call CriaFichaFinanceiraDirf()

                ' Keeps only validation rows with a matching cdMatricula and sqContrato in the
                ' financial-record table, so each employee processed has financial data for the
                ' year.
                glbSql = "Select * from " & locTabelaValidaDIRF & "  "
                glbSql = glbSql & " where exists(Select cdMatricula, sqContrato from " & locFichaFinanceiraDirf & ""
                glbSql = glbSql & "                   where " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato"
                glbSql = glbSql & "                     and " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula)"

                '--- MONTA LISTA DE FUNCIONÁRIOS PARA SER PROCESSADOS ---'
                If Not supCreateRecordset(glbSql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.tpForwardOnly, _
                                          glbPlataforma, _
                                          snpFunc) Then
                    GoTo Erro
                End If

                If snpFunc.EOF = False Then
                    glfContador1 = 0

                    '--- VERIFICA SE FOI CHAMADO PLANO DE ATUALIZAÇÃO INDIVIDUAL ---'
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                        '--- DELETAR COMPROVANTE DAS EMPRESAS QUE AGENTAM ROTINAS MANUAIS ---'
                        Call DeletaComprovanteWEB(glfAnoBase, locEmpresaAgrupada(glfContador3), 0)
                    End If
                    '--------------------------------------------------------------------------------'

                    If locinProcesso(glfContador3).Value = " " Or locinProcesso(glfContador3).Value = "D" Then

                        ' Option T clears DirfValor for the selected topic pairs across the whole
                        ' company; the year is part of the table name, so the WHERE needs no year
                        ' filter.
                        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                            '---DELETA DirfValor PARA CRIAR NOVAMENTE ---'
                            glbSql = "DELETE From DirfValor" & glfAnoBase
                            glbSql = glbSql & "   Where   ((cdTopico = "
                            glbParametro = False
                            For indice = 0 To lstSelecao.ListCount - 1
                                If lstSelecao.Selected(indice) Then
                                    If glbParametro Then glbSql = glbSql & "  OR   (cdTopico = "
                                    glbSql = glbSql & CStr(CShort(Mid$(lstSelecao.List(indice), 1, 1)))
                                    glbSql = glbSql & " AND   cdsubTopico = " & CStr(CShort(Mid$(lstSelecao.List(indice), 3, 2)))
                                    glbSql = glbSql & ")"
                                    glbParametro = True
                                End If
                            Next indice
                            glbSql = glbSql & ")"

                            ' The result of the delete is not checked; the empty Then lets
                            ' processing continue either way.
                            If Not supCreateRecordset(glbSql, _
                                                      adExecuteNoRecords, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, _
                                                      TipoRecordset.tpStatic, _
                                                      glbPlataforma) Then
                            End If
                            '--- deleta registros DirfAcerto ---'
                            glbSql = "DELETE From DirfAcerto where dtAnoBase = " & glfAnoBase
                            glbSql = glbSql & "   and   ((cdTopico = "
                            glbParametro = False
                            For indice = 0 To lstSelecao.ListCount - 1
                                If lstSelecao.Selected(indice) Then
                                    If glbParametro Then glbSql = glbSql & "  OR   (cdTopico = "
                                    glbSql = glbSql & CStr(CShort(Mid$(lstSelecao.List(indice), 1, 1)))
                                    glbSql = glbSql & " AND   cdsubTopico = " & CStr(CShort(Mid$(lstSelecao.List(indice), 3, 2)))
                                    glbSql = glbSql & ")"
                                    glbParametro = True
                                End If
                            Next indice
                            glbSql = glbSql & ")"

                            If Not supCreateRecordset(glbSql, _
                                                      adExecuteNoRecords, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, _
                                                      TipoRecordset.tpStatic, _
                                                      glbPlataforma) Then
                            End If
                        End If
                    End If
                End If

                '--- ZERA ARRAY DOS MESES DO IRRF SUPLEMENTAR ---'
                supVoltaCampo(sbbButtonBar)
                ' glfContador1 counts employees processed, for the progress bar.
                glfContador1 = 0
                Do While snpFunc.EOF = False
                    ' glfCancela is set outside this loop, which DoEvents6 lets happen; answering
                    ' No clears it and processing continues.
                    If glfCancela = True Then
                        If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                            GoTo Sair
                        End If
                        glfCancela = False
                    End If

                    TestaTransferencia()

                    ' The monthly arrays are resized to 0–13 with default values for each
                    ' employee, so amounts never pass from one employee to the next.
                    ReDim LocVLMesTopico31(13)
                    ReDim LocVLMes1377(13)
                    ReDim LocVLMesTopico47(13)

                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                        '--- DELETAR COMPROVANTE DAS EMPRESAS QUE AGENTAM ROTINAS MANUAIS ---'
                        Call DeletaComprovanteWEB(glfAnoBase, locEmpresaAgrupada(glfContador3), snpFunc!cdPessoa.Value)
                    End If

                    If locinProcesso(glfContador3).Value = " " Or locinProcesso(glfContador3).Value = "D" Then

                        ' Without option T, old rows are deleted per employee: every topic when
                        ' chkTodos is 1, otherwise only the selected pairs.
                        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                            If chkTodos.Value = 1 Then
                                '--- DELETA DirfValor PARA CRIAR NOVAMENTE ---'
                                glbSql = "DELETE From DirfValor" & glfAnoBase
                                glbSql = glbSql & " Where cdMatricula = " & snpFunc!cdMatricula.Value
                                glbSql = glbSql & "   and sqContrato = " & snpFunc!sqContrato.Value
                                glbSql = glbSql & "   and cdPessoa = " & snpFunc!cdPessoa.Value
                                If Not supCreateRecordset(glbSql, _
                                                          adExecuteNoRecords, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          TipoRecordset.tpStatic, _
                                                          glbPlataforma) Then
                                End If
                            Else
                                '--- DELETA DirfValor PARA CRIAR NOVAMENTE ---'
                                glbSql = "DELETE From DirfValor" & glfAnoBase
                                glbSql = glbSql & " Where cdMatricula = " & snpFunc!cdMatricula.Value
                                glbSql = glbSql & "   and sqContrato = " & snpFunc!sqContrato.Value
                                glbSql = glbSql & "   and cdPessoa = " & snpFunc!cdPessoa.Value
                                glbSql = glbSql & "   AND   ((cdTopico = "
                                glbParametro = False
                                For indice = 0 To lstSelecao.ListCount - 1
                                    If lstSelecao.Selected(indice) Then
                                        If glbParametro Then glbSql = glbSql & "  OR   (cdTopico = "
                                        glbSql = glbSql & CStr(CShort(Mid$(lstSelecao.List(indice), 1, 1)))
                                        glbSql = glbSql & " AND   cdsubTopico = " & CStr(CShort(Mid$(lstSelecao.List(indice), 3, 2)))
                                        glbSql = glbSql & ")"
                                        glbParametro = True
                                    End If
                                Next indice
                                glbSql = glbSql & ")"
                                If Not supCreateRecordset(glbSql, _
                                                          adExecuteNoRecords, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          TipoRecordset.tpStatic, _
                                                          glbPlataforma) Then
                                End If
                            End If
                            '--- deleta registros DirfAcerto ---'
                            glbSql = "DELETE From DirfAcerto where dtAnoBase = " & glfAnoBase
                            glbSql = glbSql & " and cdMatricula = " & snpFunc!cdMatricula.Value
                            glbSql = glbSql & "   and sqContrato = " & snpFunc!sqContrato.Value
                            glbSql = glbSql & "   and cdPessoa = " & snpFunc!cdPessoa.Value
                            If Not supCreateRecordset(glbSql, _
                                                      adExecuteNoRecords, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, _
                                                      TipoRecordset.tpStatic, _
                                                      glbPlataforma) Then
                            End If
                        End If

                        '--- dar manutenções dos dados da DIRF ---'
                        locVlTotal = 0
                        Call ApuraValoresDirfComprovante()

                        If glfAnoBase < 2010 Then
                            Call GravaDirf(4, 7, 1000, "", 0)
                        End If
                    End If

                    glfContador1 = glfContador1 + 1
                    locAviso = "Atualizando..." & If(glfContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
                    ' Percent done for this company: the 3rd of 12 employees gives 3 * 100 / 12 =
                    ' 25.
                    glbItemSelect = (glfContador1 * 100) / snpFunc.RecordCount
                    If supAmbienteDesktop() Then
                        pnlProcesso.Caption = locAviso
                        pnlProcesso.Refresh()

                        pnlProgresso.FloodPercent = glbItemSelect
                    End If
                    ' Yields to the UI so the progress panels repaint and the cancel button can
                    ' set glfCancela.
                    DoEvents6()

                    snpFunc.MoveNext()
                    ' Leaves the loop as soon as the last record is passed.
                    If snpFunc.EOF = True Then Exit Do
                Loop

                snpFunc.Close()

                '--- bale em cada empresa que agenta rotinas manuais ---'
                Call DeletaTabela()

ProximaEmprProcessa:
                ' Shared advance point for companies that are processed or skipped.
                glfContador3 = glfContador3 + 1
            Loop

Sair:
            ' Reached after the company loop, on a confirmed cancel, on a failed topic validation
            ' or when the values table is missing.
            locTimeFim = Now

            'calculo para o tempo gasto em segundos
            locTotSeg = DateDiff6("s", locHoraInicio, locTimeFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            ' calculo para o tempo gasto em minutos
            locTotMin = DateDiff6("n", locHoraInicio, locTimeFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            ' calculo para o tempo gasto em horas
            locTotHor = DateDiff6("h", locHoraInicio, locTimeFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

            ' DateDiff6 counts crossed boundaries, so 150 seconds can show as 2 or 3 minutes;
            ' above 60 seconds the minutes are taken as seconds / 60 instead, and hours as minutes
            ' / 60 above 60 minutes.
            If locTotSeg > 60 Then
                locTotMin = locTotSeg / 60
            End If

            If locTotMin > 60 Then
                locTotHor = locTotMin / 60
            End If

            ' The summary message appears only when topic validation passed and nothing cancelled;
            ' glfContador2 is set to zero before the company loop, so "concluído" shows only if a
            ' called routine raised it.
            If locErroTopicoAgrupada = False Then
                If glfCancela = False Then
                    If glfContador2 > 0 Then
                        Call supSMsgBox("Processo de atualização concluído.", vbInformation)
                    Else
                        Call supSMsgBox("Não existem dados para atualização.", vbInformation)
                    End If
                End If
            End If

            '--- DELETAR TABELA AUXILIAR DE CONTROLE DE FUNCIONÁRIOS JÁ PROCESSADOS ---'
            Call subTabWorkFuncionarioDelecao(locFichaFinanceiraDirf)
            Call subTabWorkFuncionarioDelecao(locTabelaValidaDIRF)

            ' Restores the company that was open before the run, since the loops switched
            ' LoccdEmpresaOutra among grouped companies.
            LoccdEmpresaOutra = LoccdEmpresa '   Volta para a variável o código da Empresa Original
            Call AbreEmpresaProcessa()
        End If

        ' Restores the form; early exits before the company loop never locked it, so they skip
        ' this.
        locAviso = ""
        If supAmbienteDesktop() Then
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
        End If
        cmdCancela.Visible = False

        LocMantemFormAberto = False

        fraSelecao.Enabled = True
        sbbButtonBar.Buttons.Item("Atualiza").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        ' supVerificaErro picks the path: 1 resumes the failing statement, 2 goes on to the
        ' cleanup below, any other value leaves at once with the form still locked.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                '--- Próximo Registro ---'

            Case Else
                'SQL Ruim
                Exit Sub
        End Select

        ' Unlike the normal path, this cleanup also clears the form through supLimpaForm and
        ' re-enables mskdtDe.
        Call supLimpaForm(Form)

        locAviso = ""
        If supAmbienteDesktop() Then
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
        End If
        cmdCancela.Visible = False

        LocMantemFormAberto = False

        fraSelecao.Enabled = True
        mskdtDe.Enabled = True
        sbbButtonBar.Buttons.Item("Atualiza").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
