' Validates and fills the rows of a grid that links a resource source code (cdFonteRecurso) and an
' application code (CdAplicacao) to a destination code (cdFonteDestinacao), and handles the header
' filter fields and lookup dialogs around that grid. Codes are looked up through service objects
' and in-memory lists, which subCarregaServicos is called to prepare before each lookup. Cell
' handlers move the grid's data cursor with SaveIndex and Index = Row, write looked-up fields
' through FieldByName, and restore the cursor with LoadIndex. Lookup dialogs share global state:
' each one sets the glb table, column, title and return variables, then calls supConsultaTabela2
' and reads the choice from glbItemSelect. When a destination changes, the user can copy it to the
' rows below with funReplicarFonteDestinacao, which skips rows whose source/application key is in
' glfFonteRecursoCodigoAplicacaoSistemaIDsComMovimento.
Imports CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Contabil
Imports SUControls.SUGrid.SUGridDictionary
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacionaFonteDestinacaoSICONFI
    Inherits SUControls.SUForm

#Region "EVENTOS DOS OBJETOS"

    ''' <summary>
    ''' Checks one edited cell of the relationship grid, choosing the branch by ColumnName. Setting
    ''' Cancel = True rejects the typed value. Lookups fill the row's description and id fields. For
    ''' the source and application columns, dots are stripped before lookup, so a masked "1.500" is
    ''' searched as 1500.
    ''' </summary>
    Private Sub glfGridRelacionamentoEntidade_CellValidate(ByVal Row As Integer, ByVal Col As Short,
         ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridRelacionamentoEntidade.ValidateCell
        Dim lclFonteRecursoDTO As FonteRecursoDTO
        Dim lclDetalhamentoFonteDTO As DetalhamentoFonteDTO
        Dim lclFonteDestinacao As FonteDestinacao
        Dim lclcdFonteRecurso As String = ""
        Dim lclcdAplicacao As String = ""
        Dim lclMensagemFonte As String = ""
        Dim lclCodigoFonte As String = ""
        Dim lclCodigoFonteDestinacao As String = ""

        Try
            lclMensagemFonte = "Fonte de Recurso não encontrada."
            lclCodigoFonte = "Detalhamento da Fonte de Recurso não encontrado."

            ' Points the data cursor at the edited row so that every FieldByName read and write
            ' below hits that row. Each validation Exit Sub restores the saved position with
            ' LoadIndex first.
            glfGridRelacionamentoEntidade.Dados.SaveIndex()
            glfGridRelacionamentoEntidade.Dados.Index = Row

            If ColumnName = "cdFonteRecurso" Then

                lclcdFonteRecurso = Trim(Replace(Value, ".", ""))
                If Not IsNumeric6(lclcdFonteRecurso) Then

                    Call supSMsgBox(lclMensagemFonte, vbInformation)
                    Cancel = True
                    glfGridRelacionamentoEntidade.Dados.LoadIndex()
                    Exit Sub

                Else

                    ' Reached only when IsNumeric6 accepted the stripped text. A blank entry
                    ' clears the row's source and application fields instead of looking anything
                    ' up.
                    If Trim(lclcdFonteRecurso) <> "" Then
                        Call subCarregaServicos()

                        ' The typed number is looked up in glfFontesdeRecursos. Only the
                        ' description is copied to the row. The code cell keeps the text the user
                        ' typed.
                        lclFonteRecursoDTO = glfFonteRecursoServico.ProcuraFontedeRecursoSemVigenica(glfFontesdeRecursos, CInt(lclcdFonteRecurso))
                        If Not lclFonteRecursoDTO Is Nothing Then

                            glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteRecurso").AsString = lclFonteRecursoDTO.dsFonte

                        Else

                            Call supSMsgBox(lclMensagemFonte, vbInformation)
                            Cancel = True
                            glfGridRelacionamentoEntidade.Dados.LoadIndex()
                            Exit Sub

                        End If
                        lclFonteRecursoDTO = Nothing
                    Else

                        ' The application code and name are cleared together with the source,
                        ' because the cdAplicacao branch only accepts an application when the row
                        ' has a source.
                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString = ""
                        glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteRecurso").AsString = ""
                        glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString = ""
                        glfGridRelacionamentoEntidade.Dados.FieldByName("nmAplicacao").AsString = ""

                    End If

                End If

            ElseIf ColumnName = "cdAplicacao" Then

                lclcdAplicacao = Trim(Replace(Value, ".", ""))
                If Not IsNumeric6(lclcdAplicacao) Then

                    Call supSMsgBox(lclCodigoFonte, vbInformation)
                    Cancel = True
                    glfGridRelacionamentoEntidade.Dados.LoadIndex()
                    Exit Sub

                Else
                    If Trim(lclcdAplicacao) <> "" Then

                        Call subCarregaServicos()

                        ' Uses the source already stored on the row, not the edited value. If no
                        ' source matches, the user is asked to enter one first and the edit is
                        ' cancelled.
                        lclFonteRecursoDTO = glfFonteRecursoServico.ProcuraFontedeRecursoSemVigenica(glfFontesdeRecursos, glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsInteger)
                        If lclFonteRecursoDTO Is Nothing Then

                            Call supSMsgBox("Informe a Fonte de Recurso", vbInformation)
                            Cancel = True
                            Col = 1
                            glfGridRelacionamentoEntidade.Dados.LoadIndex()

                            lclFonteRecursoDTO = Nothing
                            Exit Sub

                        End If
                        lclFonteRecursoDTO = Nothing

                        'Busca do código de aplicação
                        If glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsInteger <> 0 Then
                            lclDetalhamentoFonteDTO = glfDetalhamentoFonteRecursoServico.ProcuraDetalhamentoFontedeRecursoporId(glfDetalhamentosFontesdeRecursos, glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsInteger)
                        Else
                            lclDetalhamentoFonteDTO = glfDetalhamentoFonteRecursoServico.ProcuraDetalhamentoFontedeRecurso(glfDetalhamentosFontesdeRecursos, CInt(lclcdAplicacao), CShort(glbExercicio))
                        End If
                        If Not lclDetalhamentoFonteDTO Is Nothing Then

                            glfGridRelacionamentoEntidade.Dados.FieldByName("nmAplicacao").AsString = lclDetalhamentoFonteDTO.nmAplicacao
                            ' CdAplicacao is overwritten with the found record's code, so the next
                            ' edit of this cell takes the stored-id path above.
                            glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsInteger = lclDetalhamentoFonteDTO.cdAplicacao

                        Else

                            Call supSMsgBox(lclCodigoFonte, vbInformation)
                            Cancel = True
                            glfGridRelacionamentoEntidade.Dados.LoadIndex()
                            Exit Sub

                        End If
                        lclDetalhamentoFonteDTO = Nothing
                    Else

                        ' A blank application also clears idCodigoAplicacao, along with the code
                        ' and name.
                        glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString = ""
                        glfGridRelacionamentoEntidade.Dados.FieldByName("nmAplicacao").AsString = ""

                        glfGridRelacionamentoEntidade.Dados.FieldByName("idCodigoAplicacao").AsString = ""

                    End If

                End If

            ElseIf ColumnName = "cdFonteDestinacao" Then
                lclCodigoFonteDestinacao = Trim(Value)

                ' If the typed text equals the value already on the row, nothing is looked up or
                ' replicated and the edit is accepted as is.
                If glfGridRelacionamentoEntidade.Dados.FieldByName(ColumnName).Value = Value Then
                    Cancel = False
                    glfGridRelacionamentoEntidade.Dados.LoadIndex()
                    Exit Sub
                Else

                    If Trim(lclCodigoFonteDestinacao) <> "" Then

                        lclCodigoFonteDestinacao = Replace(lclCodigoFonteDestinacao, ".", "")
                        Call subCarregaServicos()
                        ' The lookup uses the dotless code. On success only the id and description
                        ' are written here. The code cell itself is rewritten later by
                        ' DepoisValidateCell.
                        lclFonteDestinacao = _
                            glfFonteDestinacaoServico.ProcuraFonteDestinacaoporCodigoSemMascara(lclCodigoFonteDestinacao, glfFontesDestinacoes)

                        If Not lclFonteDestinacao Is Nothing Then

                            glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsString = lclFonteDestinacao.idFonte
                            glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = lclFonteDestinacao.Descricao

                        Else

                            Call supSMsgBox("Destinação de Recursos não encontrada.", vbInformation)
                            Cancel = True
                            glfGridRelacionamentoEntidade.Dados.LoadIndex()
                            Exit Sub

                        End If

                        'O Sistema não permitirá que a conta seja vinculada a contas modificadoras de nível 1
                        If lclFonteDestinacao.Tipo = "S" AndAlso lclFonteDestinacao.IdFonteNivel = 1 Then
                            Call supSMsgBox("Destinação de Recursos Sintética não permitida.", vbInformation)
                            Cancel = True
                            glfGridRelacionamentoEntidade.Dados.LoadIndex()
                            Exit Sub
                        End If

                    Else
                        ' For a blank destination, lclFonteDestinacao stays Nothing. A replication
                        ' below then writes empty strings to the rows it touches.
                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = ""
                        glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = ""
                        glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsString = ""
                    End If

                    Dim lclIndexLinha As Integer

                    lclIndexLinha = Row

                    'Replica a Fonte/Destinação para os registros abaixo
                    If lclIndexLinha <> glfGridRelacionamentoEntidade.Dados.Count Then

                        If supFMsgBox("Deseja replicar esta alteração da Fonte/Destinação de Recursos para todos os registros abaixo?", vbQuestion + vbYesNo, 0) = vbYes Then

                            ' funReplicarFonteDestinacao re-raises its errors. Such an error lands
                            ' in this handler's Catch, which cancels the edit and shows the error
                            ' text.
                            If Not funReplicarFonteDestinacao(lclIndexLinha, lclFonteDestinacao) Then
                                Call supSMsgBox("Não foi possível replicar esta alteração para os demais registros.", vbInformation)
                                Cancel = True
                                Exit Sub
                            End If

                        End If

                    End If

                    ' Replication walks the cursor to the end of the data, so it is put back on
                    ' the edited row before that row is refreshed.
                    glfGridRelacionamentoEntidade.Dados.Index = lclIndexLinha

                    lclFonteDestinacao = Nothing

                End If

            End If

            ' Refreshes the grid row from the record, restores the cursor saved at the start, and
            ' repaints the grid. An accepted edit always ends with Cancel = False.
            glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)

            Cancel = False
            glfGridRelacionamentoEntidade.Dados.LoadIndex()
            trgRelacionamentoEntidade.Refresh(0)

        Catch ex As Exception
            Cancel = True

            Call supSMsgBox(Err.Description, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a cell was accepted. For a non-blank destination, the typed text is replaced with
    ''' the found record's CodigoFonte. There is no null check, so it relies on ValidateCell having
    ''' already rejected unknown codes.
    ''' </summary>
    Private Sub glfGridRelacionamentoEntidade_DepoisValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) _
        Handles glfGridRelacionamentoEntidade.DepoisValidateCell

        Dim lclFonteDestinacao As FonteDestinacao

        glfGridRelacionamentoEntidade.Dados.SaveIndex()
        glfGridRelacionamentoEntidade.Dados.Index = Row

        Select Case ColumnName
            Case "cdFonteDestinacao"
                If Trim(Value) <> "" Then
                    Value = Replace(Value, ".", "")
                    lclFonteDestinacao = glfFonteDestinacaoServico.ProcuraFonteDestinacaoporCodigoSemMascara(Value, glfFontesDestinacoes)
                    'Obtem o código da fonte para ser atualizado no grid
                    glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = lclFonteDestinacao.CodigoFonte

                End If
        End Select

        glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)
        glfGridRelacionamentoEntidade.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' Faz a Replicação do Filtro da Fonte/Destinação de Recurso, nos registros abaixo em relação à linha informada
    ''' </summary>
    ''' <param name="parLinha">Linha do Cursos.</param>
    ''' <returns> Boolean True com Sucesso, False para não replicou</returns>
    ''' <remarks>Usada para Fonte/Destinação de Recurso</remarks>
    Private Function funReplicarFonteDestinacao(ByVal parLinha As Integer, ByVal parFonteDestinacao As FonteDestinacao) As Boolean
        Dim lclFonteDestinacao As FonteDestinacao
        Dim lclCodigoFonteDestinacao As String = ""
        Dim lclDescricaoContaED As String = ""
        Dim lclId_FonteDestinacao As String = ""
        Try

            lclFonteDestinacao = parFonteDestinacao

            If lclFonteDestinacao Is Nothing Then
                lclCodigoFonteDestinacao = ""
                lclDescricaoContaED = ""
                lclId_FonteDestinacao = ""
            Else
                lclCodigoFonteDestinacao = lclFonteDestinacao.CodigoFonte
                lclDescricaoContaED = lclFonteDestinacao.Descricao
                lclId_FonteDestinacao = lclFonteDestinacao.idFonte
            End If

            glfGridRelacionamentoEntidade.Dados.Index = parLinha

            While Not glfGridRelacionamentoEntidade.Dados.EOF
                ' Builds the key that is checked against the set of moved combinations. It is the
                ' source value, plus "¿" and the application value when glbidUtilizaAplicacao is
                ' not enuNenhum. For example, source 1500 with application 110 gives "1500¿110",
                ' and without applications just "1500".
                Dim lclSainNo As String = glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecursoInt").ToString()
                If glbidUtilizaAplicacao <> enuidAplicacao.enuNenhum Then
                    lclSainNo = lclSainNo & "¿" & glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacaoInt").AsString
                End If

                If Not glfFonteRecursoCodigoAplicacaoSistemaIDsComMovimento.Contains(lclSainNo) Then
                    glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = lclCodigoFonteDestinacao
                    glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = lclDescricaoContaED
                    glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsString = lclId_FonteDestinacao
                    ' Padrao is recomputed through funRetornaStatusPadrao for the current row
                    ' after its destination fields change.
                    glfGridRelacionamentoEntidade.Dados.FieldByName("Padrao").AsInteger = funRetornaStatusPadrao(glfGridRelacionamentoEntidade)
                End If

                glfGridRelacionamentoEntidade.Dados.MoveNext()

            End While

            ' The loop leaves the cursor at EOF, so it is returned to parLinha for the caller.
            glfGridRelacionamentoEntidade.Dados.Index = parLinha

            Return True

        Catch ex As Exception
            ' Errors are re-raised with this method named as the source, so callers receive an
            ' error rather than a False result.
            Err.Raise(Err.Number, "frmRelacionaFonteDestinacaoSICONFI.funReplicarFonteDestinacao", Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' The field is cleared first, so cancelling the dialog leaves it empty. After a selection, the
    ''' code and description are filled in and TAB moves focus on, which runs the field's Leave
    ''' handler.
    ''' </summary>
    Private Sub mskcdFonteDestinacao_ButtonClick() Handles mskcdFonteDestinacao.ButtonClick
        Dim lclCodigo As String = ""
        Dim lclDescricao As String = ""
        Dim lclIdFonteDestinacao As Integer

        mskcdFonteDestinacao.Text = ""

        If funConsultaFonteDestinacaoNegocio(lclCodigo, lclDescricao, lclIdFonteDestinacao) Then
            mskcdFonteDestinacao.Text = lclCodigo
            mskcdFonteDestinacao.Description = lclDescricao
            Call SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdFonteRecursoSistema_ButtonClick() Handles mskCdFonteRecursoSistema.ButtonClick
        Dim lclCodigo As String = ""

        mskCdFonteRecursoSistema.Text = ""

        If funConsultaFonteRecursoSistema(lclCodigo) Then
            mskCdFonteRecursoSistema.Text = lclCodigo
            Call SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Works only after supValidaCampo accepts the field. A code that is found is reformatted with
    ''' the source mask from the parameters and shown with its description. A code that is not found
    ''' is cleared and focus returns to the field. A blank field shows the "Todas as Fontes de
    ''' Recurso" description.
    ''' </summary>
    Private Sub mskCdFonteRecursoSistema_Leave() Handles mskCdFonteRecursoSistema.Leave
        Dim lclcdFonteRecurso As String = ""

        If Not supValidaCampo(Me.mskCdFonteRecursoSistema) Then
            Exit Sub

        Else
            lclcdFonteRecurso = Trim(mskCdFonteRecursoSistema.Text)

            Call subInicializaListasNegocio()
            Call subCarregaServicos()

            If lclcdFonteRecurso <> "" Then
                ' The dictionary is checked with the trimmed text exactly as typed, so the text
                ' must match the key form the dictionary uses.
                If glfDicFonteRecursoDTO.Exists(Trim(lclcdFonteRecurso)) Then
                    Dim lclFonteRecursoDTO As FonteRecursoDTO = glfDicFonteRecursoDTO(Trim(lclcdFonteRecurso))

                    mskCdFonteRecursoSistema.Text = Format6(lclFonteRecursoDTO.cdFonte, glfParametros.MascaraFonteRecursos, 0, 0)
                    mskCdFonteRecursoSistema.Description = lclFonteRecursoDTO.dsFonte
                Else
                    mskCdFonteRecursoSistema.Text = Nothing
                    Call supSMsgBox("Fonte de Recurso não encontrada ou desativada.", vbExclamation)
                    Call supVoltaCampo(Me.mskCdFonteRecursoSistema)
                End If
            Else
                mskCdFonteRecursoSistema.Description = "Todas as Fontes de Recurso"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other lookup buttons: clear the field, open the dialog, fill the field
    ''' on selection, then TAB away.
    ''' </summary>
    Private Sub mskcdCodigoAplicacao_ButtonClick() Handles mskcdCodigoAplicacao.ButtonClick
        Dim lclcdAplicacao As String = ""

        mskcdCodigoAplicacao.Text = ""

        If funConsultaCodigoAplicacaoSistema(lclcdAplicacao) Then
            mskcdCodigoAplicacao.Text = lclcdAplicacao
            Call SendKeys("{TAB}", False)
        End If
    End Sub
#End Region

#Region "FUNCOES"

    ''' <summary>
    ''' Sets the global lookup parameters, takes the SQL from the destination service, and opens the
    ''' dialog. If something is picked, three values are read back, glbItemSelect is reset to Null6,
    ''' and True is returned. Otherwise it returns False and leaves the ByRef arguments untouched.
    ''' </summary>
    Private Function funConsultaFonteDestinacaoNegocio(ByRef parCodigo As String, ByRef parDescricao As String, Optional ByRef parId_FonteDestinacao As Integer = 0) As Boolean

        glbConnect = glbDataBasePAODBC.Connect
        glbNomeDatabase = ""

        Call subCarregaServicos()

        glbTituloConsulta = "Destinação de Recursos"

        glbNomeTabela = "[FONTEDESTINACAO]"
        glbCampo = "[CODIGO] [DESCRICAO]"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "15 140"
        ' The order of the names in glbRetorno must match the order of the three supRetiraRetorno
        ' calls below: code, description, id.
        glbRetorno = "CODIGO" & " " & "DESCRICAO" & " " & "FONTEDESTINACAOID"
        glbSQL = glfFonteDestinacaoServico.SQLObterTodasFontesApartirNivel2

        Call supConsultaTabela2("SOMENTEPADRAO", glbSQL, 12000, Nothing)
        If glbItemSelect <> "" Then
            parCodigo = supRetiraRetorno()
            parDescricao = supRetiraRetorno()
            ' The third returned value is assigned to the Integer parameter, which relies on
            ' implicit conversion of the returned value.
            parId_FonteDestinacao = supRetiraRetorno()
            glbItemSelect = Null6
            funConsultaFonteDestinacaoNegocio = True
        Else
            funConsultaFonteDestinacaoNegocio = False
        End If

    End Function

    ''' <summary>
    ''' Opens the source dialog. chkApenasAtivas decides whether only active sources are listed.
    ''' Only the first return column, cdFonteRecurso, is read back. With no selection, the function
    ''' returns its default value, False.
    ''' </summary>
    Private Function funConsultaFonteRecursoSistema(ByRef parCodigoFonte As String) As Boolean
        Dim lclDAONegocioFonteRecurso As FonteRecursoDAO = New FonteRecursoDAO()

        glbConnect = glbDataBasePAODBC.Connect
        glbNomeDatabase = glbNomeDataBasePA

        glbTituloConsulta = "Fonte de Recursos"

        glbNomeTabela = "PPAFonteRecurso"
        glbCampo = "cdFonteRecurso @dsFonteRecurso dtVigencia "
        glbNomeColunas = "[Código] [Descrição] [Vigência]"
        glbTamanhoColunas = "7 72 12"
        glbRetorno = "cdFonteRecurso dtVigencia"

        lclDAONegocioFonteRecurso.AlteraFlagObterApenasFontesAtivas(chkApenasAtivas.Checked)
        ' The reference date is built as "31/12/" followed by the exercise year.
        ' Convert.ToDateTime parses this with the current culture, so it depends on a day-first
        ' date format.
        glbSQL = lclDAONegocioFonteRecurso.ObterSQLFontesDeRecurso(Convert.ToDateTime("31/12/" & glbExercicio))

        Call supConsultaTabela2("SOMENTEPADRAO", glbSQL, 9000, Nothing)
        If glbItemSelect <> "" Then
            parCodigoFonte = supRetiraRetorno()
            glbItemSelect = Null6
            funConsultaFonteRecursoSistema = True
        End If
    End Function

    ''' <summary>
    ''' Opens the application-code dialog, titled according to glbUsaAudesp. The selected value is
    ''' read straight from glbItemSelect, not through supRetiraRetorno, since glbRetorno names only
    ''' cdAplicacao.
    ''' </summary>
    Private Function funConsultaCodigoAplicacaoSistema(ByRef parCodigoAplicacao As String) As Boolean
        Dim lclSQL_Aplicacao As String = ""

        glbConnect = glbDataBasePAODBC.Connect
        glbNomeDatabase = glbNomeDataBasePA

        If glbUsaAudesp Then
            glbTituloConsulta = "Código de Aplicação"
        Else
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
        End If
        glbNomeTabela = "PPACodigoAplicacao"
        glbRetorno = "cdAplicacao"

        glbCampo = "cdAplicacao nmAplicacao dtAnoExercicio"
        glbNomeColunas = "[Código] [Descrição] [Vigência]"
        glbTamanhoColunas = "10 72 12"

        lclSQL_Aplicacao = "SELECT cdAplicacao, nmAplicacao, dtAnoExercicio"
        lclSQL_Aplicacao += "  FROM PPACodigoAplicacao"
        ' The first part lists active application codes with idAplicacao = 1 for the exercise
        ' year. The year is concatenated into the SQL text.
        lclSQL_Aplicacao += " WHERE idAplicacao = 1 AND dtAnoExercicio = " & glbExercicio
        lclSQL_Aplicacao += "   AND idSituacao = " & DominioAtivoInativo.Ativo
        lclSQL_Aplicacao += " UNION "
        lclSQL_Aplicacao += "SELECT codigoAplicacao.cdAplicacao, codigoAplicacao.nmAplicacao, codigoAplicacao.dtAnoExercicio"
        lclSQL_Aplicacao += "  FROM PPACodigoAplicacao codigoAplicacao"
        lclSQL_Aplicacao += " WHERE codigoAplicacao.idAplicacao = 1 AND codigoAplicacao.dtAnoExercicio = " & glbExercicio
        ' The second part adds inactive codes for the same year only when the service's EXISTS
        ' subquery finds a match. UNION also removes rows that appear in both parts.
        lclSQL_Aplicacao += String.Format("  AND EXISTS ({0}) ", Me.glfDetalhamentoFonteRecursoServico.ObterSQLExistsDetalhamentosMovimentadosOuUsados())
        lclSQL_Aplicacao += "   AND codigoAplicacao.idSituacao = " & DominioAtivoInativo.Inativo
        ' ORDER BY applies to the combined UNION result.
        lclSQL_Aplicacao += " ORDER BY cdAplicacao"

        Call supConsultaTabela2("SOMENTEPADRAO", lclSQL_Aplicacao, 9000, Nothing)
        If glbItemSelect <> "" Then
            parCodigoAplicacao = glbItemSelect
            glbItemSelect = Null6
            funConsultaCodigoAplicacaoSistema = True
        End If

    End Function

    ''' <summary>
    ''' Clears the result grid and the description first. A non-blank code is formatted by the
    ''' service, looked up without dots, and on success shown with its description before the linked
    ''' records are loaded. An unknown code brings focus back to the field.
    ''' </summary>
    Private Sub mskcdFonteDestinacao_Leave() Handles mskcdFonteDestinacao.Leave
        Call subLimpaGridEfetuados()
        mskcdFonteDestinacao.Description = ""

        If Trim(mskcdFonteDestinacao.Text) <> "" Then
            Call subCarregaServicos()
            mskcdFonteDestinacao.Text = glfFonteDestinacaoServico.ObterFonteDestinacaoFormatada(ByVal6(mskcdFonteDestinacao.Text))
            Dim lclFonteDestinacao As FonteDestinacao
            lclFonteDestinacao = glfFonteDestinacaoServico.ProcuraFonteDestinacaoporCodigoSemMascara(Replace(mskcdFonteDestinacao.Text, ".", ""), glfFontesDestinacoes)
            If Not lclFonteDestinacao Is Nothing Then
                mskcdFonteDestinacao.Description = lclFonteDestinacao.Descricao
                mskcdFonteDestinacao.Text = lclFonteDestinacao.CodigoFonte
                Call cmdConsultaVinculadasNegocio_Click()
            Else
                Call supSMsgBox("Destinação de Recursos não encontrada.", vbExclamation)
                Call supVoltaCampo(mskcdFonteDestinacao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus goes to the destination filter field whenever the tab with index 1 becomes the active
    ''' tab.
    ''' </summary>
    Private Sub tabPrincipal_Click(ByRef PreviousTab As Short) Handles TabPrincipal.Click
        If TabPrincipal.Tab = 1 Then
            Call supVoltaCampo(Me.mskcdFonteDestinacao)
        End If
    End Sub
#End Region

#Region "SUB-ROTINAS"


    ''' <summary>
    ''' Nothing is saved unless subVerificaIntegridade returns True. The lists are reinitialised
    ''' after saving.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If subVerificaIntegridade() Then
            Call subGravar()
            Call subInicializaListasNegocio()
        End If
    End Sub

    ''' <summary>
    ''' Resets the filter field, the record count caption and the grid together.
    ''' </summary>
    Private Sub subVerificaCampos()
        mskcdFonteDestinacao.Clear()
        lblRegistros.Caption = ""
        Call subLimpaGrid()
    End Sub

    ''' <summary>
    ''' Writes the chosen source to whatever record the cursor is on, then shows it in the active
    ''' cell. This uses ProcuraFontedeRecurso, while cell validation uses
    ''' ProcuraFontedeRecursoSemVigenica. CInt assumes the returned code is numeric.
    ''' </summary>
    Public Sub subClickConsultacdFonteRecurso()

        Dim lclcdFonteRecurso As String = ""

        Call subCarregaServicos()

        If funConsultaFonteRecursoSistema(lclcdFonteRecurso) Then
            glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString = lclcdFonteRecurso

            'atualiza a grid
            glfGridRelacionamentoEntidade.PreencheCelulaAtiva(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString)

            'Busca a Fonte de Recurso a passando por parametro.
            Dim lclFonteRecurso As FonteRecursoDTO = glfFonteRecursoServico.ProcuraFontedeRecurso(glfFontesdeRecursos, CInt(lclcdFonteRecurso))

            If Not lclFonteRecurso Is Nothing Then
                glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteRecurso").AsString = lclFonteRecurso.dsFonte
            End If

            glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)

            Call SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' The cell first receives the chosen code formatted with glfMascaraAplicacao. If the detail
    ''' record is found, CdAplicacao is then overwritten with its integer code and the name is
    ''' filled in.
    ''' </summary>
    Public Sub subClickConsultaCdAplicacao()
        Dim lclCdAplicacao As String = ""
        Dim lclDetalhamentoFonteRecurso As DetalhamentoFonteDTO

        Call subCarregaServicos()

        If funConsultaCodigoAplicacaoSistema(lclCdAplicacao) Then
            glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString = _
            glfDetalhamentoFonteRecursoServico.ObterCodigoAplicacaoFormatada(CInt(lclCdAplicacao), glfMascaraAplicacao)

            'Atualiza a grid
            glfGridRelacionamentoEntidade.PreencheCelulaAtiva(glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString)
            'Busca a Fonte de Recurso a partir da Aplicacao Fonte Recurso
            lclDetalhamentoFonteRecurso = glfDetalhamentoFonteRecursoServico.ProcuraDetalhamentoFontedeRecurso(glfDetalhamentosFontesdeRecursos, CInt(lclCdAplicacao), CShort(glbExercicio))

            If Not lclDetalhamentoFonteRecurso Is Nothing Then
                glfGridRelacionamentoEntidade.Dados.FieldByName("nmAplicacao").AsString = lclDetalhamentoFonteRecurso.nmAplicacao
                glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsInteger = lclDetalhamentoFonteRecurso.cdAplicacao
            End If

            glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)

            Call SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' The current destination code is read before the cursor moves to
    ''' trgRelacionamentoEntidade.RowIndex. Choosing the same code only refreshes the row. A
    ''' different code is looked up by the id returned from the dialog. The dialog's description
    ''' goes into glfMensagem.
    ''' </summary>
    Public Sub subClickConsultacdFonteDestinacao()
        Dim lclCodigoFonteDestinacao As String = ""
        Dim lclFonteDestinacaoChave As Integer
        Dim lclFonteDestinacao As FonteDestinacao

        Dim lclcdFonteDestinacao As String = CStr(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString)

        glfGridRelacionamentoEntidade.Dados.SaveIndex()
        glfGridRelacionamentoEntidade.Dados.Index = trgRelacionamentoEntidade.RowIndex

        If funConsultaFonteDestinacaoNegocio(lclCodigoFonteDestinacao, glfMensagem, lclFonteDestinacaoChave) Then
            If lclcdFonteDestinacao = lclCodigoFonteDestinacao Then
                glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)
                Call SendKeys("{TAB}", False)
                Exit Sub
            End If

            lclFonteDestinacao = _
            glfFonteDestinacaoServico.ProcuraFonteDestinacaoporId(CInt(lclFonteDestinacaoChave), glfFontesDestinacoes)

            ' If the id is not found, the row is left unchanged, but lclFonteDestinacao is
            ' Nothing, so accepting replication would blank the rows it reaches.
            If Not lclFonteDestinacao Is Nothing Then

                glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = lclFonteDestinacao.CodigoFonte
                glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsInteger = lclFonteDestinacao.idFonte
                glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = lclFonteDestinacao.Descricao

                'Atualiza a grid
                glfGridRelacionamentoEntidade.PreencheCelulaAtiva(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString)

            End If

            ' The row index is kept so it can be restored after replication has walked the cursor
            ' forward.
            Dim lclIndexLinha As Integer = glfGridRelacionamentoEntidade.Dados.Index
            If lclIndexLinha <> glfGridRelacionamentoEntidade.Dados.Count Then
                If supFMsgBox("Deseja replicar esta alteração da Fonte/Destinação de Recursos para todos os registros abaixo?", vbQuestion + vbYesNo, 0) = vbYes Then

                    If Not funReplicarFonteDestinacao(lclIndexLinha, lclFonteDestinacao) Then
                        Call supSMsgBox("Não foi possível replicar esta conta para as demais contas", vbInformation)
                        glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)
                        Call SendKeys("{TAB}", False)
                        Exit Sub
                    End If

                End If
            End If
            glfGridRelacionamentoEntidade.Dados.Index = lclIndexLinha
            ' The whole grid is refreshed, not only one row, because replication may have changed
            ' the rows below.
            glfGridRelacionamentoEntidade.Atualiza()

            Call SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' The combo receives a single "Anual" entry with value 1, and index 0 selects it.
    ''' </summary>
    Private Sub subPreencheCombo()

        'Bimestre de Referência
        Call sugInsereRegistroCombo(cboDtBimestreReferencia, "Anual", 1)
        cboDtBimestreReferencia.ListIndex = 0

    End Sub
#End Region

End Class
