' Holds the validation, attachment and grid-event handlers of the legal basis form. Field Leave
' and ButtonClick handlers check the typed values, open calendars or the contract search, and
' rebuild the SQL filter that restricts which authorising laws may be picked by validity period.
' The attachment handlers pick a file, view it, and delete it from the database and storage inside
' one transaction, then log the deletion. The publicity grid handlers validate each row's sequence
' number and publication date against the form's date fields, and the contract lookup requires
' contract type code 9.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmFundamentoLegal
    Inherits SUForm

    ''' <summary>
    ''' Returns False only when the UF is "MG", the ementa code is 21, and the selected legal basis
    ''' is either missing or matches the budget approval basis or LDO basis stored in the budget
    ''' parameters. Otherwise it returns True. The ValidacoesAdicionaisLeaveFundamentoLegal handler
    ''' uses this to cancel the choice.
    ''' </summary>
    Private Function funValidaTipoLei_Ementa_DecretoReaberturaCredEspecSuperavitFinanceiro() As Boolean
        Dim parametrosOrcamentoModel As ParametrosOrcamentoViewModel

        If glbUFPrefeitura = "MG" Then
            If Val6(mskCdEmenta.Text) = 21 Then  'Decreto de Reabertura Créditos Especiais referente a superavit financeiro
                ' With no selected basis there is no Id to compare, so the check fails rather than
                ' reading through a null model.
                If glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel Is Nothing Then Return False
                Dim ParametrosServico As IParametrosOrcamentoServico = New ParametrosOrcamentoServico(False)
                ' The parameters are loaded again on every call, so a change to the approved
                ' budget's legal bases is seen immediately.
                parametrosOrcamentoModel = ParametrosServico.Obter(glbDatabaseMvtoODBC)
                ' Não pode ser a Lei de Aprovação do Orçamento, nem a Lei de Diretrizes Orçamentárias, informado na Aprovação do Orçamento Geral
                If glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel.Id = parametrosOrcamentoModel.ID_FUNDAMENTO_APROVACAO_ORCAMENTO Or glfFundamentoLegalCamposPadrao.FundamentoLegalSelecionadoModel.Id = parametrosOrcamentoModel.ID_FUNDAMENTO_LDO Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Walks every row of the publicity grid from the first one. It stops at the first row that
    ''' breaks a rule and returns False, leaving the reason in parMensagem for the caller to show.
    ''' The cursor ends on that row, or past the last row when all pass.
    ''' </summary>
    Private Function funValidaTextoJuridicoPublicidade(ByRef parMensagem As String) As Boolean

        glfGridPublicidade.Dados.MoveFirst()
        Do While glfGridPublicidade.Dados.EOF = False
            ' Rows whose sequence number is zero are treated as blank and skipped entirely,
            ' including the required communication-vehicle check.
            If glfGridPublicidade.Dados.FieldByName("nrSequencial").AsInteger <> cteZeroValor Then
                ' A publication date must fall within a range. It may not be later than the legal
                ' basis's own publication date, nor earlier than the authorising law's date when
                ' that field is filled. The same bounds are checked cell by cell in
                ' glfGridPublicidade_ValidateCell.
                If glfGridPublicidade.Dados.FieldByName("dtpublicacao").AsDate > mskdtPublicacaoFundamentoLegal.Text Then
                    parMensagem = "Data de Publicação não pode ser maior que a Data de Publicação do Fundamento Legal (" & mskdtPublicacaoFundamentoLegal.Text & ")."
                    Return False
                ElseIf mskdtLei.Text <> cteVazio Then
                    If glfGridPublicidade.Dados.FieldByName("dtpublicacao").AsDate < mskdtLei.Text Then
                        parMensagem = "Data de Publicação não pode ser menor que a Data de Publicação da Lei Autorizativa (" & mskdtLei.Text & ")."
                        Return False
                    End If
                End If

                If Trim(glfGridPublicidade.Dados.FieldByName("nmVeiculoComunicacao").AsString) = cteVazio Then
                    parMensagem = "Veículo de Comunicação é campo obrigatório."
                    Return False
                End If
            End If
            glfGridPublicidade.Dados.MoveNext()
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Lists the legal basis types accepted as an authorising law. Any type outside this Select
    ''' Case falls through to False.
    ''' </summary>
    Private Function funValidaTipoFundamentoParaLeiAutorizativa(tipo As TipoFundamentoLegalEnum) As Boolean
        Select Case tipo
            Case TipoFundamentoLegalEnum.LeiOrdinariaMunicipal, TipoFundamentoLegalEnum.LeiComplementar, TipoFundamentoLegalEnum.LeiOrganica, TipoFundamentoLegalEnum.FundamentosMunicipaisDeacordoTabelaConveniosCelebradosComNaoObrigatoriedadeDeFundamentoLegal, TipoFundamentoLegalEnum.AjusteSiconfi
                Return True
        End Select

        Return False
    End Function

    ''' <summary>
    ''' A contract field is required only while it is enabled, so a disabled (hidden) contract
    ''' section never blocks saving.
    ''' </summary>
    Private Function ValidaContrato() As Boolean
        If mskDtAnoContrato.Enabled AndAlso Not supCampoPreenchido(mskDtAnoContrato) Then
            Return False
        ElseIf txtNrContrato.Enabled AndAlso Not supCampoPreenchido(txtNrContrato) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Decides whether the authorising-law frame is enabled for an ementa code. The code is
    ''' formatted with two digits and searched as a substring of a comma list. For example, with UF
    ''' "MG", code 22 gives "22", which is found, so the result is False. Code 5 gives "05", which
    ''' is not found, so the result is True.
    ''' </summary>
    Private Function FunHabilitarFrameLeiAutorizativa(ByVal parUF As String, ByVal parCodigoEmenta As Integer) As Boolean

        Dim strCodEmentasDesabilitado As String

        If parUF.Equals("MG") Then
            strCodEmentasDesabilitado = "22,23,92"
        Else
            strCodEmentasDesabilitado = "92"
        End If

        Return strCodEmentasDesabilitado.IndexOf(parCodigoEmenta.ToString("00")) < 0

    End Function

    ''' <summary>
    ''' Works like FunHabilitarFrameLeiAutorizativa but with its own lists. With UF "MG", codes 91
    ''' and 92 disable the legal-basis data frame. Elsewhere only 92 does.
    ''' </summary>
    Private Function FunHabilitarFrameDadosFundamento(ByVal parUF As String, ByVal parCodigoEmenta As Integer) As Boolean

        Dim strCodEmentasDesabilitado As String

        If parUF.Equals("MG") Then
            strCodEmentasDesabilitado = "91,92"
        Else
            strCodEmentasDesabilitado = "92"
        End If

        Return strCodEmentasDesabilitado.IndexOf(parCodigoEmenta.ToString("00")) < 0

    End Function


    ''' <summary>
    ''' The law type is cross-checked by funValidaTipoLei only once a law number is present, since
    ''' both are needed for that check.
    ''' </summary>
    Private Sub cboTipoLei_Leave(sender As Object, e As EventArgs) Handles cboTipoLei.Leave
        If supValidaCampo(cboTipoLei) Then
            If supCampoPreenchido(txtnrLei) Then
                Call funValidaTipoLei()
            End If
        End If
    End Sub

    Private Sub mskDtAnoContrato_Leave(sender As Object, e As EventArgs) Handles mskDtAnoContrato.Leave
        If supValidaCampo(mskDtAnoContrato) Then
            If Not supCampoPreenchido(mskDtAnoContrato) Then Return
        End If
    End Sub

    ''' <summary>
    ''' Checks the contract once both year and number are filled. The contract is searched for the
    ''' form's UG. A missing contract, or one whose contracting type is not code 9, shows a message
    ''' and returns focus to the number field. The message names type 9's code and name as read from
    ''' the type service.
    ''' </summary>
    Private Sub txtNrContrato_Leave(sender As Object, e As EventArgs) Handles txtNrContrato.Leave
        Dim contratoServico As IContratoServico = New ContratoServico(False)
        Dim contratoModel As ContratoViewModel
        Dim tipoContratacaoModel As TipoContratacaoViewModel

        If supValidaCampo(txtNrContrato) Then
            If mskDtAnoContrato.Text <> cteVazio AndAlso txtNrContrato.Text <> cteVazio Then
                contratoModel = contratoServico.Obter(CInt(mskcdUG.Text), CInt(mskDtAnoContrato.Text), txtNrContrato.Text, modConstantesGerais.glbDataBasePAODBC, glbDatabaseMvtoODBC)
                If contratoModel Is Nothing Then
                    supSMsgBox("Contrato não cadastrado.", vbOKOnly + vbExclamation)
                    supVoltaCampo(txtNrContrato)
                    Exit Sub
                Else
                    If contratoModel.CodigoTipoContratacao <> 9 Then
                        Dim objTipoContratacaoServico As ITipoContratacaoServico = New TipoContratacaoServico(False)
                        tipoContratacaoModel = objTipoContratacaoServico.Obter(9, modConstantesGerais.glbDataBasePAODBC)
                        supSMsgBox(String.Format("O Contrato deve ser do Tipo de Contratação ""{0:00} - {1}"".", tipoContratacaoModel.Codigo, tipoContratacaoModel.Nome), vbOKOnly + vbExclamation)
                        supVoltaCampo(txtNrContrato)
                        Exit Sub
                    End If
                End If
            End If
            ' Reached when the contract passed, or when year or number was still empty. The
            ' filled-field check then runs on the number.
            supCampoPreenchido(txtNrContrato)
        End If
    End Sub

    ''' <summary>
    ''' Enables the contract fields only for UF "MG" with the exercise at or above the year in the
    ''' condition, and only for ementa codes in the list "12,51,61".
    ''' </summary>
    Private Function HabilitaContrato(ByVal parcdEmenta As Short) As Boolean

        If glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2022 Then
            If InLng(Val(parcdEmenta), "12,51,61") Then
                Return True
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Stores the file chosen in glfArquivoSelecionado through AnexaDocumentoSRV. With no file
    ''' chosen it returns True without storing anything, so saving a legal basis without an
    ''' attachment still succeeds.
    ''' </summary>
    Private Function funGravarArquivoAnexado(ByRef parID_Arquivo_Anexado As Integer) As Boolean

        If Trim(glfArquivoSelecionado) = cteVazio Then
            Return True
        End If

        ' A new legal basis, or one without an attachment yet, sends id zero. An existing
        ' attachment sends its current id, so the service receives which attachment record this
        ' file relates to.
        If glfFundamentoLegalModel Is Nothing OrElse Not glfFundamentoLegalModel.IdArquivoAnexado.HasValue Then
            parID_Arquivo_Anexado = cteZeroValor
        Else
            parID_Arquivo_Anexado = glfFundamentoLegalModel.IdArquivoAnexado.Value
        End If

        Dim clsArquivo As New AnexaDocumentoSRV

        Return clsArquivo.InsereArquivo(Val(mskcdUG.Text), Trim(glfArquivoSelecionado), enuFormulario.FundamentoLegal, parID_Arquivo_Anexado)

    End Function

    ''' <summary>
    ''' Removes the attachment in this order: first the legal basis's link through
    ''' glfFundamentoServico, then the stored file, then the audit log entry. Only after all three
    ''' succeed is the model's id reset to 0. Any failure returns False without undoing earlier
    ''' steps, and ArquivoExclui rolls back the transaction it opened around this call.
    ''' </summary>
    Public Function ExcluirArquivoAnexado() As Boolean

        ' Executa a exclusão do arquivo anexado
        Dim idArquivo As Integer = glfFundamentoLegalModel.IdArquivoAnexado

        Dim clsArquivo As New AnexaDocumentoSRV

        ' An id of zero means there is nothing to delete, so the message is passed on and no
        ' database call is made.
        If idArquivo = cteZeroValor Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Documento não possui arquivo anexado.")
            Return False
        Else
            ' Remove a tabela especifica de arq anexado
            If Not glfFundamentoServico.ExcluirArquivoAnexado(glfFundamentoLegalModel.Id, idArquivo, modConstantesGerais.glbDataBasePAODBC) Then
                Return False
            End If
            If clsArquivo.ExcluiArquivo(idArquivo) Then
                glbFuncao = "Fundamento Legal"
                ' The log text identifies the legal basis by number, UG and the year of its
                ' creation date. glbFuncao and glbServico are global, so they must be set right
                ' before funIncluiLog reads them.
                glbServico = "Exclusão: Anexo do Documento: Fundamento Legal: " & glfFundamentoLegalModel.NrFundamentoLegal & ", UG: " & glfFundamentoLegalModel.CdUnidadeGestora &
                    ", Ano: " & Year(glfFundamentoLegalModel.DtCriacao)
                If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                    Return False
                End If
                glfFundamentoLegalModel.IdArquivoAnexado = 0
                Return True
            End If

            Return False
        End If
    End Function

    ''' <summary>
    ''' The current selection is passed in so the picker starts from it. The global changes only
    ''' when SelecionaAnexo reports a choice, so cancelling keeps the previous file.
    ''' </summary>
    Private Sub ArquivoSeleciona()

        Dim clsArquivo As New AnexaDocumentoSRV
        Dim strArquivo As String = glfArquivoSelecionado

        If clsArquivo.SelecionaAnexo(strArquivo) Then
            glfArquivoSelecionado = strArquivo
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub
    ''' <summary>
    ''' Chooses how to show an attachment. With both id 0 and an empty name there is nothing to
    ''' show. With id 0 the file exists only on disk and is opened in the application associated
    ''' with it. A non-zero id shows the stored copy. Errors go to the system message handler
    ''' instead of escaping the grid event.
    ''' </summary>
    Private Sub ArquivoVisualiza(ByVal paridArquivo As Integer, ByVal parnmArquivo As String)

        Try
            Dim clsArquivo As New AnexaDocumentoSRV
            Dim strMsg As String = ""

            If paridArquivo = cteZeroValor AndAlso parnmArquivo = cteVazio Then
                Exit Sub
            End If

            If paridArquivo = cteZeroValor Then
                If Not clsArquivo.ChamaAplicativoAssociado(Me, parnmArquivo, strMsg) Then
                    supSMsgBox(strMsg, vbOKOnly + vbInformation)
                End If
            Else
                clsArquivo.VisualizaArquivo(Me, paridArquivo)
            End If
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Wraps ExcluirArquivoAnexado in a transaction after the user confirms. On success it commits,
    ''' clears the chosen file and leaves only "Seleciona Anexo" enabled. A False result falls
    ''' through to L0 just as a runtime error jumps there, and both roll back and report.
    ''' </summary>
    Private Sub ArquivoExclui()
        Dim strMsg As String = ""

        On Error GoTo L0

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        Call sugBeginTrans()

        If ExcluirArquivoAnexado() Then

            Call sugCommitTrans()

            glfArquivoSelecionado = cteVazio
            sbbButtonBar.ButtonEnabled("Seleciona Anexo") = True
            sbbButtonBar.ButtonEnabled("Visualiza Anexo") = False
            sbbButtonBar.ButtonEnabled("Exclui Anexo") = False
            Exit Sub
        End If

L0:
        Call sugRollback()

        Call sugTrataMensagensSistema(strMsg)

    End Sub

    ''' <summary>
    ''' The remaining count is MaxLength minus the current text length. For example, 200 minus 150
    ''' typed characters shows 50.
    ''' </summary>
    Private Sub subCalculaCaracteres()

        lblContadorDescricao.Visible = True
        lblContadorDescricao.Text = "Caracteres restantes: " & (mskDescricao.MaxLength - Len6(mskDescricao.Text))

    End Sub

    Private Sub MskdtInicioVigencia_ButtonClick() Handles mskdtInicioVigencia.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtInicioVigencia) Then
            supVoltaCampo(mskdtInicioVigencia)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The authorising-law filter is rebuilt only after the end date passes funValidaDataTermino,
    ''' so an invalid end date never reaches the SQL text.
    ''' </summary>
    Private Sub mskdtTerminoVigencia_Leave(sender As Object, e As EventArgs) Handles mskdtTerminoVigencia.Leave
        If supValidaCampo(mskdtTerminoVigencia) Then
            If funValidaDataTermino() Then
                Call subRestringeVigenciaLeiAutorizativa()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the condition that limits selectable authorising laws to those in force over this
    ''' basis's validity. A law must start on or before the start date. When an end date is also
    ''' given, the law must either have no end or end on or after it. With no start date the
    ''' previous condition is kept unchanged.
    ''' </summary>
    Private Sub subRestringeVigenciaLeiAutorizativa()
        Dim strDataInicio As String
        Dim strDataTermino As String
        If mskdtInicioVigencia.Text <> cteVazio Then
            strDataInicio = funSQLAjustaDataHora_SQLSemConversao(CDate(mskdtInicioVigencia.Text))
            If mskdtTerminoVigencia.Text <> cteVazio Then
                strDataTermino = funSQLAjustaDataHora_SQLSemConversao(CDate(mskdtTerminoVigencia.Text))
                glfFundamentoLegalCamposPadrao.CondicaoSQLFundamentoLegal = " (FL.DT_INICIO_VIGENCIA <= " & strDataInicio & " AND "
                glfFundamentoLegalCamposPadrao.CondicaoSQLFundamentoLegal += " (FL.DT_TERMINO_VIGENCIA IS NULL OR FL.DT_TERMINO_VIGENCIA >= " & strDataTermino & ") )"
            Else
                glfFundamentoLegalCamposPadrao.CondicaoSQLFundamentoLegal = " (FL.DT_INICIO_VIGENCIA <= " & strDataInicio & ") "
            End If
        End If

    End Sub

    Private Sub txtnrLei_Leave(sender As Object, e As EventArgs) Handles txtnrLei.Leave
        Call subRestringeVigenciaLeiAutorizativa()
    End Sub

    Private Sub glfFundamentoLegalCamposPadrao_ValidacoesAdicionaisLeaveFundamentoLegal(sender As Object, e As FundamentoLegalPadraoCamposEventArgs) Handles glfFundamentoLegalCamposPadrao.ValidacoesAdicionaisLeaveFundamentoLegal

        If Not funValidaTipoLei_Ementa_DecretoReaberturaCredEspecSuperavitFinanceiro() Then
            e.Mensagem = "Fundamento legal deve ser diferente da Lei de Aprovação do Orçamento e da Lei de Diretrizes Orçamentárias, informado na Aprovação do Orçamento Geral."
            e.CancelaExecucao = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The grid's cursor is moved to the hovered row to read its file name, then restored with
    ''' LoadIndex. This keeps the row the user is editing as the current one.
    ''' </summary>
    Private Sub glfGridArquivo_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridArquivo.FetchToolTip

        glfGridArquivo.Dados.SaveIndex()
        glfGridArquivo.Dados.Index = Row

        Select Case ColumnName
            Case "nmArquivo"
                Value = glfGridArquivo.Dados.FieldByName("nmArquivo").AsString
            Case "idVisualizaArquivo"
                Value = glfGridArquivo.Dados.FieldByName("nmArquivo").AsString
        End Select

        glfGridArquivo.Dados.LoadIndex()

    End Sub

    Private Sub glfGridArquivo_ClickButton(ColumnName As String) Handles glfGridArquivo.ClickButton

        Select Case ColumnName
            Case "nmArquivo"
                ' The chosen file name is upper-cased into the active cell. FileName is then
                ' cleared so the next dialog opens without the previous choice.
                CdFile.ShowOpen()
                glfGridArquivo.PreencheCelulaAtiva(UCase(CdFile.FileName))
                CdFile.FileName = cteVazio
        End Select

    End Sub

    Private Sub trgArquivo_KeyPress(ByRef keyAscii As Short) Handles trgArquivo.KeyPress

        ' Setting the key to zero discards every keystroke, so the file grid can only change
        ' through the button and dialog.
        keyAscii = cteZeroValor

    End Sub

    ''' <summary>
    ''' For a sequence number, the loop scans rows 1 to Count and rejects the value if another row
    ''' already has it. Dates get the same bounds as funValidaTextoJuridicoPublicidade. Setting
    ''' Cancel keeps the bad value from being accepted into the cell.
    ''' </summary>
    Private Sub glfGridPublicidade_ValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGridPublicidade.ValidateCell

        Dim intContador As Short

        Select Case ColumnName
            Case "nrSequencial"
                If Value <> cteVazio Then
                    For intContador = 1 To glfGridPublicidade.Dados.Count
                        glfGridPublicidade.Dados.Index = intContador
                        ' The current row is excluded, so re-entering a row's own number is not
                        ' reported as a duplicate.
                        If glfGridPublicidade.Dados.FieldByName("nrSequencial").AsInteger = Value AndAlso intContador <> Row Then
                            supSMsgBox("Sequência já informada.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                End If
            Case "dtPublicacao"
                If Value <> cteVazio Then
                    If CDate(Value) > mskdtPublicacaoFundamentoLegal.Text Then
                        supSMsgBox("Data de Publicação não pode ser maior que a Data de Publicação do Fundamento Legal (" & mskdtPublicacaoFundamentoLegal.Text & ").", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    ElseIf mskdtLei.Text <> cteVazio Then
                        If CDate(Value) < mskdtLei.Text Then
                            supSMsgBox("Data de Publicação não pode ser menor que a Data de Publicação da Lei Autorizativa (" & mskdtLei.Text & ").", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Paints the view column white so it stands out as a clickable cell in the file grid.
    ''' </summary>
    Private Sub trgArquivo_FetchAttributes(Status As SUGridCellStatusFlags, NotUsed As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle) Handles trgArquivo.FetchAttributes
        If Col = glfGridArquivo.IndiceColuna("idVisualizaArquivo") Then
            BgColor = RGB(255, 255, 255)
        End If
    End Sub

    Private Sub glfGridPublicidade_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridPublicidade.FetchToolTip

        glfGridPublicidade.Dados.SaveIndex()
        glfGridPublicidade.Dados.Index = Row

        Select Case ColumnName
            Case "nmVeiculoComunicacao"
                Value = glfGridPublicidade.Dados.FieldByName("nmVeiculoComunicacao").AsString
            Case "Url"
                Value = glfGridPublicidade.Dados.FieldByName("Url").AsString
        End Select

        glfGridPublicidade.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' Opens the attachment when the view column is clicked. The Finally block restores the grid
    ''' cursor even if viewing throws.
    ''' </summary>
    Private Sub trgArquivo_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean) Handles trgArquivo.ClickOnPoint

        Try

            glfGridArquivo.Dados.SaveIndex()
            glfGridArquivo.Dados.Index = Row


            If Col = glfGridArquivo.IndiceColuna("idVisualizaArquivo") Then
                Call ArquivoVisualiza(glfGridArquivo.Dados.FieldByName("IdArquivoAnexado").AsInteger, glfGridArquivo.Dados.FieldByName("nmArquivo").AsString)
            End If

        Finally
            glfGridArquivo.Dados.LoadIndex()
        End Try

    End Sub

    Private Sub trgPublicidade_FetchAttributes(Status As SUGridCellStatusFlags, NotUsed As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle) Handles trgArquivo.FetchAttributes
        If Col = glfGridPublicidade.IndiceColuna("Url") Then
            BgColor = RGB(255, 255, 255)
        End If
    End Sub

    ''' <summary>
    ''' Clicking the URL column opens a dialog with that row's URL. The dialog is created in a Using
    ''' block and disposed when it closes. Only an OK result writes the edited URL back into the
    ''' row, and the cursor is restored in Finally.
    ''' </summary>
    Private Sub trgPublicidade_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean) Handles trgPublicidade.ClickOnPoint, trgArquivo.ClickOnPoint

        Try

            glfGridPublicidade.Dados.SaveIndex()
            glfGridPublicidade.Dados.Index = Row


            If Col = glfGridPublicidade.IndiceColuna("Url") Then
                Using FundamentoLegalPublicidadeUrlForm As New frmFundamentoLegalPublicidadeUrl()
                    FundamentoLegalPublicidadeUrlForm.Url = glfGridPublicidade.Dados.FieldByName("Url").AsString
                    FundamentoLegalPublicidadeUrlForm.ShowDialog()
                    If FundamentoLegalPublicidadeUrlForm.DialogResult = DialogResult.OK Then
                        glfGridPublicidade.Dados.FieldByName("Url").AsString = FundamentoLegalPublicidadeUrlForm.Url
                    End If
                End Using
            End If

        Finally
            glfGridPublicidade.Dados.LoadIndex()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the contract search for the form's UG, the movement date, the typed year and type code
    ''' 9. A Nothing result means the search was closed without a choice, so both fields keep their
    ''' values.
    ''' </summary>
    Private Sub txtNrContrato_ButtonClick() Handles txtNrContrato.ButtonClick
        Dim args As ArgumentosContratoDTO = FugConsultaContratosArgumentos(mskcdUG.Text, Convert.ToDateTime(VariaveisGlobais.glbDtMovimento), Val(mskDtAnoContrato.Text), 9)
        If args Is Nothing Then Exit Sub
        txtNrContrato.Text = args.NumeroContrato
        mskDtAnoContrato.Text = args.AnoContrato
    End Sub


    ''' <summary>
    ''' As with the validity-start field, a calendar that returns no date sends focus back to the
    ''' field.
    ''' </summary>
    Private Sub mskdtEnvioLegislativo_ButtonClick() Handles mskdtEnvioLegislativo.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtEnvioLegislativo) Then
            supVoltaCampo(mskdtEnvioLegislativo)
            Exit Sub
        End If
    End Sub

    Private Sub mskdtDevolucaoLegislativo_ButtonClick() Handles mskdtDevolucaoLegislativo.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtDevolucaoLegislativo) Then
            supVoltaCampo(mskdtDevolucaoLegislativo)
            Exit Sub
        End If
    End Sub

End Class
