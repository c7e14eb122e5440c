' Writes, prints and resets the legal-act movement screen. GravaSeleciona walks the snpDataControl
' recordset inside one transaction, deleting each row by its full key and, when asked, inserting
' it again. After a commit it calls Limpa_form, which clears the shared glf* arrays and grids and
' leaves each filter grid with one empty row through the IncluiNovaLinha* routines. The report
' routines share glfTabNiveis and ArrayValorVerbas, which Inicializar_Array_De_Niveis fills from
' the current snpControleQuebra row.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports VB = Microsoft.VisualBasic

Partial Public Class clrMovimentoAtoLegal
    Inherits SUControlador

#Region "Propriedades"

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' Restores the cursor, closes the recordset passed in and clears the form, so the caller must
    ''' not use snpFuncionario after this call.
    ''' </summary>
    Private Sub FimFuncionarioGeralTabela(snpFuncionario As DAORecordset)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        snpFuncionario.Close()
        modSULIB.supLimpaForm(Me.Form)
    End Sub

    ''' <summary>
    ''' With parGrava False each row of snpDataControl is only deleted; with True it is deleted and
    ''' written again from the recordset values, which replaces it. Every row shares one
    ''' transaction, so a failed statement rolls back the rows already handled and exits with the
    ''' recordset still open and the form unchanged.
    ''' </summary>
    Private Sub GravaSeleciona(parGrava As Boolean)
        Dim strSql As String
        ' Lets the form process pending messages before the long loop starts.
        VB6Methods.DoEvents6()
        Try
            ' An empty recordset returns before any transaction is opened, so there is nothing to
            ' commit or roll back; the Finally block still resets the cursor.
            If snpDataControl.RecordCount = 0 Then
                Exit Sub
            End If
            ' Rewinds first because the grid bound to the recordset may have left the cursor on
            ' any row.
            snpDataControl.MoveFirst()
            supBeginTrans()
            While Not snpDataControl.EOF
                ' The key has seven parts: matrícula, contract, movement type, efetividade type,
                ' sequence, reference and start date. Dates go in as mm/dd/yyyy between #
                ' delimiters, and the reference is double-quoted with embedded quotes doubled by
                ' supDuplicaAspas after TrataNulo handles a null value.
                strSql = String.Format("DELETE FROM MovimentoAtoLegal 
                             WHERE (
                                      CdMatricula    = {0}
                                      And SqContrato = {1}
                                   ) 
                                   AND cdTipoMovimentoAto = {2}
                                   AND cdTipoEfetividade  = {3}
                                   AND sqMovimento        = {4}
                                   AND cdReferencia       = ""{5}""
                                   AND dtInicioValidade   = #{6}#", snpDataControl("cdMatricula").Value, snpDataControl("Sqcontrato").Value, snpDataControl("cdTipoMovimentoAto").Value, snpDataControl("cdtipoEfetividade").Value, snpDataControl("sqMovimento").Value, modSULIB.supDuplicaAspas(CStr(TrataNulo(snpDataControl("cdReferencia").Value, "S"))), VB6Methods.Format6(snpDataControl("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0))

                ' supCreateRecordset runs the action statement here; a False result rolls back the
                ' whole batch.
                If Not supCreateRecordset(strSql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    If parGrava Then
                        strSql = "INSERT INTO MovimentoAtoLegal 
                               (
                                    CdMatricula, 
                                    SqContrato, 
                                    cdTipoMovimentoAto, 
                                    cdTipoEfetividade, 
                                    dtInicioValidade, 
                                    SqMovimento, 
                                    cdReferencia, 
                                    DtFinalValidade, 
                                    NrOcorrencia, 
                                    cdTipoDocumentoLegal, 
                                    DtAnoDocumentoLegal, 
                                    NrDocumentoLegal, 
                                    cdAtoPessoal, 
                                    dsObservacao, 
                                    cdFundamentacaoLegal, 
                                    dsMovimentoAtoLegal, 
                                    inApuracaoINSS, 
                                    nrDiasSIS, 
                                    nrMesesSIS, 
                                    nrAnosSIS, 
                                    nrDiasINSS, 
                                    nrMesesINSS, 
                                    nrAnosINSS, 
                                    nrOcorrenciaINSS, 
                                    nrDias, 
                                    cdCargo 
                                ) 
                            VALUES 
                                ("
                        ' The values below follow the 26-column list above one for one, so a
                        ' column added to the list needs a value at the same position. cdMatricula
                        ' must convert to Integer.
                        strSql = strSql & CInt(snpDataControl("cdMatricula").Value)
                        strSql = strSql & ", " & snpDataControl("Sqcontrato").Value
                        strSql = strSql & ", " & snpDataControl("cdTipoMovimentoAto").Value
                        strSql = strSql & ", " & snpDataControl("cdtipoEfetividade").Value
                        ' The start date uses the same mm/dd/yyyy literal as the DELETE, so the
                        ' reinserted row keeps the key that was just removed.
                        strSql = strSql + ", #" + VB6Methods.Format6(snpDataControl("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) + "#"
                        strSql = strSql & ", " & snpDataControl("sqMovimento").Value
                        strSql = strSql + ", """ + modSULIB.supDuplicaAspas(CStr(TrataNulo(snpDataControl("cdReferencia").Value, "S"))) + """"
                        ' The final date is optional: anything IsDate6 rejects, including a null
                        ' field, is written as SQL null.
                        If VB6Methods.IsDate6(snpDataControl("DtFinalValidade").Value) Then
                            strSql = strSql + ", #" + VB6Methods.Format6(snpDataControl("DtFinalValidade").Value, "mm/dd/yyyy", 0, 0) + "#"
                        Else
                            strSql = strSql + ", null"
                        End If
                        strSql = strSql & ", " & snpDataControl("nrOcorrencia").Value
                        strSql = strSql & ", " & snpDataControl("cdTipoDocumentoLegal").Value
                        strSql = strSql & ", " & snpDataControl("dtAnoDocumentoLegal").Value
                        strSql = strSql + ", """ + modSULIB.supDuplicaAspas(CStr(snpDataControl("nrDocumentoLegal").Value)) + """"
                        ' The recordset field TipoAto fills the cdAtoPessoal column.
                        strSql = strSql & ", " & snpDataControl("TipoAto").Value
                        ' Columns the recordset does not carry get fixed defaults. dsObservacao
                        ' and dsMovimentoAtoLegal get a single space. cdFundamentacaoLegal,
                        ' inApuracaoINSS and the eight SIS/INSS/nrDias counters get zero (ten
                        ' zeros in all).
                        strSql = strSql + ",' '"
                        strSql = strSql + ",0 "
                        strSql = strSql + ",' '"
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "
                        strSql = strSql + ",0 "

                        ' The position code comes from BuscaCargoData for the matrícula, contract
                        ' and start date. The matrícula passes through CInt and then CStr, so a
                        ' value of "0123" is looked up as "123".
                        strSql = strSql + "," & BuscaCargoData(CStr(CInt(snpDataControl("cdMatricula").Value)), CShort(snpDataControl("Sqcontrato").Value), CStr(snpDataControl("dtInicioValidade").Value))
                        strSql = strSql + ")"

                        If Not supCreateRecordset(strSql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                End If
                snpDataControl.MoveNext()
            End While
            ' Commits only after every row succeeded, then closes the recordset and resets the
            ' screen.
            supCommitTrans()
            snpDataControl.Close()
            Limpa_form()
        Catch ex As Exception
            supTrataErro(VB.Err(), Nothing)
        Finally
            ' Runs on every exit, including the early exits after a rollback, so the hourglass
            ' never stays on.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" with the "&lt;N&gt;" tag, then a blank line, and clears
    ''' glfQuebrouCargo. For example, 12 and "Analista" print as "12 - Analista".
    ''' </summary>
    Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)
        Dim strImpCargo As String
        strImpCargo = parcdCargo & " - " & parDsCargo
        supImprimeLinha(strImpCargo, "<N>")
        strImpCargo = ""
        supImprimeLinha(strImpCargo, "")
        glfQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints the lotação hierarchy from level 1 down to parNivel. Each name is indented by as many
    ''' spaces as its stored Nivel, so a level-3 entry starts with three spaces, and a blank line
    ''' follows. Levels cleared by Inicializar_Array_De_Niveis have Nivel 0 and an empty name, so
    ''' they print as empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)
        Dim intCount As Short

        Dim strLinha As String
        For intCount = 1 To parNivel
            strLinha = VB6Methods.String6(glfTabNiveis(intCount).Nivel, " ") & glfTabNiveis(intCount).nome
            supImprimeLinha(strLinha, "<N>")
        Next
        strLinha = ""
        supImprimeLinha(strLinha, "")
    End Sub

    ''' <summary>
    ''' Prints one line for each verba with a positive total at the given level, skipping levels
    ''' deeper than the requested totalling level.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)
        Dim strTotal As String
        Dim lngSoma As VB6FixedString
        Dim IntCount As Short

        ' A 41-character fixed-length string holds the level name for the first printed line.
        lngSoma = New VB6FixedString(41)

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then 'Imprime totais somente no nivel solicitado
            ' Asks for a page skip after this block when the break level is within the page-skip
            ' depth and no skip has already happened.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then 'Nao skipa de Pagina no final da quebra
                glfSaltarDePagina = True
            End If
            glfImprimeCabecalho = True
            ' Only the first printed line carries the level name and a preceding blank line.
            ' Setting lngSoma to "" pads it to 41 spaces, so later lines take the Else branch,
            ' which indents by the same 41 spaces to keep the columns aligned. An empty level name
            ' sends every line to the Else branch.
            lngSoma.Value = glfTabNiveis(Nivel).nome
            For IntCount = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
                If ArrayValorVerbas(Nivel, IntCount) > 0 Then
                    If lngSoma.Value <> Space(41) Then
                        strTotal = ""
                        supImprimeLinha(strTotal, "")
                        ' The verba code is right-aligned in four characters ("@@@@" turns 7 into
                        ' "   7"). The description is padded to a 26-character column. The value
                        ' is formatted with two decimals and thousands separators and
                        ' right-aligned in ten characters, so 1234.5 prints as "  1,234.50" under
                        ' an en-US culture.
                        strTotal = lngSoma.Value & " " & VB6Methods.Format6(VB6Methods.Format6(IntCount, "@@@@", 0, 0), "!!!!", 0, 0) & "-" & ArrayDescricaoVerbas(IntCount).Value & Space(26 - VB6Methods.Len6(ArrayDescricaoVerbas(IntCount).Value)) & "    " & VB6Methods.Format6(VB6Methods.Format6(ArrayValorVerbas(Nivel, IntCount), "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
                        supImprimeLinha(strTotal, "<N>")
                        lngSoma.Value = ""
                    Else
                        strTotal = VB6Methods.String6(41, " ") & " " & VB6Methods.Format6(VB6Methods.Format6(IntCount, "@@@@", 0, 0), "!!!!", 0, 0) & "-" & ArrayDescricaoVerbas(IntCount).Value & Space(26 - VB6Methods.Len6(ArrayDescricaoVerbas(IntCount).Value)) & "    " & VB6Methods.Format6(VB6Methods.Format6(ArrayValorVerbas(Nivel, IntCount), "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
                        supImprimeLinha(strTotal, "")
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds one editable row to the movement grid unless the screen is in select-and-generate mode.
    ''' In matrícula mode the new row gets the matrícula and contract, and the cursor moves to
    ''' column 4. Otherwise it gets the filter values in fields 4, 6, 8, 9, 10, 15 and 23.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        If Not optGeraSeleciona.Value Then
            ReDim Preserve glfMovimento(31, VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
            ' The date arrays are resized after glfMovimento, so they end up one element longer
            ' than its new upper bound.
            ReDim Preserve glfDtInicioValidade(VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
            ReDim Preserve glfDtFimValidade(VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
            ' The grid's row count follows the array's upper bound, so the grid shows exactly the
            ' allocated rows.
            trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 2)
            If optMatricula.Value Then
                glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2)) = txtCdMatricula.Text
                glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskSqContrato.Text
                trgMovimento.ColumnIndex = 4
            Else
                glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskcdTipoAto.Text
                glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskcdTipoEfetividade.Text
                glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskDtInicioValidade.FormattedText
                glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2)) = msknrOcor.Text
                ' The final date is stored as dd/mm/yyyy, unlike the mm/dd/yyyy used in SQL
                ' literals.
                glfMovimento(10, VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(mskDtFinalValidade.Text, "dd/mm/yyyy", 0, 0)
                glfMovimento(15, VB6ArrayMethods.UBound6(glfMovimento, 2)) = BuscaDescricao("AtoPessoal", mskcdTipoAto.Text, "CdAtoPessoal", "cdTipoMovimentoAto", "")
                '#5922 - Documento Legal
                glfMovimento(23, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "1"
            End If
            trgMovimento.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' This routine and the two below grow their array by one element and set the grid's row count
    ''' to the new upper bound. After Limpa_form resets an array to (0), the grid therefore shows a
    ''' single row.
    ''' </summary>
    Private Sub IncluiNovaLinhaOcorrencia()
        ReDim Preserve glfTipoEfetividade(VB6ArrayMethods.UBound6(glfTipoEfetividade, 1) + 1)
        trgOcorrencias.Rows = VB6ArrayMethods.UBound6(glfTipoEfetividade, 1)
    End Sub

    Private Sub IncluiNovaLinhaTipoDocumento()
        ReDim Preserve glfTipoDocumento(VB6ArrayMethods.UBound6(glfTipoDocumento, 1) + 1)
        trgDocumento.Rows = VB6ArrayMethods.UBound6(glfTipoDocumento, 1)
    End Sub

    Private Sub IncluiNovaLinhaTipoMovimento()
        ReDim Preserve glfTipoMovimento(VB6ArrayMethods.UBound6(glfTipoMovimento, 1) + 1)
        trgTipoMovimento.Rows = VB6ArrayMethods.UBound6(glfTipoMovimento, 1)
    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel clears the level entry. Zero fills it from the current snpControleQuebra
    ''' row, with the name built as the masked lotação code, a dash and the lotação name.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
        Dim intNivel As Short
        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = CStr(snpControleQuebra("cdLotacao").Value)
            glfTabNiveis(Nivel).nome = modSULIB.supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), glfMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        ' Any nonzero level also has its verba totals 1 to 9999 set to zero, so ArrayValorVerbas
        ' needs a second dimension of at least 9999. Level 0 keeps its totals.
        If Nivel Then
            For intNivel = 1 To 9999
                ArrayValorVerbas(Nivel, intNivel) = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets the globals read by the generic lookup supConsultaTabela. The lookup lists only
    ''' employees with at least one MovimentoAtoLegal row.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect 'ODBC
            glbTituloConsulta = "Movimento Ato Legal"

            glbNomeTabela = "MovimentoAtoLegal"
            glbCampo = "@[nmFuncionario] [cdMatricula] [sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato cdPessoa"
            glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Pessoa.cdPessoa 
                         FROM Pessoa, Funcionario
                        WHERE Pessoa.cdPessoa = Funcionario.cdPessoa
                          AND EXISTS (
                                         SELECT MovimentoAtoLegal.cdMatricula from MovimentoAtoLegal 
                                          WHERE (
                                                   Funcionario.cdMatricula = MovimentoAtoLegal.cdMatricula
                                                   AND Funcionario.sqContrato = MovimentoAtoLegal.sqContrato
                                                )
                                     )"
            supConsultaTabela("", Nothing)
            ' supRetiraRetorno yields the returned fields in glbRetorno order, matrícula first and
            ' then contract, and what remains in glbItemSelect is cdPessoa. The call order
            ' therefore matters. An empty selection sends focus back to the matrícula field.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(supRetiraRetorno())
                glbCdPessoa = glbItemSelect
                SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)

            Else
                Call supVoltaCampo(txtCdMatricula)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(VB.Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns globals, buttons and fields to their initial state, then lays out the grids and
    ''' focus for whichever mode option is selected.
    ''' </summary>
    Private Sub Limpa_form()
        glfcdMatricula = "0"
        glbnmFuncionario = ""
        glbCdMatricula = ""
        glbSqContrato = 0
        GlbDarExitSub = ""
        fraDados.Visible = True
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        sbbButtonBar.Buttons("Imprime").Enabled = True
        optMatricula.Enabled = True
        optGeraSeleciona.Enabled = True
        optOcorrencia.Enabled = True
        mskcdTipoAto.Enabled = True
        mskcdTipoEfetividade.Enabled = True
        mskcdTipoDocumento.Enabled = True
        mskDtInicioValidade.Enabled = True
        mskDtFinalValidade.Enabled = True
        mskdtInicioMovto.Enabled = True
        msknrOcor.Enabled = True
        mskcdTipoAto.Clear()
        mskcdTipoEfetividade.Clear()
        mskcdTipoDocumento.Clear()
        msknrOcor.Clear()
        mskDtInicioValidade.Clear()
        mskDtFinalValidade.Clear()
        glfNomeTabela2 = ""
        mskDataDe.Clear()
        mskDataAte.Clear()
        ' Drops every movement row, keeping the 31-field layout.
        ReDim glfMovimento(31, 1)
        trgMovimento.Clear()
        glfControle25 = 0

        ' From here to the end of the routine, runtime errors are ignored and execution continues
        ' with the next statement; the snpMovimento close below, for one, may meet an already
        ' closed recordset.
        On Error Resume Next
        If optGeraSeleciona.Value Then
            trgDataControl.Clear()
        End If
        If Not IsNothing(snpMovimento) Then
            snpMovimento.Close()
        End If
        ' In matrícula mode, if both identification fields are editable they are cleared and focus
        ' goes to the name. Otherwise they are re-enabled and focus goes to the matrícula.
        If optMatricula.Value Then
            trgMovimento.Visible = True
            trgDataControl.Visible = False
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                Call supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                Call supVoltaCampo(txtCdMatricula)
            End If
        Else
            sbbButtonBar.Buttons("Seleciona").Enabled = True
            If optGeraSeleciona.Value Then
                chkGera.Value = 0
                fraGera.Enabled = True
                chkGera.Enabled = True
                trgMovimento.Visible = False
                trgDataControl.Visible = True
                chkTodasVencidas.Enabled = True
            Else
                trgMovimento.Visible = True
                trgDataControl.Visible = False
            End If
        End If
        cmdAtoLegal.Visible = False
        cmdAtoLegal.Enabled = False
        ' Focus goes to the act type only in the generate and occurrence modes, when generation is
        ' unchecked and the screen was not opened from a legal document. It goes to optTodos while
        ' the print frame is shown.
        If Not fraImprime.Visible Then
            If optGeraSeleciona.Value Or optOcorrencia.Value Then
                If chkGera.Value <> 1 Then
                    If Not glbDocumentoLegal.ChamaMovimento Then
                        supVoltaCampo(mskcdTipoAto)
                    End If
                End If
            End If
        Else
            supVoltaCampo(optTodos)
        End If
        If trgMovimento.Visible Then
            trgMovimento.ColumnIndex = 1
            trgMovimento.Refresh(0)
        Else
            trgDataControl.ColumnIndex = 1
            trgDataControl.Refresh(0)
        End If
        ' Each filter grid is reset the same way: its array is cut to (0), its row count set to 0,
        ' then one empty row is added.
        ReDim glfTipoEfetividade(0)
        trgOcorrencias.Rows = 0
        IncluiNovaLinhaOcorrencia()
        trgOcorrencias.Enabled = True
        trgOcorrencias.Clear()
        trgOcorrencias.Refresh(0)
        ReDim glfTipoMovimento(0)
        trgTipoMovimento.Rows = 0
        IncluiNovaLinhaTipoMovimento()
        trgTipoMovimento.Enabled = True
        trgTipoMovimento.Clear()
        trgTipoMovimento.Refresh(0)
        ReDim glfTipoDocumento(0)
        trgDocumento.Rows = 0
        IncluiNovaLinhaTipoDocumento()
        trgDocumento.Enabled = True
        trgDocumento.Clear()
        trgDocumento.Refresh(0)
        ' When the screen is opened from a legal document, the act type is fixed to the document's
        ' movement type with its description and locked, and the fraInformar frame is disabled.
        If glbDocumentoLegal.ChamaMovimento Then
            fraInformar.Enabled = False
            mskcdTipoAto.Text = CStr(glbDocumentoLegal.TipoMovimento)
            mskcdTipoAto.Description = Trim(BuscaDescricao("AtoTipoMovimento", mskcdTipoAto.Text, "cdTipoMovimentoAto", "DsTipoMovimentoAto", ""))
            mskcdTipoAto.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A double-click appends the selected classification to the priority list and removes it from
    ''' the classification list.
    ''' </summary>
    Public Sub lstClassificacao_DblClick()
        Try
            lstPrioridade.AddItem(lstClassificacao.Text, -1)
            Dim ind As Short = lstClassificacao.ListIndex
            lstClassificacao.RemoveItem(ind)
        Catch ex As Exception
            supTrataErro(VB.Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A single click moves the selected priority entry back to the end of the classification list.
    ''' </summary>
    Public Sub lstPrioridade_Click()
        Try
            lstClassificacao.AddItem(lstPrioridade.Text, -1)
            Dim ind As Short = lstPrioridade.ListIndex
            lstPrioridade.RemoveItem(ind)
        Catch ex As Exception
            supTrataErro(VB.Err(), Nothing)
        End Try
    End Sub
#End Region

End Class
