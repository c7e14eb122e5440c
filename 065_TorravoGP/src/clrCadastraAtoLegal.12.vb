' Partial form-controller code for registering legal acts: each field's Enter and Leave handlers
' look codes up, check them against the current module and processing mode, and fill description
' captions. Bad input shows a message and sends focus back through supVoltaCampo. When leaving the
' table field succeeds, LeituraTabela loads the table's field definitions into the glfTabela and
' glfDadosTabela arrays and the tgrTabela grid. The document-type and movement-type handlers
' re-read existing movements through LeituraMovtoAtosLegais when the glfLeitura or glfLeituraMov
' flags are set. Errors inside handlers go to supTrataErro instead of propagating.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GP.Calculo

Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns True only when no MovimentoAtoLegal row matches the current registration, contract
    ''' and movement type with document type and number both zero; when the recordset cannot be
    ''' opened it returns False.
    ''' </summary>
    Function funGeradoAPartirMovimentoAutomatico() As Boolean

        Dim strSQL As String

        ' The typed movement type goes through Val and CInt, so an empty or non-numeric field
        ' becomes 0 and the SQL stays valid.
        strSQL = "SELECT *
                FROM MovimentoAtoLegal
                WHERE cdMatricula = " & glbCdMatriculaAtoL & "
                	AND sqContrato = " & glbsqContratoAtoL & "
                	AND cdTipoMovimentoAto = " & CInt(Val(mskcdTipoMovimentoAto.Text()))

        ' The start date filters only when it is a valid date; it is sent as mm/dd/yyyy text, so
        ' an empty date widens the search to every start date.
        If IsDate6(mskDtInicioValidade.Text) Then
            strSQL = strSQL + "    AND dtInicioValidade = '" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy") & "'"
        End If

        strSQL = strSQL + "    AND cdTipoDocumentoLegal = 0
	            AND nrDocumentoLegal = 0"

        ' supCreateRecordset returning True is treated as no open recordset, so snpWork is only
        ' read and closed on the False branch.
        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only_, glbPlataforma, snpWork) Then
            funGeradoAPartirMovimentoAutomatico = False
        Else
            Try
                ' EOF on a fresh forward-only recordset means the query returned no rows.
                funGeradoAPartirMovimentoAutomatico = snpWork.EOF
            Finally
                snpWork.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Loads the field definitions of table PcdTabela in cdCampo order and, when an act key is
    ''' loaded, fills each grid row's values. Index 0 of both arrays stays unused, so row n of
    ''' tgrTabela matches element n of glfTabela and glfDadosTabela.
    ''' </summary>
    Private Sub LeituraTabela(ByVal PcdTabela As Int16)
        ' Both arrays are reset to a single unused slot so rows from a previously loaded table
        ' never remain.
        ReDim glfTabela(0)
        ReDim glfDadosTabela(0)

        tgrTabela.Rows = 0
        tgrTabela.Refresh()

        Dim snp As DAORecordset

        Dim strSQL As String

        strSQL = "SELECT *
            FROM MovimentoAtoLegalTipoTabCampo
            WHERE cdTabela = " & PcdTabela & "
            ORDER BY cdCampo"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only_, glbPlataforma, snp) Then
            Try
                If snp.EOF = False Then
                    Do While Not snp.EOF
                        ReDim Preserve glfTabela(UBound(glfTabela) + 1)
                        glfTabela(UBound(glfTabela)).campo1 = snp("dsCampo").Value
                        ' The grid row count follows the array upper bound, so after the loop it
                        ' equals the number of fields read.
                        tgrTabela.Rows = UBound(glfTabela)
                        tgrTabela.RowIndex = UBound(glfTabela)

                        ' glfDadosTabela keeps, per row, the lookup metadata (source table, code
                        ' column, description column, field type) that BuscaDescricaoTabela needs
                        ' below.
                        ReDim Preserve glfDadosTabela(UBound(glfDadosTabela) + 1)
                        glfDadosTabela(UBound(glfDadosTabela)).campo1 = snp("dsCampo").Value
                        glfDadosTabela(UBound(glfDadosTabela)).campo2 = snp("nmCampo").Value
                        glfDadosTabela(UBound(glfDadosTabela)).campo3 = snp("nmDescricaoCampo").Value
                        glfDadosTabela(UBound(glfDadosTabela)).campo4 = snp("nmTabelaOrigem").Value
                        glfDadosTabela(UBound(glfDadosTabela)).campo5 = snp("tpCampo").Value

                        snp.MoveNext()
                    Loop


                    ' Values are filled only when glbChaveAtoL is non-empty; glbItemSelect is
                    ' loaded with that key before the loop, and FunRetiraRetorno is then called
                    ' once per row with "#".
                    If glbChaveAtoL > "" Then
                        glbItemSelect = glbChaveAtoL
                        For x = 1 To UBound(glfTabela)
                            glfTabela(x).campo2 = FunRetiraRetorno("#")
                            ' The description is looked up with this row's metadata but with
                            ' campo2 of the last grid row as the key value.
                            glfTabela(x).campo3 = BuscaDescricaoTabela(glfDadosTabela(x).campo4, glfTabela(UBound(glfTabela)).campo2, glfDadosTabela(x).campo2, glfDadosTabela(x).campo3, glfDadosTabela(x).campo5)
                            ' For table 11 the description is treated as an eight-digit number
                            ' shown as 0000/0000. For example 1232023 is padded to 01232023 and
                            ' formatted as 0123/2023; an empty value becomes 00000000.
                            If PcdTabela = 11 Then
                                Do While Len6(CStr(glfTabela(x).campo3)) <> 8
                                    glfTabela(x).campo3 = "0" & CStr(glfTabela(x).campo3)
                                Loop
                                glfTabela(x).campo3 = Format6(glfTabela(x).campo3, "0000/0000")
                                ' campo2 is replaced by the row's cdTipoConcurso: 0 or non-numeric
                                ' shows "Concurso Público", anything else shows "Processo
                                ' Seletivo".
                                glfTabela(x).campo2 = BuscaDescricaoTabela(glfDadosTabela(x).campo4, glfTabela(UBound(glfTabela)).campo2, glfDadosTabela(x).campo2, "cdTipoConcurso", glfDadosTabela(x).campo5)
                                If Val(glfTabela(x).campo2) = 0 Then
                                    glfTabela(x).campo2 = "Concurso Público"
                                Else
                                    glfTabela(x).campo2 = "Processo Seletivo"
                                End If
                            End If
                        Next x
                    End If
                End If
            Finally
                snp.Close()
            End Try

            tgrTabela.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Validates the personnel act code only after the legal document year and type are filled,
    ''' then requires that the act exists and that its CdTipoMovimentoAto equals the movement type
    ''' typed on the form.
    ''' </summary>
    Sub mskcdAtoPessoal_Leave()
        Try
            If Not supValidaCampo(mskcdAtoPessoal) Then Exit Sub
            If Not supCampoPreenchido(mskDtAnoDoctoLegal) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoDoctoLegal) Then Exit Sub

            ' A zero or empty code skips both checks, so the field may be left blank.
            If Val(mskcdAtoPessoal.Text) > 0 Then
                mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", mskcdAtoPessoal.Text, "cdAtoPessoal", "DsAtoPessoal", "")
                If mskcdAtoPessoal.Description = "" Then
                    supSMsgBox("Tipo de ato não cadastrado.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdAtoPessoal)
                    Exit Sub
                End If
            End If

            If mskcdAtoPessoal.Text = "" Then mskcdAtoPessoal.Clear()

            If Val(mskcdAtoPessoal.Text) > 0 Then
                ' CShort on the looked-up type is reached only after the description lookup above
                ' found the act.
                If Val(mskcdTipoMovimentoAto.Text) <> CShort(BuscaDescricao("AtoPessoal", mskcdAtoPessoal.Text, "cdAtoPessoal", "CdTipoMovimentoAto", "")) Then
                    supSMsgBox("Tipo de ato inválido.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdAtoPessoal)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' An empty code is turned into "0" with its description cleared, and zero or negative codes
    ''' leave without a lookup. A found description is copied into txtDsDocumento.
    ''' </summary>
    Sub mskCdFundamentacao_Leave()
        Try
            If Not supValidaCampo(mskCdFundamentacao) Then Exit Sub
            If Not supCampoPreenchido(mskDtAnoDoctoLegal) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoDoctoLegal) Then Exit Sub

            If mskCdFundamentacao.Text = "" Then
                mskCdFundamentacao.Text = "0"
                glfDsFundamentacao = ""
            End If

            If Val(mskCdFundamentacao.Text) <= 0 Then Exit Sub

            glfDsFundamentacao = BuscaDescricao("FundamentacaoLegal", mskCdFundamentacao.Text, "CdFundamentacaoLegal", "DsFundamentacaoLegal", "")

            If glfDsFundamentacao = "" Then
                supSMsgBox("Fundamentação não cadastrada.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdFundamentacao)
            Else
                txtDsDocumento.Text() = glfDsFundamentacao
                glfDsDocumento = glfDsFundamentacaoLegal
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the table code, loads its fields through LeituraTabela and locks the key fields.
    ''' Moving focus to the table lookup button skips all of this, so the search can run first.
    ''' </summary>
    Sub mskcdTabela_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdConsultaTipoMovEspecTab Then
                Exit Sub
            End If
            If Not supValidaCampo(mskcdTabela) Then Exit Sub

            lbldsTabela.Caption = ""
            'Houve algumas alterações nas tabelas do Siprev, atenção ao ser alterado qualquer tabela, verifique o ProGPA
            'A tabala 4 e 10 referem às Movimentações Salariais 
            If glbDocumentoLegal.InModulo = "SP" Then
                If Val(mskcdTabela.Text) = 4 Then
                    lbldsTabela.Caption = BuscaDescricao("MovimentoAtoLegalTipoTabela", mskcdTabela.Text, "CdTabela", "dsTabela", "")
                End If
            Else
                If Val(mskcdTabela.Text) <> 4 Then
                    lbldsTabela.Caption = BuscaDescricao("MovimentoAtoLegalTipoTabela", mskcdTabela.Text, "CdTabela", "dsTabela", "")
                End If
            End If
            ' Tables above 4 have no verba, percentage or value, so those inputs are hidden;
            ' tables 1 to 4 show them.
            If Val(mskcdTabela.Text) > 4 Then
                mskCdVerba.Visible = False
                txtPercent.Visible = False
                txtValor.Visible = False
            Else
                mskCdVerba.Visible = True
                txtPercent.Visible = True
                txtValor.Visible = True
            End If

            If lbldsTabela.Caption = "" Then
                supSMsgBox("Tabela não cadastrada.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdTabela)
            Else
                ' Once accepted, the table field and its lookup button are disabled, so the table
                ' cannot be changed without resetting the form.
                mskcdTabela.Enabled = False
                lbldsTabela.Enabled = False
                LeituraTabela(CShort(mskcdTabela.Text))
                ' In SP the grid is read-only; elsewhere the cursor goes to the last grid row for
                ' editing.
                If glbDocumentoLegal.InModulo = "SP" Then
                    tgrTabela.Enabled = False
                Else
                    supTGPosicionaUltimaLinha(tgrTabela)
                End If

                ' The table code is stored in glbCdMatriculaAtoL, the same variable that
                ' funGeradoAPartirMovimentoAutomatico uses as cdMatricula.
                glbCdMatriculaAtoL = CInt(Val(mskcdTabela.Text))
                cmdConsultaTipoMovEspecTab.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entering the document type field clears glfTemMovto.
    ''' </summary>
    Sub mskcdTipoDoctoLegal_Enter()
        Try
            If glfTemMovto Then
                glfTemMovto = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the legal document type and, when the read flags are set, reloads the movements for
    ''' it. Leaving toward the specific-lookup button skips validation.
    ''' </summary>
    Sub mskcdTipoDoctoLegal_Leave()
        Try
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdTipoDoctoLegal) Then Exit Sub

            lblDsTipoDocumentoLegal.Caption = ""

            'Se não preenchido então retorna.
            If Val(mskcdTipoDoctoLegal.Text) = 0 Then Exit Sub

            lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")

            If lblDsTipoDocumentoLegal.Caption = "" Then
                supSMsgBox("Tipo do Documento não cadastrado.", MsgBoxStyle.Information)
                supVoltaCampo(mskcdTipoDoctoLegal)
            Else
                If glbNmModulo <> "SIPREV" Then
                    ' InStr looks for the upper-cased description inside the literal "SIPREV". A
                    ' description such as "Siprev" or "PREV" matches and is rejected as not
                    ' registered in either module branch.
                    If InStr(1, "SIPREV", UCase(lblDsTipoDocumentoLegal.Caption)) > 0 Then
                        supSMsgBox("Tipo do Documento não cadastrado.", MsgBoxStyle.Information)
                        lblDsTipoDocumentoLegal.Caption = ""
                        supVoltaCampo(mskcdTipoDoctoLegal)
                        Exit Sub
                    End If
                Else
                    If InStr(1, "SIPREV", UCase(lblDsTipoDocumentoLegal.Caption)) > 0 Then
                        supSMsgBox("Tipo do Documento não cadastrado.", MsgBoxStyle.Information)
                        lblDsTipoDocumentoLegal.Caption = ""
                        supVoltaCampo(mskcdTipoDoctoLegal)
                        Exit Sub
                    End If
                End If
            End If

            If glfLeitura Or glfLeituraMov Then
                LeituraMovtoAtosLegais()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the effectiveness type and shows its caption as "ACRONYM / description"; it also
    ''' handles the INSS default-assessment flag, whose earlier value is kept in glfApuracaoAnt.
    ''' </summary>
    Sub mskcdTipoEfetividade_Leave()
        Try
            If Not supValidaCampo(mskcdTipoEfetividade) Then Exit Sub

            mskcdTipoEfetividade.Description = ""

            ' Code 0 clears the kept assessment value and unchecks the INSS box.
            If Val(mskcdTipoEfetividade.Text) = 0 Then
                glfApuracaoAnt = 0
                chkPadraoINSS.Checked = False
                Exit Sub
            End If

            If BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "") = "" Then
                supSMsgBox("Tipo de efetividade não cadastrado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdTipoEfetividade)
                Exit Sub
            End If

            mskcdTipoEfetividade.Description = UCase(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "DsTipoEfetividade", "")

            ' For a new record the INSS box takes the type's inApuracaoINSS. For an existing
            ' record the box is left as stored and only a warning appears when the type's value
            ' differs from glfApuracaoAnt, e.g. stored 0 against a type with 1.
            If glfExiste = False Then
                chkPadraoINSS.Value = CInt(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "inApuracaoINSS", ""))
            Else
                glbItemSelect = BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "inApuracaoINSS", "")
                If Val(CStr(glbItemSelect)) <> glfApuracaoAnt Then
                    supSMsgBox("Atenção! A apuração padrão INSS do Tipo de Efetividade selecionado é diferente da cadastrada no movimento, podendo ser mantida ou modificada.", MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the movement-type field's description and enabled state on entry. The module,
    ''' processing mode and admission or rescission flags decide whether movements are re-read and
    ''' whether the code can still be edited.
    ''' </summary>
    Sub mskcdTipoMovimentoAto_Enter()

        Try
            If Me.Form.ActiveControl6 Is mskcdTipoMovimentoAto Then
                Exit Sub
            End If

            ' DoEvents6 lets pending UI messages run before the lookups below.
            DoEvents6()

            'caso seja modulo CS, não executa nenhuma lógica do Enter do campo Tipo de Movimento
            If glbDocumentoLegal.InModulo = "CSQ" Or glbDocumentoLegal.InModulo = "CS" Then
                Exit Sub
            End If

            If Trim(mskcdTipoMovimentoAto.Text) = "" Then
                ' In table mode (glfInProcesso "TB") an empty movement type still re-reads
                ' movements when glfLeituraMov is set.
                If glfInProcesso = "TB" = True And glfLeituraMov Then LeituraMovtoAtosLegais()
            End If

            If mskcdTipoMovimentoAto.Text <> "" And mskcdTipoMovimentoAto.Text <> "0" Then

                txtdsTipoAtoLegal.Text = BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", "")

                ' Outside table mode a filled code locks the field and its lookup button before
                ' re-reading movements. The line after then makes the field's enabled state follow
                ' FraChave.
                If glfInProcesso <> "TB" Then
                    mskcdTipoMovimentoAto.Enabled = False
                    cmdConsultaTipoMovEspec.Enabled = False
                    LeituraMovtoAtosLegais()
                End If
                mskcdTipoMovimentoAto.Enabled = FraChave.Enabled
            Else
                mskcdTipoMovimentoAto.Enabled = True
                cmdConsultaTipoMovEspec.Enabled = True
            End If

            ' Admission and rescission always leave the code editable, overriding the locking
            ' above.
            If glfInAdmissao Or glfInRescisao Then
                mskcdTipoMovimentoAto.Enabled = True
                cmdConsultaTipoMovEspec.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the movement type against the active mode. The ElseIf chain makes admission win
    ''' over rescission, then serious illness, then the table checks. Focus moving to either lookup
    ''' button skips validation.
    ''' </summary>
    Sub mskcdTipoMovimentoAto_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdConsultaTipoMovEspec Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                Exit Sub
            End If
            If Not supValidaCampo(mskcdTipoMovimentoAto) Then
                Exit Sub
            End If

            If Val(mskcdTipoMovimentoAto.Text) > 0 Then
                ' Type 66 is accepted only in the SIPREV module; any other positive code must
                ' exist in AtoTipoMovimento.
                If glbNmModulo <> "SIPREV" And Val(mskcdTipoMovimentoAto.Text) = 66 Then
                    supSMsgBox("O Tipo de Movimento não é compatível com a movimentação de Tabela (3,7).", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdTipoMovimentoAto)
                    Exit Sub
                Else
                    txtdsTipoAtoLegal.Text = Trim(BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", ""))
                    If txtdsTipoAtoLegal.Text = "" Then
                        supSMsgBox("Tipo de Movimento não cadastrado.", MsgBoxStyle.Exclamation)
                        supVoltaCampo(mskcdTipoMovimentoAto)
                        Exit Sub
                    End If
                End If
            End If

            If glfInAdmissao Then
                If Val(mskcdTipoMovimentoAto.Text) <> 1 And Val(mskcdTipoMovimentoAto.Text) <> 16 Then
                    supSMsgBox("O Tipo de Movimento não é compatível com a movimentação de Admissão (deve ser 1 ou 16).", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdTipoMovimentoAto)
                    Exit Sub
                End If
            ElseIf glfInRescisao Then
                If Val(mskcdTipoMovimentoAto.Text) <> 2 And Val(mskcdTipoMovimentoAto.Text) <> 17 Then
                    supSMsgBox("O Tipo de Movimento não é compatível com a movimentação de Rescisão (deve ser 2 ou 17).", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdTipoMovimentoAto)
                    Exit Sub
                End If
            ElseIf glfInMolestia Then
                If Val(mskcdTipoMovimentoAto.Text) <> 23 Then
                    supSMsgBox("O Tipo de Movimento não é compatível com a movimentação de Moléstia Grave (deve ser 23).", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdTipoMovimentoAto)
                    Exit Sub
                End If
            ElseIf glfInProcesso = "TB" And Val(mskcdTabela.Text) < 5 Then
                If Val(mskcdTipoMovimentoAto.Text) <> 3 And Val(mskcdTipoMovimentoAto.Text) <> 7 And Val(mskcdTipoMovimentoAto.Text) <> 21 Then
                    supSMsgBox("O Tipo de Movimento não é compatível com a movimentação de Tabela (deve ser 3, 7 ou 21).", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdTipoMovimentoAto)
                    Exit Sub
                End If
            ElseIf glfInProcesso = "TB" And mskcdTabela.Text = "10" Then
                If Val(mskcdTipoMovimentoAto.Text) <> 100 Then
                    supSMsgBox("O Tipo de Movimento não é compatível com a movimentação de Tabela (deve ser 100).", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdTipoMovimentoAto)
                    Exit Sub
                End If
            ElseIf Val(mskcdTabela.Text) >= 5 And mskcdTabela.Text <> "10" Then
                If Not supCampoPreenchido(mskcdTipoMovimentoAto) Then Exit Sub
            End If
            ' glfTemMovtoAux is set only after every check above has passed.
            glfTemMovtoAux = True

            ' Only types "6" and "15" keep the sequence field; for any other type it is hidden,
            ' and nothing here shows it again.
            If Not (mskcdTipoMovimentoAto.Text = "6" Or mskcdTipoMovimentoAto.Text = "15") Then
                msknrSequencia.Visible = False
            End If

            If glfLeitura Or glfLeituraMov Then
                LeituraMovtoAtosLegais()
            End If

            ' After optional re-reading, focus moves on through supVoltaCampo with the form
            ' itself.
            supVoltaCampo(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
