' Runs the DIRF value update for the selected topics/subtopics and base year, optionally across
' the companies grouped with the current one for DIRF. The routine first validates its inputs in a
' fixed order: grouping block, base year, list selection, installed DIRF parameters, and topic
' rows. It then caches the indicator 901 quotes and builds parallel arrays of companies to process
' and their flags. For each company it switches context, builds work tables, clears earlier
' DirfValor/DirfAcerto rows, and recomputes values employee by employee. The supFinaliza label
' restores the original company and the form controls, and supAlert handles recordset failures.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GP.Comum
Imports VBLibrary
Imports System.Math
Imports System.Collections.Generic
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador

    ''' <summary>
    ''' Relies on class-level state shared with the helper routines. This includes locAnoBase,
    ''' LoccdEmpresa/LoccdEmpresaOutra, the company arrays, the work-table names, locCancela and the
    ''' error flags. Execution leaves through Exit Sub or one of the two labels at the end.
    ''' </summary>
    Private Sub subAtualizaDIRF()

        ' VerificaOutrasEmpresas reports through lblMensagem. Any caption it leaves there means
        ' another company controls the DIRF process, and LoccdEmpresaOutra names it in the
        ' message.
        Call VerificaOutrasEmpresas()
        If lblMensagem.Caption <> "" Then
            supSMsgBox("Processo DIRF bloqueado porque a empresa está agrupada na " & LTrim(LoccdEmpresaOutra) & ". O processo é controlado e efetuado lá.", 16)
            Exit Sub
        End If

        'Ano Base a partir de 2003?
        If locAnoBase < 2003 Then
            ' Only a reply of 6 continues with a base year before 2003; any other reply leaves
            ' without changes.
            If supFMsgBox("O último Ano Base liberado pelo Governo é 2003. Confirma processamento deste Ano Base?", 36) = 6 Then
            Else
                Exit Sub
            End If
        End If

        ' glbParametro is used here as an "at least one selected" flag and locCount1 as the
        ' selected count. The count drives chkTodos, which later decides whether an employee's
        ' DirfValor rows are deleted wholesale or per topic.
        glbParametro = False
        locCount1 = 0
        For locContador = 0 To lstSelecao.ListCount - 1
            If lstSelecao.Selected(locContador) Then
                glbParametro = True
                locCount1 += 1
            End If
        Next
        chkTodos.Value = 0
        If locCount1 = lstSelecao.ListCount Then
            chkTodos.Value = 1
        End If
        ' With nothing selected, focus returns to the list and nothing has been written yet.
        If glbParametro = False Then
            supSMsgBox("Falta selecionar o Tópico/Subtópico para ser processado. Para selecionar todos, dê um duplo clique na área, senão para selecionar alguns, clique em cima de cada um que desejar.", 48)
            Call supVoltaCampo(lstSelecao)
            Exit Sub
        End If

        'Verifica se o último Ano Base já foi gerado. Se existir um Ano Base maior já gerado, perguntar se deseja recalcular um menor, pois pode gerar erro.
        'Se ano base não existir, apresenta mensagem 'Parametrização da DIRF do ano base não encontrada.' e volta para o filtro.
        glbSQL = "SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc"

        ' Reads the most recent installed base year. A failed query or no rows both end the
        ' routine, and Ctrl+F4 is sent to the form.
        If Not supCreateRecordset(glbSQL) Then
            supSMsgBox("Parametrização da DIRF do ano base não encontrada.", 16)
            Call SendKeys("^{F4}", False)
            Exit Sub
        End If

        'Caso não tenha instalado parâmetro DIRF
        If glbSnapShot.EOF Then
            supSMsgBox("Parametrização da DIRF do ano base não encontrada.", 16)
            glbSnapShot.Close()
            Call SendKeys("^{F4}", False)
            Exit Sub
        Else
            ' The MoveLast/MoveFirst pair leaves the cursor on the first row, which is the latest
            ' base year because of the descending sort.
            glbSnapShot.MoveLast()
            glbSnapShot.MoveFirst()
            ' Processing an older year while a later one is installed needs explicit confirmation.
            ' For example, installed 2011 with locAnoBase 2010 triggers the question.
            If glbSnapShot("DtAnoBase").Value > locAnoBase Then
                If supFMsgBox("Existe alguma geração de DIRF para ano superior ao informado. Deseja realmente continuar?",
                              &H4) = vbNo Then
                    Call supVoltaCampo(lstSelecao)
                    Exit Sub
                End If

            End If
        End If

        'Check if the database record exists 
        glbSQL = "SELECT TOP 1 * FROM InstalacaoDirf WHERE dtAnoBase = " & locAnoBase

        ' A second lookup requires parameters for exactly the chosen year; a later year existing
        ' is not enough.
        If Not supCreateRecordset(glbSQL) Then
            Exit Sub
        End If

        'Caso não tenha instalado parâmetro DIRF
        If glbSnapShot.EOF Then
            supSMsgBox("Parametrização da DIRF do ano base não encontrada. Para instalar, execute o programa Especial 15-Instalação RAIS/DIRF.", 16)
            glbSnapShot.Close()
            Exit Sub
        Else
            glbSnapShot.Close()
        End If

        'Pega os Tópicos do ano da DIRF
        glbSQL = "SELECT Distinct * FROM DirfTopico"
        ' Builds a filter of OR-ed (cdTopico AND cdsubTopico) pairs, one per selected item,
        ' wrapped in an outer parenthesis. Subtopic 0 rows are excluded.
        glbSQL = glbSQL & " WHERE dtAnoBase = " & locAnoBase
        glbSQL = glbSQL & " AND   cdsubTopico > 0"
        glbSQL = glbSQL & " AND   ((cdTopico = "
        glbParametro = False
        For locCount1 = 0 To lstSelecao.ListCount - 1
            If lstSelecao.Selected(locCount1) Then
                If glbParametro Then
                    glbSQL = glbSQL & "  OR   (cdTopico = "
                End If
                ' Each list item's text encodes the topic in character 1 and the subtopic in
                ' characters 3–4. An item starting "1-02" adds "(cdTopico = 1 AND cdsubTopico =
                ' 2)". Changing the list text layout breaks this parsing.
                glbSQL = glbSQL & CShort(Mid(lstSelecao.List(locCount1), 1, 1)) 'Tópico
                glbSQL = glbSQL & " AND   cdsubTopico = " & CShort(Mid(lstSelecao.List(locCount1), 3, 2)) 'Subtópico
                glbSQL = glbSQL & ")"
                glbParametro = True
            End If
        Next
        glbSQL = glbSQL & ")" 'fim do and ((cdTopico = 
        glbSQL = glbSQL & " ORDER BY cdTopico, cdsubTopico"

        ' The topic rows go into snpTopico rather than glbSnapShot, so the later queries that
        ' reuse glbSnapShot do not overwrite them.
        If Not supCreateRecordset(glbSQL, , , , , , snpTopico) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            If snpTopico.EOF Then
                supSMsgBox("Falta cadastrar os tópicos na parametrização Comprovante. Para instalar execute o programa Especial 15-Instalação RAIS/DIRF.", 48)
                Exit Sub
            End If
        End If

        'Pegar a Cotação do mês 08,09,10,11,12 do ano base 901 - PIS
        ReDim LocIndicador901(0)
        ' The array is indexed by month number (0–13). Only slots 8 to 12 are filled below, and
        ' the others stay at their default.
        ReDim LocIndicador901(13)

        ' Every indicator 901 quote dated in the base year is read. Only August through December
        ' are kept, and if a month has several quotes the last one read wins.
        glbSQL = "SELECT * fROM Cotacao WHERE cdIndicador = 901 and YEAR(dtCotacao) = " & locAnoBase
        If Not supCreateRecordset(glbSQL) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While Not glbSnapShot.EOF
            If Format6(glbSnapShot("dtCotacao").Value, "mm") = "08" Then
                LocIndicador901(8) = glbSnapShot("VlCotacao").Value
            End If

            If Format6(glbSnapShot("dtCotacao").Value, "mm") = "09" Then
                LocIndicador901(9) = glbSnapShot("VlCotacao").Value
            End If

            If Format6(glbSnapShot("dtCotacao").Value, "mm") = "10" Then
                LocIndicador901(10) = glbSnapShot("VlCotacao").Value
            End If

            If Format6(glbSnapShot("dtCotacao").Value, "mm") = "11" Then
                LocIndicador901(11) = glbSnapShot("VlCotacao").Value
            End If

            If Format6(glbSnapShot("dtCotacao").Value, "mm") = "12" Then
                LocIndicador901(12) = glbSnapShot("VlCotacao").Value
            End If
            glbSnapShot.MoveNext()
        Loop

        ' Option "T" processes every employee and clears stored values company-wide, so it asks
        ' for confirmation first.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            If supFMsgBox("Confirma processo atualização geral para TODOS os funcionários?", 36) = 6 Then
            Else
                Call supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If
        End If

        ' Start time for the elapsed-time figures computed at supFinaliza.
        locHoraInicio = Now

        'Pegar as empresas do agrupamento dirf na codificação
        ReDim locEmpresaAgrupada(0)
        ' Element 0 of each array is never used; companies are stored from index 1. locinProcesso
        ' runs parallel to locEmpresaAgrupada and holds one flag per company.
        ReDim locEmpresaAgrupadaDirf(0)
        Redim6(locinProcesso, 0, 0)

        ' Under option "M" no grouped companies are loaded, so only the current company is
        ' processed.
        If Not dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
            glbSQL = "Select cdEmpresaAgrupada from EmpresaAgrupadaDirf where dtAnoBase = " & locAnoBase
            glbSQL = glbSQL & " and InEmpresaAgrupadora = 0 order by cdEmpresaAgrupada"

            If Not supCreateRecordset(glbSQL) Then
                GoTo supAlert
            End If

            Do While Not glbSnapShot.EOF
                ' Codes whose numeric value is 0 or less are skipped.
                If Val(glbSnapShot("cdempresaAgrupada").Value) > 0 Then
                    ReDim Preserve locEmpresaAgrupadaDirf(UBound(locEmpresaAgrupadaDirf) + 1)
                    locEmpresaAgrupadaDirf(UBound(locEmpresaAgrupadaDirf)) = glbSnapShot("cdempresaAgrupada").Value
                End If
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()
        End If

        ' Index 1 is always the current company (glbCdEmpresa), with flag " ".
        ReDim Preserve locEmpresaAgrupada(UBound(locEmpresaAgrupada) + 1)
        locEmpresaAgrupada(UBound(locEmpresaAgrupada)) = glbCdEmpresa
        RedimPreserve6(locinProcesso, 0, UBound(locinProcesso) + 1)
        locinProcesso(UBound(locinProcesso)).Value = " "

        ' Merges the grouped list into locEmpresaAgrupada by position only, not by search.
        ' Example: current 5 with grouped [7, 9] gives [5, 7, 9]; current 5 with grouped [5, 9]
        ' gives [5, 9] with flags " ", "D". Appended companies get flag "D".
        If UBound(locEmpresaAgrupadaDirf) > 0 Then
            For locContador3 = 1 To UBound(locEmpresaAgrupadaDirf)
                ' Past the end of the list, the grouped company is simply appended.
                If locContador3 > UBound(locEmpresaAgrupada) Then
                    ReDim Preserve locEmpresaAgrupada(UBound(locEmpresaAgrupada) + 1)
                    locEmpresaAgrupada(UBound(locEmpresaAgrupada)) = locEmpresaAgrupadaDirf(locContador3)
                    RedimPreserve6(locinProcesso, 0, UBound(locinProcesso) + 1)
                    locinProcesso(UBound(locinProcesso)).Value = "D"
                Else
                    ' A grouped company equal to the one at the same position is not added again;
                    ' that position's flag is reset to " ".
                    If Not locEmpresaAgrupada(locContador3) = locEmpresaAgrupadaDirf(locContador3) Then
                        ReDim Preserve locEmpresaAgrupada(UBound(locEmpresaAgrupada) + 1)
                        locEmpresaAgrupada(UBound(locEmpresaAgrupada)) = locEmpresaAgrupadaDirf(locContador3)
                        RedimPreserve6(locinProcesso, 0, UBound(locinProcesso) + 1)
                        locinProcesso(UBound(locinProcesso)).Value = "D"
                    Else
                        locinProcesso(locContador3).Value = " "
                    End If
                End If

            Next
        End If

        locCancela = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locContador3 = 0
        ' First pass only validates: it opens each other company and builds its category and
        ' subtopic arrays. A topic error in any company aborts via supFinaliza before any deletion
        ' happens.
        For locContador3 = 1 To UBound(locEmpresaAgrupada)
            LoccdEmpresaOutra = locEmpresaAgrupada(locContador3)

            ' Under option "M" only the first company is handled.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And locContador3 > 1 Then
                Exit For
            End If

            LocContador1 = 0
            locAviso = "Validando Tópicos Cadastrados " & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
            pnlProcesso.Caption = locAviso
            If supAmbienteDesktop() Then
                pnlProcesso.Refresh()
            End If
            pnlProgresso.FloodPercent = 0
            locErroTopicoAgrupada = False
            If Not LoccdEmpresaOutra = LoccdEmpresa Then
                Call AbreEmpresaProcessa()
                If locErroTopicoAgrupada Then
                    GoTo supFinaliza
                End If
                Call MontaArrayCategoria()
                Call MontaArraySubTopico()
            End If
        Next

        ' Returns to the first company before the update pass, so arrays built in the validation
        ' pass for other companies are rebuilt from this one.
        LoccdEmpresaOutra = locEmpresaAgrupada(1)
        Call AbreEmpresaProcessa()

        ' Locks the selection and buttons for the whole run. Both exit labels re-enable the
        ' buttons.
        LocMantemFormAberto = True
        fraSelecao.Enabled = False
        mskdtDe.Enabled = False
        sbbButtonBar.Buttons.Item("Atualiza").Enabled = False
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        sbbButtonBar.Buttons.Item("Limpa").Enabled = False
        pnlProcesso.Visible = True
        pnlProgresso.Visible = True
        cmdCancela.Visible = True

        locAviso = "Aguarde..."
        pnlProcesso.Caption = locAviso
        If supAmbienteDesktop() Then
            pnlProcesso.Refresh()
        End If
        pnlProgresso.FloodPercent = 0

        Call MontaArrayCategoria()
        Call MontaArraySubTopico()

        'CriaTabela
        locContador2 = 0
        ' locContador2 is reset before the update pass; the final message depends on whether it
        ' ends above zero.
        For locContador3 = 1 To UBound(locEmpresaAgrupada)
            LoccdEmpresaOutra = locEmpresaAgrupada(locContador3)
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And locContador3 > 1 Then
                Continue For
            End If
            LocContador1 = 0
            locAviso = "Criando Tabela de Valores..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
            pnlProcesso.Caption = locAviso
            If supAmbienteDesktop() Then
                pnlProcesso.Refresh()
            End If
            pnlProgresso.FloodPercent = 0
            ' Reset for each company so that only a failure raised while opening this company
            ' (value -1) skips it.
            locErroAcesso = 0
            If Not LoccdEmpresaOutra = LoccdEmpresa Then
                Call AbreEmpresaProcessa()
                Call MontaArrayCategoria()
                Call MontaArraySubTopico()
            End If

            If locErroAcesso = -1 Then
                Continue For
            End If

            ' If the values table cannot be created and no DIRFValor table for the year exists
            ' yet, a partial run is refused. locCancela is then set to suppress the completion
            ' message.
            If Not CriaTabelaValores() Then
                If Not AuditaBaseDados("GP", "DIRFValor" & locAnoBase, "", "", 0) Then
                    supSMsgBox("É necessário gerar a atualização de valores para todos os funcionários, antes de gerar um específico!", 48)
                    locCancela = True
                    GoTo supFinaliza
                End If
            End If

            locAviso = "Criando Validação..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
            pnlProcesso.Caption = locAviso
            If supAmbienteDesktop() Then
                pnlProcesso.Refresh()
            End If
            ' The two work tables named by locTabelaValidaDIRF and locFichaFinanceiraDirf are
            ' dropped at supFinaliza.
            CriaTabelaValidaDIRF()

            locAviso = "Selecionando Funcionários..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
            pnlProcesso.Caption = locAviso
            If supAmbienteDesktop() Then
                pnlProcesso.Refresh()
            End If
            CriaFichaFinanceiraDirf()

            'Somente dos funcionários que está sendo processado
            glbSQL = "Select * from " & locTabelaValidaDIRF & "  "
            glbSQL = glbSQL & " where exists(Select cdMatricula, sqContrato from " & locFichaFinanceiraDirf & ""
            glbSQL = glbSQL & "                   where " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato"
            glbSQL = glbSQL & "                     and " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula)"
            ' The query keeps only validation rows whose matricula and contract also appear in the
            ' financial work table, that is, the employees in the current selection.
            DoEvents6()

            If Not supCreateRecordset(glbSQL, , , , , , snpFunc) Then
                GoTo supAlert
            End If

            If Not snpFunc.EOF Then
                LocContador1 = 0
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                    ' In a full run, the company's web comprovantes are deleted once here. In
                    ' partial runs they are deleted per person inside the loop.
                    Call DeletaComprovanteWEB(locAnoBase, locEmpresaAgrupada(locContador3))
                End If
                ' Both flags assigned above, " " and "D", pass this test.
                If locinProcesso(locContador3).Value = " " Or locinProcesso(locContador3).Value = "D" Then
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                        ' Full run: removes the selected topics' values for the year from
                        ' DirfValor and every DirfAcerto row for the year. This happens before any
                        ' employee is recomputed.
                        glbSQL = "DELETE From DirfValor" & locAnoBase
                        glbSQL = glbSQL & "   Where   ((cdTopico = "
                        glbParametro = False
                        For locCount1 = 0 To lstSelecao.ListCount - 1
                            If lstSelecao.Selected(locCount1) Then
                                If glbParametro Then
                                    glbSQL = glbSQL & "  OR   (cdTopico = "
                                End If
                                glbSQL = glbSQL & CShort(Mid(lstSelecao.List(locCount1), 1, 1)) 'Tópico
                                glbSQL = glbSQL & " AND   cdsubTopico = " & CShort(Mid(lstSelecao.List(locCount1), 3, 1)) 'Subtópico
                                glbSQL = glbSQL & ")"
                                glbParametro = True
                            End If
                        Next
                        glbSQL = glbSQL & ")" 'fim do and ((cdTopico = 
                        supCreateRecordset(glbSQL, 128, , , TipoRecordset.dbOpenSnapshot)
                        glbSQL = "DELETE From DirfAcerto where dtAnoBase = " & locAnoBase
                        supCreateRecordset(glbSQL, 128, , , TipoRecordset.dbOpenSnapshot)
                    End If
                End If
            End If

            Call supVoltaCampo(sbbButtonBar)

            LocContador1 = 0
            Do While Not snpFunc.EOF
                ' locCancela is checked once per employee. Declining the confirmation clears it
                ' and processing continues with the same employee.
                If locCancela Then
                    If supFMsgBox("Confirma o cancelamento?", 36) = 6 Then
                        GoTo supFinaliza
                    Else
                        locCancela = False
                    End If
                End If

                ' Lets pending UI events run, which is how a cancel request can be registered
                ' between employees.
                DoEvents6()

                Call TestaTransferencia()

                'usa estes array's temporários para não ter que apagar, fazendo o recalculo dar o mesmo valor.
                ReDim LocVLMesTopico31(13)
                ' Monthly accumulators (0–13) are recreated for each employee so totals from the
                ' previous employee cannot carry into this one's recalculation.
                ReDim LocVLMes1377(13)
                ReDim LocVLMesTopico47(13)

                'Deleta COMPROVANTE para enviar a web, porque sempre que gerar a geral, considera nova contagem
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                    ' Partial runs remove only this person's web comprovante for the company.
                    Call DeletaComprovanteWEB(locAnoBase, locEmpresaAgrupada(locContador3), snpFunc("cdPessoa").Value)
                End If

                If locinProcesso(locContador3).Value = " " Or locinProcesso(locContador3).Value = "D" Then
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                        ' chkTodos was set when every list item was selected. In that case all of
                        ' the employee's DirfValor rows are deleted; otherwise only the selected
                        ' topic/subtopic pairs are.
                        If chkTodos.Value = 1 Then
                            glbSQL = "DELETE From DirfValor" & locAnoBase
                            glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                            glbSQL = glbSQL & "   and cdPessoa = " & snpFunc("cdPessoa").Value
                            supCreateRecordset(glbSQL, 128, , , TipoRecordset.dbOpenSnapshot)
                        Else
                            glbSQL = "DELETE From DirfValor" & locAnoBase
                            glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                            glbSQL = glbSQL & "   and cdPessoa = " & snpFunc("cdPessoa").Value
                            'Limpar tópico selecionado
                            glbSQL = glbSQL & "   AND   ((cdTopico = "
                            glbParametro = False
                            For locCount1 = 0 To lstSelecao.ListCount - 1
                                If lstSelecao.Selected(locCount1) Then
                                    If glbParametro Then
                                        glbSQL = glbSQL & "  OR   (cdTopico = "
                                    End If
                                    glbSQL = glbSQL & CShort(Mid(lstSelecao.List(locCount1), 1, 1)) 'Tópico
                                    glbSQL = glbSQL & " AND   cdsubTopico = " & CShort(Mid(lstSelecao.List(locCount1), 3, 1)) 'Subtópico
                                    glbSQL = glbSQL & ")"
                                    glbParametro = True
                                End If
                            Next
                            glbSQL = glbSQL & ")" 'fim do and ((cdTopico = 
                            supCreateRecordset(glbSQL, 128, , , TipoRecordset.dbOpenSnapshot)
                        End If
                        ' The employee's DirfAcerto rows for the year are always removed in
                        ' partial runs, whatever topics were selected.
                        glbSQL = "DELETE From DirfAcerto where dtAnoBase = " & locAnoBase
                        glbSQL = glbSQL & " and cdMatricula = " & snpFunc("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                        glbSQL = glbSQL & "   and cdPessoa = " & snpFunc("cdPessoa").Value
                        supCreateRecordset(glbSQL, 128, , , TipoRecordset.dbOpenSnapshot)
                    End If
                    ' locVlTotal is zeroed before ApuraValoresDirfComprovante recomputes the
                    ' employee. Base years before 2010 also get the extra GravaDirf(4, 7, 1000,
                    ' ...) record.
                    locVlTotal = 0
                    ApuraValoresDirfComprovante()
                    If locAnoBase < 2010 Then
                        GravaDirf(4, 7, 1000, "", 0)
                    End If
                End If

                LocContador1 += 1
                locAviso = "Atualizando..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
                ' Progress percentage from records done over the total. For example, the 3rd of 12
                ' employees gives 25.
                glbItemSelect = LocContador1 * 100 / snpFunc.RecordCount
                pnlProcesso.Caption = locAviso
                If supAmbienteDesktop() Then
                    pnlProcesso.Refresh()
                End If
                pnlProgresso.FloodPercent = glbItemSelect
                DoEvents6()

                snpFunc.MoveNext()

                ' The explicit EOF exit repeats the loop condition after MoveNext.
                If snpFunc.EOF Then
                    Exit Do
                End If
            Loop

            ' Each company's employee recordset and work tables are released before the next
            ' company is opened.
            snpFunc.Close()
            Call DeletaTabela()
        Next

supFinaliza:
        ' Reached on normal completion, cancellation, topic error or refused partial run.
        locTimeFim = Now
        locTotSeg = DateDiff6("s", locHoraInicio, locTimeFim)
        locTotMin = DateDiff6("n", locHoraInicio, locTimeFim)
        locTotHor = DateDiff6("h", locHoraInicio, locTimeFim)

        ' Above 60 seconds, minutes are recomputed as seconds/60, and above 60 minutes hours as
        ' minutes/60. For example, 3725 s gives 3725/60 ≈ 62.08 min and about 1.03 h.
        If locTotSeg > 60 Then
            locTotMin = locTotSeg / 60
        End If

        If locTotMin > 60 Then
            locTotHor = locTotMin / 60
        End If

        ' No final message after a topic error or cancellation.
        If locErroTopicoAgrupada Then
        Else

            If Not locCancela Then
                If locContador2 > 0 Then
                    supSMsgBox("Processo de atualização concluído.", 64)
                Else
                    supSMsgBox("Não existem dados para atualização.", 64)
                End If
            End If
        End If

        ' Drops the work tables, then switches back to the user's own company so the form is left
        ' in its original context.
        Call subTabWorkFuncionarioDelecao(locFichaFinanceiraDirf)
        Call subTabWorkFuncionarioDelecao(locTabelaValidaDIRF)

        LoccdEmpresaOutra = LoccdEmpresa
        Call AbreEmpresaProcessa()

        locAviso = ""
        pnlProcesso.Visible = False
        pnlProgresso.Visible = False
        cmdCancela.Visible = False
        LocMantemFormAberto = False

        fraSelecao.Enabled = True
        sbbButtonBar.Buttons.Item("Atualiza").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

supAlert:
        ' supVerificaErro decides the outcome: 1 resumes, 2 falls through to clearing the form,
        ' and any other result exits without restoring the controls.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        ' Unlike supFinaliza, this path also clears the form and re-enables mskdtDe.
        supLimpaForm(MyBase.Form)
        locAviso = ""
        pnlProcesso.Visible = False
        pnlProgresso.Visible = False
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
