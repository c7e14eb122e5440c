' Keeps the accounting events (ICEvento) of the form's year and month in line with payroll verbas,
' and runs the lookup dialogs of the editing grid. subAtualizaFatos works inside one transaction.
' It inserts ICEvento rows for verbas of process type 5 or 8 that have financial entries in the
' period and no event yet, then optionally deletes that period's events and lotação rows that no
' longer match such a verba, and finally rebuilds the grid. The grid button handler picks a lookup
' by clicked column, fills the shared glb* globals read by supConsultaTabela, and copies
' glbItemSelect into the cell. Both routines rely on locNrAnoExercicio and locNrMesExercicio
' holding the period.
Imports VBLibrary
Imports VBLibrary.frmBase
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.SUTextBox

Partial Public Class frmEventoContabil
    Inherits frmBase

#Region "Rotinas da Aplicação"

    ''' <summary>
    ''' Runs in a fixed order: clear the form, confirm, open a transaction, insert missing events,
    ''' optionally delete orphan events, commit, then refresh the grid. A failed statement jumps to
    ''' ErrorHandler, which rolls back so partial inserts or deletes are not kept.
    ''' </summary>
    Private Sub subAtualizaFatos()
        ' The Limpa button is fired first so the update starts from an empty form state.
        sbbButtonBar.Buttons("Limpa").Execute()
        modComum.glbParametro = "0"
        ' The user can still cancel here; no transaction has been opened yet, so leaving needs no
        ' rollback.
        Dim resposta As Short = supFMsgBox("Confirma atualização das Verbas Contábeis com referência nas Verbas da Folha (com Tipo de Processo = 5 ou 8)?", vbYesNo + vbQuestion, 0)
        If resposta <> vbYes Then Exit Sub

        supBeginTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        'Monta recordset com verbas a serem consideradas: Verbas de Tipo de Processo 5 (Folha) ou Tipo de Processo 8 (Adto 13o)
        glbSQL = "SELECT A.CdVerba, A.DsAbreviada "
        glbSQL += "FROM Verba A, VerbaTipoProcesso B "
        glbSQL += "WHERE A.CdVerba = B.cdVerba "
        glbSQL += " AND B.cdTipoProcesso in (5, 8)"
        glbSQL += " AND A.CdVerba IN (SELECT DISTINCT(C.cdVerba) FROM FichaFinanceira C WHERE C.cdVerba = B.cdVerba "
        glbSQL = glbSQL & "                        AND YEAR(C.DTCOMPETENCIA) = " & locNrAnoExercicio
        glbSQL = glbSQL & "                        AND MONTH(C.DTCOMPETENCIA) = " & locNrMesExercicio & " )"
        'verifica se já há verbas contábeis para ano e mês informados
        glbSQL += " AND A.CdVerba NOT IN (SELECT DISTINCT X.cdEvento FROM ICEvento X WHERE X.cdReferencia = 0 "
        glbSQL = glbSQL & " AND X.nrAnoExercicio = " & locNrAnoExercicio
        glbSQL = glbSQL & " AND X.nrMesExercicio = " & locNrMesExercicio & ")"

        ' Applying Not to the call and comparing with 0 makes the block run when the call reports
        ' success (True/-1), because Not then yields 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardWithoutLock, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                On Error GoTo ErrorHandler
                ' The first code is read before the loop, and each pass then re-reads the current
                ' row's code.
                Dim auxCdVerba As Short = snpWork("cdverba").Value
                While Not snpWork.EOF
                    auxCdVerba = snpWork("cdverba").Value
                    ' Second check per verba: it looks for any ICEvento row of this code in the
                    ' period, whatever its cdReferencia, so a verba already held under another
                    ' reference is not inserted again. The result is read from glbSnapShot.
                    glbSQL = "Select * from  ICEvento"
                    glbSQL = glbSQL & " where cdEvento =" & auxCdVerba
                    glbSQL = glbSQL & " AND nrAnoExercicio = " & locNrAnoExercicio
                    glbSQL = glbSQL & " AND nrMesExercicio = " & locNrMesExercicio
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardWithoutLock, glbPlataforma)) = 0 Then
                        If glbSnapShot.EOF = True Then
                            ' The new event takes the verba code as cdEvento and reference 0,
                            ' which is the reference the candidate query excludes, so a rerun for
                            ' the same period skips it. Expense type, nature and the two flags
                            ' start at zero.
                            glbSQL = "INSERT INTO ICEvento ("
                            glbSQL = glbSQL & "cdEvento, "
                            glbSQL = glbSQL & "cdReferencia, "
                            glbSQL = glbSQL & "nrAnoExercicio, "
                            glbSQL = glbSQL & "nrMesExercicio, "
                            glbSQL = glbSQL & "dsEvento, "
                            glbSQL = glbSQL & "cdTipoDespesa, "
                            glbSQL = glbSQL & "inNaturezaConta, "
                            glbSQL = glbSQL & "inDeduzirRetificacaoD, "
                            glbSQL = glbSQL & "inEventoTotalizacao"
                            glbSQL = glbSQL & ") VALUES ("
                            glbSQL = glbSQL & auxCdVerba & ", "
                            glbSQL = glbSQL & "0, "
                            glbSQL = glbSQL & VB6Methods.Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0) & ", "
                            glbSQL = glbSQL & VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0) & ", "
                            ' Apostrophes in the abbreviated description are doubled so the text
                            ' stays inside the quoted SQL literal.
                            glbSQL = glbSQL & "'" & Replace(snpWork("dsAbreviada").Value & "", "'", "''") & "'" & ", "
                            glbSQL = glbSQL & "'0', "
                            glbSQL = glbSQL & "0, "
                            glbSQL = glbSQL & "0, "
                            glbSQL = glbSQL & "0"
                            glbSQL = glbSQL & ")"
                            ' A failed insert jumps to the error handler, which undoes every
                            ' insert made so far in this run.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInsert, glbPlataforma) Then
                                GoTo ErrorHandler
                            End If
                        End If
                    Else
                        Exit Sub
                    End If
                    ' The per-verba recordset is closed before moving on, since the next pass
                    ' reopens glbSnapShot.
                    glbSnapShot.Close()
                    snpWork.MoveNext()
                End While

                snpWork.Close()
            End If
            'Excluir do arquivo as verbas que não estão na lista acima (não possuem tipo de processo = 5 ou 8)
            glbSQL = "SELECT DISTINCT A.cdEvento "
            glbSQL += "FROM ICEvento A"
            glbSQL += " INNER JOIN VerbaTipoProcesso C ON ( A.cdEvento = C.cdVerba  ) "
            glbSQL += "WHERE "
            glbSQL += "  C.cdTipoProcesso in (5, 8)"
            glbSQL = glbSQL & " AND A.nrAnoExercicio = " & locNrAnoExercicio
            glbSQL = glbSQL & " AND A.nrMesExercicio = " & locNrMesExercicio
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardWithoutLock, glbPlataforma, snpWork)) = 0 Then

                ' The deletion prompt appears only when the list holds at least one event; with an
                ' empty list, NOT IN would match every event of the period.
                If Not snpWork.EOF Then
                    ' The cursor returns to normal while the question is shown and goes back to
                    ' the hourglass once the user agrees.
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    resposta = supFMsgBox("Confirma exclusão das Verbas Contábeis sem referência nas Verbas da Folha (Verbas com Tipo de Processo = 5 ou 8)?" _
                                                , vbYesNo + vbQuestion, 0)
                    If resposta = vbYes Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                        If Not supCreateRecordset("DELETE FROM ICEvento WHERE cdEvento" & _
                            " NOT IN (" & glbSQL & ")" & _
                            " AND nrAnoExercicio = " & locNrAnoExercicio & _
                            " AND nrMesExercicio = " & locNrMesExercicio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInsert, glbPlataforma) Then GoTo ErrorHandler
                        ' ICLotacao rows of the period are deleted against the same list, keyed by
                        ' cdVerba, so lotação entries stay in step with the remaining events.
                        If Not supCreateRecordset("DELETE FROM ICLotacao WHERE cdVerba" & _
                            " NOT IN (" & glbSQL & ")" & _
                            " AND nrAnoExercicio = " & locNrAnoExercicio & _
                            " AND nrMesExercicio = " & locNrMesExercicio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInsert, glbPlataforma) Then GoTo ErrorHandler
                    End If
                End If

            Else
                ' If the list cannot be built, everything inserted above is rolled back.
                GoTo ErrorHandler
            End If
            snpWork.Close()

            ' The commit happens only after both phases; declining the deletion still commits the
            ' inserts.
            supCommitTrans()

            supSMsgBox("Verbas atualizadas com sucesso.", vbInformation)
            VB6Methods.DoEvents6()
            ' Two TAB keystrokes move focus onward before subMontaGrid rebuilds the grid to show
            ' the updated events.
            SendKeys("{TAB}")
            SendKeys("{TAB}")
            subMontaGrid()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
' Shared error exit: it rolls back, closes snpWork, restores the cursor and shows the translated
' error taken from Err().
ErrorHandler:
            supRollback()
            snpWork.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 10)
        End If
    End Sub

#End Region

#Region "Eventos dos Objetos"

    ''' <summary>
    ''' Handles the button of the grid cells. Each supported column sets the glb* globals that
    ''' describe a lookup (table, fields, headers, widths, return field, SQL) and calls
    ''' supConsultaTabela. A non-blank glbItemSelect is then written to the current cell, and TAB
    ''' moves on. Columns other than 1, 3, 5, 7 and 8 do nothing.
    ''' </summary>
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Try
            ' Column 1 lists every accounting event in ICEvento with code, description and expense
            ' type, and returns cdEvento.
            If tgrnrCampo.ColumnIndex = 1 Then 'evento referência
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba Contábil"
                glbNomeTabela = "ICEvento"
                glbCampo = "cdEvento @dsEvento cdTipoDespesa"
                glbNomeColunas = "[Evento] [Descrição] [Tipo de Registro]"
                glbTamanhoColunas = "7 25 30"
                glbRetorno = "cdEvento"
                glbSQL = "SELECT * FROM ICEvento"
                ' Cleared before the dialog so a value left by an earlier lookup is not written
                ' into the cell.
                glbItemSelect = ""
                supConsultaTabela("", Nothing)
                If Trim(glbItemSelect & "") <> "" Then
                    tgrnrCampo.Text = glbItemSelect
                    SendKeys("{TAB}")
                End If
            End If

            If tgrnrCampo.ColumnIndex = 3 Then 'Tipo de registro
                ' The record type can be changed only when funPermiteAlterarTipoRegistro approves
                ' the row's campo1 and current campo3; otherwise a warning is shown and the
                ' handler ends.
                If funPermiteAlterarTipoRegistro(glfTabelaCampo(tgrnrCampo.RowIndex).campo1, _
                                  glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = True Then

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Tipo de Registro"
                    glbNomeTabela = "ICEstruturalancamentoCodigo"
                    glbCampo = "cdCodigoNivel @dsCodigoNivel"
                    glbNomeColunas = "[Tipo de Registro] [Descrição]"
                    glbTamanhoColunas = "15 30"
                    glbRetorno = "cdCodigoNivel"
                    ' Offers codes 1 to 6 and 8 of the structure level glfCdTipoDespesa for the
                    ' period and integration type 1; the level value goes through supDuplicaAspas
                    ' before being placed inside double quotes.
                    glbSQL = "SELECT cdCodigoNivel, dsCodigoNivel FROM ICEstruturalancamentoCodigo WHERE cdTipoIntegracao  = 1"
                    glbSQL = glbSQL & " AND nrAnoExercicio =" & locNrAnoExercicio
                    glbSQL = glbSQL & " AND nrMesExercicio =" & locNrMesExercicio
                    glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = """ & supDuplicaAspas(glfCdTipoDespesa) & """"
                    glbSQL = glbSQL & " AND cdCodigoNivel IN (1, 2, 3, 4, 5, 6, 8)"
                    ' With locUsaUG set, a fixed option 45 is added. Every row matching level 2
                    ' yields the same values, and UNION collapses them into one entry, which ORDER
                    ' BY then sorts among the other codes.
                    If locUsaUG <> 0 Then
                        glbSQL = glbSQL & " Union SELECT '45' as cdCodigoNivel, 'Receita (5) UG Prefeitura e (4) UG Local Contábil' as dsCodigoNivel from ICEstruturalancamentoCodigo"
                        glbSQL = glbSQL & " where cdNivelEstruturaLancamento = 2"
                    End If
                    glbSQL = glbSQL & " order by cdCodigoNivel"
                    glbItemSelect = ""
                    supConsultaTabela("", Nothing)
                    If Trim(glbItemSelect & "") <> "" Then
                        tgrnrCampo.Text = glbItemSelect
                        SendKeys("{TAB}")
                    End If
                Else
                    supSMsgBox("Não é possível alterar o Tipo de Registro.", vbExclamation)
                    Exit Sub
                End If

            End If

            ' Column 5 picks the retention verba. If one is already set, funValidaFatoRetencao
            ' must pass first. Record type 5, and any type other than 1, 3 or 4, is then refused,
            ' so only those three types reach the lookup.
            If tgrnrCampo.ColumnIndex = 5 Then 'verba referência
                Dim auxIndice As Short
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 0 Then
                    If Not funValidaFatoRetencao() Then Exit Sub
                End If
                If glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "5" Then
                    supSMsgBox("O Tipo de Registro informado não permite a seleção de Verba de Retenção.", vbExclamation)
                    Exit Sub
                End If
                If Not glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "4" And _
                Not glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "1" And _
                Not glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "3" Then
                    supSMsgBox("O Tipo de Registro informado não permite a seleção de Verba de Retenção.", vbExclamation)
                    Exit Sub
                End If
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba de Retenção"
                glbNomeTabela = "ICEvento"
                glbCampo = "cdEvento @dsEvento"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "15 30"
                glbRetorno = "cdEvento"
                ' Reaching this branch with a type other than 4 or 1 means type 3. The starting
                ' SELECT on Empresa gives the union its column names, and each grid row of type 2
                ' is appended as an option. Example: a row with campo1 "120", campo2 "Salário" and
                ' campo3 "2" adds union select 120 as cdEmpresa, "Salário" as nmEmpresa.
                If glfTabelaCampo(tgrnrCampo.RowIndex).campo3 <> "4" And glfTabelaCampo(tgrnrCampo.RowIndex).campo3 <> "1" Then
                    glbSQL = "Select cdEmpresa as cdEvento, nmEmpresa as dsEvento from Empresa"
                    glbSQL = glbSQL & " where cdEmpresa = -1"
                    For auxIndice = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                        If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "3" Then
                            If glfTabelaCampo(auxIndice).campo3 = "2" Then
                                ' Val turns a blank code into 0, so the union always receives a
                                ' number in this column.
                                glbSQL = glbSQL & " union select " & Val(glfTabelaCampo(auxIndice).campo1 & "") & " as cdEmpresa, "
                                glbSQL = glbSQL & """" & supDuplicaAspas(glfTabelaCampo(auxIndice).campo2) & _
                                         """ as nmEmpresa"
                            End If
                        ElseIf Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "4" Or _
                        Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "5" Then
                            If glfTabelaCampo(auxIndice).campo3 = "1" Or glfTabelaCampo(auxIndice).campo1 = "3" Then
                                glbSQL = glbSQL & " union select " & Val(glfTabelaCampo(auxIndice).campo2 & "") & " as cdEmpresa, "
                                glbSQL = glbSQL & """" & supDuplicaAspas(glfTabelaCampo(auxIndice).campo3) & """ as nmEmpresa"
                            End If
                        End If
                    Next
                Else
                    ' Types 4 and 1 get fixed choices instead of grid rows: type 4 offers 9111,
                    ' 9222 and 9999, and type 1 offers a blank code or 9000. Empresa serves only
                    ' as the FROM table.
                    If glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "4" Then
                        glbSQL = "Select 9111 as cdEvento, 'Prioriza a Retenção com Reg. 1' as dsEvento from Empresa"
                        glbSQL = glbSQL & " union all select 9222 as cdEvento, 'Prioriza a Retenção Reg.1 da Despesa na Lotação' as dsEvento from Empresa"
                        glbSQL = glbSQL & " union all select 9999 as cdEvento, 'Todas as Verbas com Reg. 1 e 3' as dsEvento from Empresa"
                    ElseIf glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "1" Then
                        glbSQL = "Select '    ' as cdEvento, 'Brancos' as dsEvento from Empresa"
                        glbSQL = glbSQL & " union all select 9000 as cdEvento, 'Sem Retenção' as dsEvento from Empresa"
                    End If
                End If
                glbItemSelect = ""
                supConsultaTabela("", Nothing)
                If Trim(glbItemSelect & "") <> "" Then
                    tgrnrCampo.Text = glbItemSelect
                    SendKeys("{TAB}")
                End If
            End If
            ' Column 7 depends on the integration type's inReferencia: "V" opens the employment
            ' bond lookup through modGPLIB, and "I" lists the sequences of the type's cdIndicador.
            ' Any other value opens nothing.
            If tgrnrCampo.ColumnIndex = 7 Then 'Indicador de lotação
                If snpTipoIntegracao("inReferencia").Value = "V" Then '"Vinculo Empregaticio" 
                    modGPLIB.ConsultaTabela("Vinculo Empregaticio", "")
                    If glbItemSelect <> "" Then
                        tgrnrCampo.Text = glbItemSelect
                        SendKeys("{TAB}")
                        ' glbItemSelect is reset after use so the next lookup does not see this
                        ' selection.
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
                ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then 'Indicador funcional
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "@nrSequencia dsSequencia"
                    glbTamanhoColunas = "10 15"
                    glbNomeColunas = "[Sequência] [Descrição]"
                    glbRetorno = "nrSequencia"
                    glbSQL = "SELECT nrSequencia, dsSequencia FROM IndicadorFuncionalSequencia WHERE cdIndicador = " & snpTipoIntegracao("cdIndicador").Value
                    glbSQL = glbSQL & " ORDER BY nrSequencia"
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        tgrnrCampo.Text = glbItemSelect
                        SendKeys("{TAB}")
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                End If
            End If
            ' Column 8 opens only for record types 1 and 2; clicks on other rows are ignored
            ' without a message.
            If tgrnrCampo.ColumnIndex = 8 Then 'Categoria Econômica
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Or _
                        Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 2 Then
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Categoria Econômica"
                    glbNomeTabela = "ICCategoriaEconomica"
                    glbCampo = "cdCategoriaEconomica @dsCategoriaEconomica"
                    glbNomeColunas = "[Código] [Descrição]"
                    ' The code column's width equals the length of glfMascaraCE, and the
                    ' description column gets 60.
                    glbTamanhoColunas = VB6Methods.Len6(glfMascaraCE)
                    glbTamanhoColunas = glbTamanhoColunas & " 60"
                    glbRetorno = "cdCategoriaEconomica"
                    glbSQL = "SELECT * FROM ICCategoriaEconomica WHERE cdTipoIntegracao = 1"
                    glbSQL = glbSQL & " AND nrAnoExercicio =" & locNrAnoExercicio
                    glbSQL = glbSQL & " AND nrMesExercicio =" & locNrMesExercicio
                    ' Lists only categories that end some level-8 lotação of the accounting
                    ' organogram. The rightmost N characters of cdLotacao must equal the category
                    ' code, where N is the length of the mask after supTiraMascara. Example: with
                    ' N = 4, lotação 01020304 matches category 0304.
                    glbSQL = glbSQL & " AND EXISTS(SELECT * FROM ICLotacaoOrganograma"
                    glbSQL = glbSQL & " WHERE cdOrganograma = " & LocCdOrganogramaContabil
                    glbSQL = glbSQL & " AND nrNivel = 8"
                    glbSQL = glbSQL & "   AND right(cdLotacao, " & VB6Methods.Len6(supTiraMascara(glfMascaraCE, 0)) & ") = cdCategoriaEconomica)"
                    glbItemSelect = ""
                    supConsultaTabela("", Nothing)
                    If Trim(glbItemSelect & "") <> "" Then
                        tgrnrCampo.Text = glbItemSelect
                        SendKeys("{TAB}")
                    End If
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ' An exception is passed to supTrataErro with Err() instead of propagating out of the
            ' event handler.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

#End Region

End Class
