' Handles the attachment grids of a process form: validation, lookup buttons, clicks, cell display
' and icons. All of them work on the shared glfAnexos record set, moving it to the grid row by
' setting Index before reading or writing fields. Lookups for attachment type, TCE event and
' supplier run a shared query routine that returns the chosen key in glbItemSelect. Each caller
' copies that key into the row and then resets it. The selection column also drives
' digital-signature sending: marked rows are checked for status, collected into clsArquivoEnviar
' objects, written to disk and uploaded one by one, and the grid is reloaded at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions
Imports System.IO
Imports [AS].Comum
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.modSUCONTROLS
Imports SUControls
Imports Torravo.LC.modCorrespondencia
Imports [AS].GridPaginada
Imports SUControls.SUGrid
Imports SULibrary
Imports VBLibrary

Partial Public Class frmAnexosLC
    Inherits SUControls.SUForm

    'CONJUNTO DE DOCUMENTOS

    Private Sub trgConsulta_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgConsulta.CellValidate

        ' Any exception from the checks or conversions below is caught at the end of this handler
        ' and shown as a message, so it never leaves the grid event.
        Try

            ' Moves the record set to the edited row, so every FieldByName below reads and writes
            ' that row.
            glfAnexos.Index = Row

            Select Case Col

                Case 3 'Tipo do Arquivo

                    ' For RS databases that store attachments in the database, the row must
                    ' already have a document type; setting Cancel rejects the edit.
                    If glfMetodoGravacao = enuMetodoGravacao.BANCO And glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = 0 And _
                       glbPrefeitura.UF = enuUF.RS Then
                        supSMsgBox("Campo com conteúdo Obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Verificar se a fase do processo condiz com a fase do anexo
                    If CDbl(Value) > 0 Then
                        ' Only positive types are checked against the row's phase (CD_FASE). CDbl
                        ' raises on non-numeric text, and the Catch turns that into an error box.
                        If ValidaFaseProcesso(Value, glfAnexos.FieldByName("CD_FASE").AsInteger) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If glbPrefeitura.UF = enuUF.SC Or glbPrefeitura.UF = enuUF.MG Then
                        Dim cModelo As New clsTipoAnexo
                        ' For SC and MG, the TCE attachment type mapped from CD_TIPO_DOCUMENTO is
                        ' stored on the row. When there is no mapping (0) and sending was on, the
                        ' send flag is cleared and the user is told why.
                        glfAnexos.Fields("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsInteger = clsTipoAnexo.RetornaCdTipoDocAnexoTCE(glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger)
                        If glfAnexos.Fields("CD_TIPO_DOCUMENTO_ANEXO_TCE").AsInteger = 0 AndAlso glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1 Then
                            supSMsgBox("Tipo de Anexo " & glfAnexos.Fields("CD_TIPO_DOCUMENTO").AsInteger & " não possui Tipo de Anexo do TCE/" & glbPrefeitura.sgUF & " informado.", vbInformation)
                            glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                        End If
                        ' MAS-2646: Prevenção de dados inconsistentes e atualização automática do valor de FL_ENVIAR_TCE para o arquivo de anexo
                        If glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0 AndAlso TemTipoAnexoTCE() Then
                            glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1
                        End If
                    End If

                    ' The typed value is written only after every check above passes, so an early
                    ' Exit Sub leaves the row's stored type unchanged.
                    glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = CInt(Value)

                Case 6

                    ' The description is accepted only for rows that already have a file name;
                    ' otherwise the edit is cancelled.
                    If glfAnexos.FieldByName("NM_ARQUIVO").AsString = "" Then
                        Cancel = True
                        Exit Sub
                    Else
                        glfAnexos.FieldByName("DS_DOCUMENTO").AsString = Value
                    End If

            End Select

            trgConsulta.Refresh()

        Catch ex As Exception
            ' The error text is built from the VB Err object rather than from ex.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

    End Sub

    Private Sub trgDocumentos_ButtonClick() Handles trgDocumentos.ButtonClick

        Try

            ' The row and column come from the grid's current cell, because this event passes no
            ' arguments.
            glfAnexos.Index = trgDocumentos.RowIndex

            Select Case trgDocumentos.ColumnIndex

                Case 2 'Tipo do Arquivo

                    'Chama a rotina de consulta
                    Call subConsultaTiposAnexo()

                    'Carrega o conteudo do flat
                    If glbItemSelect <> "" Then
                        ' A non-empty glbItemSelect means the lookup returned a code. The code
                        ' goes into the row and into the visible cell. glbItemSelect is then reset
                        ' so a later lookup cannot reuse it, and TAB moves focus on.
                        glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = CInt(glbItemSelect)
                        trgDocumentos.Text = CStr(glbItemSelect)
                        glbItemSelect = VB6VariantMethods.Null6
                        SendKeys("{TAB}")
                    End If


                Case 5 'Código do Evento

                    ' The event lookup is refused when a type is set but has no FK_TIPO_EVENTO_TCE
                    ' link. Rows with no type yet can still open the lookup.
                    If glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0 And glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = 0 Then
                        supSMsgBox("Este Tipo de Anexo não possui vínculo com Eventos.", vbExclamation)
                        Exit Sub
                    End If

                    ' Testar para garantia que campos fixos já foram peenchido
                    If glfAnexos.FieldByName("CD_FASE").AsInteger = 2 Then
                        subConsultaEventoTCERS(glfEntidade.FieldByName("dtAnoProcesso").AsInteger, glfEntidade.FieldByName("nrProcesso").AsInteger, 0, 0, 0, 0)
                    ElseIf glfAnexos.FieldByName("CD_FASE").AsInteger = 3 Then
                        subConsultaEventoTCERS(glfEntidade.FieldByName("dtAnoProcesso").AsInteger, _
                                               glfEntidade.FieldByName("nrProcesso").AsInteger, _
                                               glfEntidade.FieldByName("ugContrato").AsInteger, _
                                               glfEntidade.FieldByName("dtAnoContrato").AsInteger, _
                                               glfEntidade.FieldByName("nrContrato").AsInteger, 0)
                    ElseIf glfAnexos.FieldByName("CD_FASE").AsInteger = 4 Then
                        subConsultaEventoTCERS(glfEntidade.FieldByName("dtAnoProcesso").AsInteger, _
                                               glfEntidade.FieldByName("nrProcesso").AsInteger, _
                                               glfEntidade.FieldByName("ugContrato").AsInteger, _
                                               glfEntidade.FieldByName("dtAnoContrato").AsInteger, _
                                               glfEntidade.FieldByName("nrContrato").AsInteger, _
                                               glfEntidade.FieldByName("nrTermoAditivo").AsInteger)

                    End If

                    ' Moves back to the clicked row before writing the lookup result into it.
                    glfAnexos.Index = trgDocumentos.RowIndex

                    If glbItemSelect <> "" Then
                        glfAnexos.FieldByName("FK_EVENTO").AsInteger = CInt(glbItemSelect)
                        trgDocumentos.Text = CStr(glbItemSelect)
                        glbItemSelect = VB6VariantMethods.Null6
                        SendKeys("{TAB}")
                    End If


                Case 7 ' Fornecedor

                    ' The supplier lookup is offered only in phase 2; in other phases the click
                    ' does nothing.
                    If Me.glfAnexos.FieldByName("CD_FASE").AsInteger = 2 Then

                        subConsultaProponente()

                        glfAnexos.Index = trgDocumentos.RowIndex
                        If glbItemSelect <> "" Then
                            glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger = CInt(glbItemSelect)
                            trgDocumentos.Text = CStr(glbItemSelect)
                            glbItemSelect = VB6VariantMethods.Null6
                            SendKeys("{TAB}")
                        End If

                    End If

            End Select

            trgDocumentos.Refresh()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the global lookup settings (title, table, columns, SQL, return field, connection and
    ''' empty-result message) and then calls supConsultaTabela, which reads them. The chosen
    ''' supplier code comes back to trgDocumentos_ButtonClick through glbItemSelect.
    ''' </summary>
    Private Sub subConsultaProponente()

        'OS 74486 - Melhoria de desempenho na consulta de proponente
        '----------------------------------------------------------------
        Dim strNomeConsulta As String = ""
        Dim strData As String = ""
        Dim strDefaultSort As String = ""
        Dim inTipoConsultaFornecedor As Double
        '----------------------------------------------------------------

        glbTituloConsulta = "Fornecedor"
        glbNomeTabela = "Proponente"

        'Campo que sera utilizado como retorno no case Else abaixo
        glbRetorno = "cdFornecedor"

        'Limpa as variaveis preenchidas na montagem dinamica
        glbTamanhoColunas = ""

        'OS 74486 - Consulta de proponente rapida
        '======================================================
        'Alterada a montagem do combo de consulta de proponente
        'Verifica o parâmetro inTipoConsultaFornecedor
        inTipoConsultaFornecedor = Val(funLeParametro("inTipoConsultaFornecedor"))

        ' Val returns 0 for a missing or non-numeric parameter, so listing by trade name is what
        ' such values get.
        If inTipoConsultaFornecedor = 0 Then 'Nome Fantasia
            glbNomeColunas = "[Código] [Nome Fantasia]"
            glbCampo = "P.cdFornecedor F.nmFantasia"

            strNomeConsulta = "nmFantasia "
            strDefaultSort = "nmFantasia"
            strData = "nmFantasia"

        ElseIf inTipoConsultaFornecedor = 1 Then 'Razão Social
            glbNomeColunas = "[Código] [Razão Social]"
            glbCampo = "P.cdFornecedor F.nmFornecedor"

            strNomeConsulta = "nmFornecedor "
            strDefaultSort = "nmFornecedor"
            strData = "nmFornecedor"


        ElseIf inTipoConsultaFornecedor = 2 Then 'CNPJ/CPF/Doc. Estrangeiro
            glbNomeColunas = "[Código] [CNPJ/CPF/Doc. Estrangeiro] [Nome Fantasia]"
            glbCampo = "P.cdFornecedor @numCGCCPF F.nmFantasia "

            ' The document is zero-padded to its last 11 digits for individuals (type 1) and 14
            ' for companies (type 2); any other type shows the foreign document instead. For
            ' example, type 1 with nrCGCCPF 1234567890 gives 01234567890.
            strNomeConsulta = " " &
                " (case when inPessoaFisicaJuridica in (1,2) then " &
                "RIGHT(replicate('0', 20) + LTRIM(RTRIM(str(nrCGCCPF, 14))), " &
                "CASE WHEN inPessoaFisicaJuridica = 1 THEN 11 ELSE 14 END) " &
                "else nrDocumentoEstrangeiro end) AS numCGCCPF, "
            strNomeConsulta = strNomeConsulta & "nmFantasia "

            ' Every column used by the CASE expression is listed here, so that it can appear in
            ' the GROUP BY below.
            strData = "nmFantasia, inPessoaFisicaJuridica, nrCGCCPF, " &
                "inPessoaFisicaJuridica, nrDocumentoEstrangeiro"
            strDefaultSort = "numCGCCPF"
        End If

        glbSQL = "SELECT P.cdFornecedor, "
        glbSQL = glbSQL & strNomeConsulta
        '----------------------------------------------------------------

        glbSQL = glbSQL & " FROM Proponente P "

        ' Credenciamento processes take their proponents from the current credential-item view.
        ' Other processes join PROPOSTA, so only proponents with a commercial proposal in this
        ' process are listed, which matches the empty-result message.
        If clsProcesso.IsChamamentoPublicoCredenciamento Then
            glbSQL = glbSQL & " INNER JOIN VW_CREDENCIAMENTO_ITEM_ATUAL VI ON P.ID = VI.ID_PROPONENTE   "
        Else
            glbSQL = glbSQL & " INNER JOIN PROPOSTA PR    "
            glbSQL = glbSQL & " ON P.dtAnoProcesso = PR.dtAnoProcesso "
            glbSQL = glbSQL & " AND P.nrProcesso = PR.nrProcesso "
            glbSQL = glbSQL & " AND P.cdFornecedor = PR.cdFornecedor "
        End If

        glbSQL = glbSQL & " INNER JOIN FORNECEDOR F "
        glbSQL = glbSQL & " ON P.cdFornecedor = F.cdFornecedor"
        ' The process filter sits in the FORNECEDOR join condition. Its integer keys come from
        ' glfEntidade and are joined into the SQL as text.
        glbSQL = glbSQL & " AND P.dtAnoProcesso = " & CStr(glfEntidade.FieldByName("dtAnoProcesso").AsInteger)
        glbSQL = glbSQL & " AND P.nrprocesso = " & CStr(glfEntidade.FieldByName("nrProcesso").AsInteger)
        ' GROUP BY collapses the repeated rows that appear when one proponent matches several
        ' proposals or view rows.
        glbSQL = glbSQL & " GROUP BY" & " P.cdFornecedor, " & strData
        'Fim OS 74486
        '----------------------------------------------------

        glbSQL = glbSQL & " ORDER BY " & strDefaultSort

        glbConnect = glbDataBaseODBC.Connect 'OS 74351

        glbMensagemConsulta = "Não há nenhum proponente com Proposta Comercial cadastrada."

        'Chama a rotina de consulta
        supConsultaTabela()

    End Sub


    ''' <summary>
    ''' Handles single clicks: column 1 toggles selection, columns 17 and 18 toggle flags, column 20
    ''' opens the digital document, and a click on the header row sorts.
    ''' </summary>
    Private Sub trgDocumentos_ClickOnPoint(ByVal Row As Integer, _
                                           ByVal Col As Short, _
                                           ByVal Botao As Short, _
                                           ByRef Cancel As Boolean) Handles trgDocumentos.ClickOnPoint
        Dim mensagem As String = ""
        glfAnexos.Index = Row

        Select Case Col

            Case 1 'Seleciona Todos

                ' Se nao existir arquivo, mantem desmarcado
                If glfAnexos.FieldByName("NM_ARQUIVO").AsString = "" Then
                    ' ASSINALADO holds 0 for rows without a file, 1 for unmarked and 2 for marked.
                    ' A row without a file is forced back to 0 on every click.
                    glfAnexos.FieldByName("ASSINALADO").AsInteger = 0
                    ' Verifica se ja' esta marcado
                ElseIf glfAnexos.FieldByName("ASSINALADO").AsInteger = 1 Then
                    ' Marca
                    glfAnexos.FieldByName("ASSINALADO").AsInteger = 2
                Else
                    ' Desmarca
                    glfAnexos.FieldByName("ASSINALADO").AsInteger = 1
                End If

                ' ################################################################################
                Dim selecionaTodos As Boolean = True

                ' After the toggle, every row is scanned to set the header checkbox, and
                ' SaveIndex/LoadIndex put the cursor back on the clicked row. Rows without a file
                ' are skipped, so when no row has a file the header shows checked.
                glfAnexos.SaveIndex()
                glfAnexos.MoveFirst()
                While glfAnexos.EOF = False

                    If glfAnexos.FieldByName("NM_ARQUIVO").AsString <> "" And _
                    glfAnexos.FieldByName("ASSINALADO").AsInteger <> 2 Then
                        selecionaTodos = False
                    End If

                    glfAnexos.MoveNext()
                End While
                glfAnexos.LoadIndex()

                If selecionaTodos Then
                    picSeleciona.Picture = picChecked.Picture
                Else
                    picSeleciona.Picture = picunChecked.Picture
                End If
                ' ################################################################################

                trgDocumentos.Refresh()

            Case 17 ' IN_PUBLICA_TB

                'Alterna o valor de Exibição
                If glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger = 0 Then
                    glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger = 1
                Else
                    glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger = 0
                End If

                trgDocumentos.Refresh()

            Case 18 ' FL_ENVIAR_TCE

                'Alterna o valor de Envio no TCE
                If glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0 Then
                    ' The flag is set to 1 first. If funValidaFL_ENVIAR_TCE rejects it, the flag
                    ' goes back to 0 and the returned message is shown, but only when it is
                    ' non-empty.
                    glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1
                    If glbPrefeitura.UF = enuUF.RS Then
                        If Not funValidaFL_ENVIAR_TCE(mensagem) Then
                            If mensagem <> "" Then
                                supSMsgBox(mensagem, vbExclamation)
                            End If
                            glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                            Exit Sub
                        End If
                    ElseIf glbPrefeitura.UF = enuUF.MG Then
                        ' Verifica envio TCE selecionado e agrupamento TCE nao informado
                        TemTipoAnexoTCE()
                    End If
                Else
                    glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 0
                End If

                trgDocumentos.Refresh()

            Case 20

                If glfAnexos.FieldByName("ID_DOCUMENTODIGITAL").AsInteger <> 0 Then
                    ' BeginInvoke queues the viewer call so it runs after this click handler
                    ' returns. Only rows linked to a digital document react.
                    BeginInvoke(Sub() VisualizarDocumentoDigital())
                End If

            Case Else

                'Botao utilizado para ordenar o flat
                If Row = 0 Then
                    ' Row 0 is the header. Focus is cycled through the button bar and the grid
                    ' before ClassificaArray sorts by the clicked column.
                    trgDocumentos.ColumnScrollbar(2) = csNone
                    supVoltaCampo(sbbButtonBar)
                    supVoltaCampo(trgDocumentos)

                    Call ClassificaArray(Col)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Checks that something is selected and that the municipality has an IBGE code. Asks for
    ''' confirmation when a marked document is finished or awaiting signatures, then sends each
    ''' collected attachment for signature under a progress window.
    ''' </summary>
    Private Sub EnviarDocumentoParaAssinarDigitalmente()

        Dim glfMunicipio As New clsMunicipio()

        If Not ExisteDocumentoSelecionado() Then
            modTrataErrosCompat.LancaMsgInterrupcao("Nenhum documento selecionado para enviar.")
        End If

        If Not ValidaCodigoIBGE(glfMunicipio) Then
            modTrataErrosCompat.LancaMsgInterrupcao(MSGDocumentoDigitalIBGEInvalido)
        End If

        ' Answering No stops before anything is collected or sent.
        If ExisteDocumentoDigitalFinalizadoOuAguardandoAssinatura() Then

            Dim msg As MsgBoxResult = supFMsgBox(MSGDocumentoDigitalStatusInvalido, MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If msg = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Using barraProgresso As New frmASGenericProgress("Envio de Documentos")
            barraProgresso.Status("Preparando...")

            Dim listaArquivosEnviar As List(Of clsArquivoEnviar) = New List(Of clsArquivoEnviar)()

            ' Each callback reads the current glfAnexos row into a new clsArquivoEnviar, so the
            ' whole list is built before any sending starts.
            Controller.PercorrerAnexos(
                Sub()
                    Dim arq = New clsArquivoEnviar()

                    arq.CarregaDadosAnexo(Me.glfAnexos)
                    listaArquivosEnviar.Add(arq)
                End Sub)

            Try
                For Each mdl In listaArquivosEnviar
                    barraProgresso.Status("Enviando documento " & mdl.NomeArquivo)

                    ' Documents still awaiting signatures or processing are cancelled before the
                    ' file is sent again.
                    If {EnumStatusDocumentoDigital.AguardandoAssinaturas, EnumStatusDocumentoDigital.Processando}.Contains(mdl.Status) Then
                        Controller.EventoDocumentoDigital(mdl.NomeArquivo, Sub() mdl.CancelarDocumentoDigital())
                    End If

                    ' The stored attachment, identified by IDDocumento and its Compactado flag, is
                    ' written to a directory, and the returned full path is uploaded under the
                    ' name file.pdf.
                    Dim fullFileName = LeDocumentoEGravaNoDiretorio(mdl.IDDocumento, mdl.Compactado)

                    Controller.EventoDocumentoDigital(mdl.NomeArquivo,
                        Sub()
                            EnviarArquivoParaAssinatura(fullFileName, "file.pdf", mdl.IDDocumento)
                        End Sub)

                Next
            Finally
                ' The grid is reloaded with its marks kept even when a send throws. Because there
                ' is no Catch, the success message below is reached only when no exception leaves
                ' the loop.
                Controller.RecarregarGridMantendoMarcacao()
            End Try

        End Using
        clsMsg.Informacao("Documento(s) transmitido(s) com sucesso.")
    End Sub

    Private Function ValidaExtensaoDoArquivo(ByVal NomeDoArquivo As String) As Boolean
        ' The name is lower-cased before matching, so Ata.PDF matches. The pattern is anchored
        ' only at the end of the name.
        Return Regex.IsMatch(NomeDoArquivo.ToLower(), "([a-zA-Z0-9\s_\\.\-\(\):])+(.pdf)$")
    End Function

    Private Function ValidaCodigoIBGE(glfMunicipio As clsMunicipio) As Boolean
        ' Returns False when the glbPrefeitura municipality is not found or when its IBGE code is
        ' not positive.
        If (Not glfMunicipio.Busca(glbPrefeitura.cdMunicipio, glbPrefeitura.cdPais, glbPrefeitura.cdUF)) Then
            Return False
        End If

        Return glfMunicipio.CodigoIBGE > 0
    End Function

    ''' <summary>
    ''' Reads the signers of a contract or amendment. Valid signers are returned, and each invalid
    ''' one adds a line to msgValidacao, so the caller gets both. An empty list with no added lines
    ''' means the query returned no rows.
    ''' </summary>
    Private Function CarregarAssinantes(ByVal contrato As Integer, ByVal idTermoAditivo As Integer, msgValidacao As Text.StringBuilder) As List(Of clsEnvioDocumentoDigital.clsAssinantes)
        Dim assinantes As New List(Of clsEnvioDocumentoDigital.clsAssinantes)

        Using qryResultado As clsQuery = clsQuery.NewRaw
            qryResultado.SQL = clsContratoAssinanteRepository.RetornaSqlConsultaAssinantesPorContrato(contrato, idTermoAditivo)
            qryResultado.Open()

            qryResultado.Iterate(
                Sub()
                    ' Somente consulta assinante se o email do contrato for preenchido
                    ' tb essa rotina somente é executada para documentos do tipo contrato 
                    ' ver @See enumDocumentoDigital
                    Dim assinante As New clsEnvioDocumentoDigital.clsAssinantes
                    assinante.NomeCompleto = qryResultado.Field("nmAssinante").AsString
                    assinante.Email = qryResultado.Field("nmEmailAssinante").AsString
                    assinante.SequenciaAssinatura = qryResultado.Field("inSequencia").AsInteger

                    If assinante.EhValido() Then
                        assinantes.Add(assinante)
                    Else
                        msgValidacao.AppendLine($"Dados invalidos para o assinante: {assinante.NomeCompleto}")
                    End If
                End Sub)
        End Using

        Return assinantes
    End Function

    ''' <summary>
    ''' Verificar se existe algum documento já finalizado que já foi enviado para o ambiente de coleta de assinaturas
    ''' </summary>
    Private Function ExisteDocumentoDigitalFinalizadoOuAguardandoAssinatura() As Boolean

        ' Looks only at rows that have a file and are marked (ASSINALADO = 2). The cursor is not
        ' restored: it stays on the first match, or past the last row when there is none.
        If glfAnexos.Count > 0 Then

            glfAnexos.MoveFirst()

            While Not glfAnexos.EOF
                If Not glfAnexos.FieldByName("NM_ARQUIVO").AsString = "" And glfAnexos.FieldByName("ASSINALADO").AsInteger = 2 Then

                    'Se o documento digital já foi uploaded
                    If glfAnexos.FieldByName("STATUS").AsInteger = EnumStatusDocumentoDigital.Finalizado Or glfAnexos.FieldByName("STATUS").AsInteger = EnumStatusDocumentoDigital.AguardandoAssinaturas Then
                        Return True
                    End If
                End If
                glfAnexos.MoveNext()
            End While

        End If

        Return False

    End Function

    Private Sub trgDocumentos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDocumentos.Fetch

        ' Returns the display text for each cell, after moving the record set to the requested
        ' row.
        glfAnexos.Index = Row

        Select Case Col

            Case 1 'Seleciona Todos

                Value = glfAnexos.FieldByName("ASSINALADO").AsInteger

            Case 2 'Tipo do Arquivo

                ' A type of 0 returns Nothing, so a row without a type shows a blank cell instead
                ' of 0.
                Value = If(glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = 0, Nothing, CObj(glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger))

            Case 3 'Descricao do Tipo

                Value = glfAnexos.FieldByName("DS_TIPO_DOCUMENTO").AsString

            Case 4 'Descricao da Fase TCE

                Value = glfAnexos.FieldByName("DS_FASE_TCE").AsString

            Case 7 'Fornecedores
                Value = glfAnexos.FieldByName("CD_FORNECEDOR").AsInteger

            Case 5 'Código do Evento
                Value = glfAnexos.FieldByName("FK_EVENTO").AsInteger

            Case 6 'Descricao do Evento
                Value = glfAnexos.FieldByName("DS_EVENTO").AsString

            Case 8 'Nome do Documento
                Value = glfAnexos.FieldByName("DS_DOCUMENTO").AsString

            Case 9 'Nome do Arquivo
                Value = glfAnexos.FieldByName("NM_ARQUIVO").AsString

            Case 10 'Extensao do Arquivo
                Value = glfAnexos.FieldByName("DS_EXTENSAO").AsString

            Case 11
                ' Dates use the dd/MM/yyyy HH:mm pattern, with 24-hour hours.
                Value = glfAnexos.FieldByName("DT_ARQUIVO").AsDate.ToString("dd/MM/yyyy HH:mm")

            Case 12
                Value = glfAnexos.FieldByName("NR_TAMANHO").AsInteger

            Case 13
                Value = glfAnexos.FieldByName("DT_INCLUSAO").AsDate.ToString("dd/MM/yyyy HH:mm")

            Case 14 'Nome do Arquivo
                Value = glfAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString

            Case 15
                Value = glfAnexos.FieldByName("CD_USUARIO").AsInteger

            Case 16
                Value = glfAnexos.FieldByName("DT_GRAVACAO").AsString

            Case 17 ' IN_PUBLICA_TB
                Value = glfAnexos.FieldByName("IN_PUBLICA_TB").AsInteger

            Case 18 ' FL_ENVIAR_TCE
                Value = glfAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger

            Case 19
                ' The numeric status is shown as its label.
                Value = DescricaoStatus(glfAnexos.FieldByName("STATUS").AsInteger)
            Case 20
                ' Column 20 has no stored value; clicks on it are handled in
                ' trgDocumentos_ClickOnPoint.
                Value = 0
        End Select

    End Sub

    Private Function DescricaoStatus(codigo As Integer) As String
        Dim status As String

        ' Codes outside the six known statuses return an empty string, so the status column shows
        ' blank.
        If EnumStatusDocumentoDigital.AguardandoAssinaturas = codigo Then
            status = "Aguardando Assinaturas"
        ElseIf EnumStatusDocumentoDigital.AguardandoAssinantes = codigo Then
            status = "Aguardando Assinantes"
        ElseIf EnumStatusDocumentoDigital.Finalizado = codigo Then
            status = "Finalizado"
        ElseIf EnumStatusDocumentoDigital.Processando = codigo Then
            status = "Processando"
        ElseIf EnumStatusDocumentoDigital.Arquivado = codigo Then
            status = "Arquivado"
        ElseIf EnumStatusDocumentoDigital.Cancelado = codigo Then
            status = "Cancelado"
        Else
            status = String.Empty
        End If

        Return status
    End Function


    Private Sub trgDocumentos_FetchPicture(ByVal Row As Integer,
                                           ByVal Col As Short,
                                           ByRef wPicture As Image) Handles trgDocumentos.FetchPicture
        Dim strIcone As String = ""

        'Busca a figura do arquivo do flat, para o icone do documento.
        If Col = 10 Then 'coluna extensao
            ' Only the extension column gets a picture: the row's icon file is prepared and then
            ' loaded through picIconeAssociado.
            strIcone = criaArquivoIcone(Row)
            wPicture = funCarregaIcone(strIcone, picIconeAssociado)
        End If

    End Sub

End Class
