' Confirms the posting of a contract or convênio: the caller fills the Data container, and
' ChamaTela shows this form modally and returns True only after a successful save. subPreencheTela
' loads the container into the controls. The Leave handlers then validate each field against the
' movement database in a chain: contract number, then cdContrato_Leave, then the termo aditivo
' lookup, then NrContratoSuperior_Leave. Lookup buttons pass their query through shared globals
' (glbSQL, glbNomeTabela, glbCampo, glbRetorno…) to sugConsultaTabela and read the chosen row back
' from glbItemSelect. Grava writes the edited values into the same container that the caller reads
' after the form closes.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Support
Imports VBLibrary.VB6
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Imports Torravo.CP.Consultas

Partial Public Class frmContabilizaConvenioContrato
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Result flag read by ChamaTela: ChamaTela sets it to 0 before showing the form, and only
    ''' Grava sets it to 1, after funPodeGravar passes.
    ''' </summary>
    Private glfStatus As Short
    ''' <summary>
    ''' Parsed movement date filled by supValidaData in mskdtMovimento_Leave; every later check in
    ''' that handler compares against this value, not against the container's dtMovimento.
    ''' </summary>
    Private glfdtMovimento As Date
    ''' <summary>
    ''' Created in Form_Load over the year, contract number and termo aditivo boxes.
    ''' </summary>
    Private glfPesquisaContrato As PesquisaContrato

#Region "Dados"
    ''' <summary>
    ''' Backing store for cDados; stays Nothing until the first access builds it.
    ''' </summary>
    Private pq As clsContainer
    ''' <summary>
    ''' Lets the caller reach the same container before ChamaTela (to set the inputs) and after it
    ''' (to read what Grava wrote back).
    ''' </summary>
    Public ReadOnly Property Data As clsContainer
        Get
            Return Me.cDados
        End Get
    End Property

    ''' <summary>
    ''' Builds the container lazily on first use. It declares the field layout and then inserts a
    ''' single record, so every FieldByName call in this form works on that one record. Fields such
    ''' as cdUnidadeGestora, idEventoEngrenagem, InsereRegistro and idTipoTelaChamadora are only
    ''' read here. cdHistoricoPadrao, dsComplemento and the contract identifiers are written by
    ''' Grava.
    ''' </summary>
    Private ReadOnly Property cDados As clsContainer
        Get
            If pq Is Nothing Then
                pq = New clsContainer
                pq.AddField("cdUnidadeGestora", enuContainerDataType.dtInteger)
                pq.AddField("dtAnoContratoInicial", enuContainerDataType.dtInteger)
                pq.AddField("nrContratoInicial", enuContainerDataType.dtString)
                pq.AddField("nrTermoAditivo", enuContainerDataType.dtString)
                pq.AddField("cdHistoricoPadrao", enuContainerDataType.dtInteger)
                pq.AddField("cdContaDebito", enuContainerDataType.dtInteger)
                pq.AddField("cdContaCredito", enuContainerDataType.dtInteger)
                pq.AddField("dsComplemento", enuContainerDataType.dtString)
                pq.AddField("InsereRegistro", enuContainerDataType.dtBoolean)
                pq.AddField("idEventoEngrenagem", enuContainerDataType.dtInteger)
                pq.AddField("vlContabilizar", enuContainerDataType.dtDouble)
                pq.AddField("dtMovimento", enuContainerDataType.dtDate)
                pq.AddField("dtAssinatura", enuContainerDataType.dtDate)
                pq.AddField("ReduzValor", enuContainerDataType.dtBoolean)
                pq.AddField("dtAnoTermoAditivo", enuContainerDataType.dtInteger)
                pq.AddField("idInformarContasContabilizacao", enuContainerDataType.dtInteger)
                pq.AddField("idTipoTelaChamadora", enuContainerDataType.dtInteger)
                ' The record is inserted only after every field exists, so it carries all the
                ' columns declared above; later accesses reuse this same record.
                pq.Insert()
            End If
            Return pq
        End Get
    End Property
#End Region

#Region "Inicializações"
    Private Sub Form_Load() Handles MyBase.Load

        ' Sets the global function id before the shared helpers below run on this form.
        glbContextIDFuncao = 3883

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        ' Created once the designer controls exist, so it wraps the live year, number and termo
        ' aditivo boxes.
        Me.glfPesquisaContrato = New PesquisaContrato(Me.mskcdContrato, Me.mskDtAno, Me.txtNrContratoSuperior)

    End Sub

    ''' <summary>
    ''' Resets the contract boxes and refills them from the container. It picks the captions and
    ''' complement text by caller type, decides whether the movement date is fixed or editable by
    ''' event code, and shows the amount to post. Both ChamaTela and the Limpa button call it, so
    ''' "clear" really means "restore the caller's values".
    ''' </summary>
    Private Sub subPreencheTela()

        Me.mskDtAno.Text = ""
        Me.mskcdContrato.Text = ""
        Me.txtNrContratoSuperior.Text = ""

        ' A year above zero means the caller supplied the contract. The frame is then locked so
        ' the user cannot switch to another contract; otherwise the boxes stay blank for manual
        ' entry.
        If Me.cDados.FieldByName("dtAnoContratoInicial").AsInteger > 0 Then

            Me.mskDtAno.Text = Me.cDados.FieldByName("dtAnoContratoInicial").AsInteger
            Me.mskcdContrato.Text = Me.cDados.FieldByName("nrContratoInicial").AsString
            Me.txtNrContratoSuperior.Text = Me.cDados.FieldByName("nrTermoAditivo").AsString

            ' The termo aditivo box is shown only when the caller passed a non-blank termo.
            ' funPodeGravar requires the termo only while the box is visible.
            txtNrContratoSuperior.Visible = Trim(Me.txtNrContratoSuperior.Text) <> ""
            Me.fraContrato.Enabled = False

            ' Caller type 2 switches the captions to convênio wording. Other handlers test whether
            ' the year caption contains "Contrato" to choose between the contract and convênio
            ' tables, so this caption change is what sends them to the convênio tables.
            If Me.cDados.FieldByName("idTipoTelaChamadora").AsInteger = 2 Then

                Me.fraContrato.Caption = "Dados do Convênio"
                Me.mskDtAno.Caption = "Ano do Convênio:"
                Me.mskcdContrato.Caption = "Número do Convênio:"

                ' With number 15 and termo 3, the complement reads "Convênio: 15 - Ano: <year> -
                ' Termo Aditivo: 3". With a blank termo, the termo part is omitted.
                Me.txtComplHistorico.Text = "Convênio: " & Me.mskcdContrato.Text & " - " & _
                                            "Ano: " & Me.mskDtAno.Text & _
                                            If(Trim(Me.txtNrContratoSuperior.Text) <> "", " - Termo Aditivo: " & Me.txtNrContratoSuperior.Text, "")
            Else

                ' Same pattern as the convênio text, plus " (redução de valor)" when ReduzValor is
                ' set. That suffix appears only for contracts.
                Me.txtComplHistorico.Text = "Contrato: " & Me.mskcdContrato.Text & " - " & _
                                            "Ano: " & Me.mskDtAno.Text & _
                                            If(Trim(Me.txtNrContratoSuperior.Text) <> "", " - Termo Aditivo: " & Me.txtNrContratoSuperior.Text, "") & _
                                            If(Me.cDados.FieldByName("ReduzValor").AsBoolean, " (redução de valor)", "")

            End If

        End If

        ' Event codes 93 and 94 force the caller's movement date and lock the box. Any other code
        ' leaves the date editable.
        If Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 93 OrElse Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 94 Then

            Me.mskDtMovimento.Text = VB6Methods.Format6(Me.cDados.FieldByName("dtMovimento").AsDate, "dd/mm/yyyy")
            Me.mskDtMovimento.Enabled = False

        Else

            Me.mskDtMovimento.Enabled = True

            ' Outside SP and RO, the signing date is proposed as the movement date, but only when
            ' funVerificaMesBloqueado returns True for the signing month. Called with False as its
            ' last argument, its True result here only triggers the prefill.
            If glbUFPrefeitura <> "SP" AndAlso glbUFPrefeitura <> "RO" Then

                If funVerificaMesBloqueado(Me.cDados.FieldByName("cdUnidadeGestora").AsString, Month(Me.cDados.FieldByName("dtAssinatura").AsDate), Me.cDados.FieldByName("dtAssinatura").AsDate, False) Then

                    Me.mskDtMovimento.Text = VB6Methods.Format6(Me.cDados.FieldByName("dtAssinatura").AsDate, "dd/mm/yyyy")

                End If

            End If

            ' Puts focus back on the date box so its Enter and Leave handlers run before the user
            ' moves on.
            Call subVoltaCampo(Me.mskDtMovimento)

        End If

        ' The pattern groups thousands and always shows two decimals, so 1234.5 shows as 1,234.50
        ' in the pattern's notation, and zero shows as 0.00.
        Me.lblvlACompensar.Caption = VB6Methods.Format6(Me.cDados.FieldByName("vlContabilizar").AsCurrency, "###,###,###,##0.00")

    End Sub
#End Region

#Region "CHAMA TELA"
    ''' <summary>
    ''' Entry point for the caller. It resets the status, fills the screen and blocks on the modal
    ''' Show. It returns True only if Grava set the status to 1; closing the form any other way
    ''' leaves the Boolean default of False.
    ''' </summary>
    Public Function ChamaTela() As Boolean

        Me.glfStatus = 0

        Call subPreencheTela()

        ' Show(1) is modal, so the status test below runs only after Grava or a close has unloaded
        ' the form.
        Me.Show(1)

        If Me.glfStatus = 1 Then ChamaTela = True

    End Function
#End Region

#Region "NR_CONTRATO INICIAL"
    ''' <summary>
    ''' Opens the lookup grid for contracts or convênios, chosen by whether the year caption
    ''' contains "Contrato". The list is filtered by the caller's unidade gestora and, when a year
    ''' is typed, by that year. A chosen row fills both the number and the year.
    ''' </summary>
    Private Sub mskcdContrato_ButtonClick() Handles mskcdContrato.ButtonClick

        Try
            ' Platform 1 queries by database name with an empty connect string. Any other platform
            ' uses the ODBC connection string and clears the name.
            If glbPlataforma <> 1 Then

                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""

            Else

                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto

            End If

            If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                glbTituloConsulta = "Contratos"
                glbNomeTabela = "ContratoInicial"

                ' The headings, field list and widths are space-separated and match by position:
                ' six headings, six fields and six widths. glbRetorno names the two columns
                ' returned, number first and then year.
                glbNomeColunas = "[Número] [Ano] [Tipo Convênio] [Descrição] [Assinatura] [Término]"
                glbCampo = "@NrContratoInicial dtAnoContratoInicial nmTipoContratacao dsObjeto dtAssinatura dtTermino"
                glbRetorno = "NrContratoInicial dtAnoContratoInicial"
                glbTamanhoColunas = "16 12 18 50 14 14"

                glbSQL = "SELECT * FROM ContratoInicial"
                glbSQL = glbSQL & " INNER JOIN TipoContratacao ON ContratoInicial.cdTipoContratacao = TipoContratacao.cdTipoContratacao"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger

                ' Val of a blank year is 0, so no year filter is added and every year for the
                ' unidade is listed.
                If Val(Me.mskDtAno.Text) > 0 Then
                    glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                End If

                glbSQL = glbSQL & " ORDER BY ContratoInicial.NrContratoInicial, ContratoInicial.dtAnoContratoInicial"

            Else

                glbTituloConsulta = "Convênios"
                glbNomeTabela = "ConvenioInicial"

                glbNomeColunas = "[Número] [Ano] [Tipo Convênio] [Descrição] [dtAssinatura] [dtTermino]"
                glbCampo = "@nrConvenioInicial dtAnoConvenioInicial nmTipoConvenio dsObjeto dtAssinatura dtTermino"
                glbRetorno = "nrConvenioInicial dtAnoConvenioInicial"
                glbTamanhoColunas = "16 12 18 50 14 14"

                glbSQL = "SELECT * FROM ConvenioInicial"
                glbSQL = glbSQL & " INNER JOIN TipoConvenio ON ConvenioInicial.cdTipoConvenio = TipoConvenio.cdTipoConvenio"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger

                If Val(Me.mskDtAno.Text) > 0 Then
                    glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & Val(Me.mskDtAno.Text)
                End If

                glbSQL = glbSQL & " ORDER BY ConvenioInicial.nrConvenioInicial, ConvenioInicial.dtAnoConvenioInicial"

            End If

            'Chama consulta SQL
            Call sugConsultaTabela(glbSQL)

            ' An empty glbItemSelect means the user closed the grid without choosing a row.
            If glbItemSelect <> "" Then

                ' The number is taken with supRetiraRetorno before glbItemSelect is read as the
                ' year, matching the number-then-year order declared in glbRetorno.
                Me.mskcdContrato.Text = supRetiraRetorno()
                Me.mskDtAno.Text = CType(glbItemSelect, String)

                ' The TAB moves focus out of the number box, so its Leave handler validates the
                ' chosen contract.
                Call SendKeys("{TAB}")

            End If

        Catch e As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the number box. It requires a year whenever a number is present, and
    ''' it clears the number if no year is supplied. Full validation is delegated to
    ''' cdContrato_Leave only when the number is filled.
    ''' </summary>
    Private Sub mskcdContrato_Leave() Handles mskcdContrato.Leave

        If supValidaCampo(Me.mskcdContrato) = True Then

            ' With no year yet, the year box is enabled so the user can provide it. If
            ' supCampoPreenchido reports it empty, the number is dropped.
            If Val(Me.mskDtAno.Text) = 0 Then

                Me.mskDtAno.Enabled = True

                If supCampoPreenchido(Me.mskDtAno) = False Then

                    Me.mskcdContrato.Text = ""
                    Exit Sub

                End If

            End If

            If supCampoPreenchido(Me.mskcdContrato) Then
                Call cdContrato_Leave()
            End If

        End If

    End Sub
#End Region

#Region "CÓDIGO HISTÓRICO"
    ''' <summary>
    ''' fugConsultaHistoricoPadrao returns the chosen code through its argument. A True result
    ''' copies the code to the box and advances focus.
    ''' </summary>
    Private Sub mskcdHistorico_ButtonClick() Handles mskcdHistorico.ButtonClick

        Dim vldHistorico As Short

        If fugConsultaHistoricoPadrao(vldHistorico) Then

            Me.mskcdHistorico.Text = vldHistorico

            Call supProximoCampo(Me)

        End If

    End Sub

    ''' <summary>
    ''' Replaces a blank history code, or any code above 400, with the default for the event. Event
    ''' 91 gives 800 when InsereRegistro is set and 805 otherwise; 93 gives 802 and 94 gives 804.
    ''' For example, a typed 450 under event 93 becomes 802, while 450 under any other event is
    ''' kept. Because the defaults are above 400, calling this again recomputes the same default.
    ''' </summary>
    Private Sub subPreencheHistoricoPadrao()

        If Val(Me.mskcdHistorico.Text) = 0 Or Val(Me.mskcdHistorico.Text) > 400 Then

            If Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 91 Then

                Me.mskcdHistorico.Text = If(CBool(Me.cDados.FieldByName("InsereRegistro").Value), 800, 805)

            ElseIf Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 93 Then

                Me.mskcdHistorico.Text = 802

            ElseIf Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 94 Then

                Me.mskcdHistorico.Text = 804

            End If

            ' A zero code left by an event without a default is blanked, so the filled-field check
            ' in funPodeGravar fails instead of accepting 0.
            If Val(Me.mskcdHistorico.Text) = 0 Then
                Me.mskcdHistorico.Text = ""
            End If

        End If

        ' A non-zero code is looked up for its description. If the description comes back empty,
        ' focus returns to the box so an unknown code cannot be left in place.
        If Val(Me.mskcdHistorico.Text) <> 0 Then

            Me.mskcdHistorico.Description = funBuscaHistoricoPadrao(Me.mskcdHistorico.Text)

            If Me.mskcdHistorico.Description = "" Then
                Call supVoltaCampo(Me.mskcdHistorico)
            End If

        End If

    End Sub

    Private Sub mskcdHistorico_Leave() Handles mskcdHistorico.Leave

        If supValidaCampo(Me.mskcdHistorico) Then
            Call subPreencheHistoricoPadrao()
        End If

    End Sub
#End Region

#Region "DATA MOVIMENTO"
    Private Sub mskdtMovimento_ButtonClick() Handles mskDtMovimento.ButtonClick

        ' A False result from the calendar sends focus back to the date box.
        If fugMostraTelaCalendario(Me, Me.mskDtMovimento) = False Then Call supVoltaCampo(Me.mskDtMovimento)

    End Sub

    ''' <summary>
    ''' Proposes a default date on entry only when the box is blank, so a date the user typed or
    ''' subPreencheTela set is kept.
    ''' </summary>
    Private Sub mskdtMovimento_Enter() Handles mskDtMovimento.Enter

        If Trim(Me.mskDtMovimento.Text) = "" Then
            Me.mskDtMovimento.Text = funRetornaDtMovimento(Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, glbDtMovimento)
        End If

    End Sub

    ''' <summary>
    ''' Validates the typed movement date in a fixed order: parse, expiration date, year of the
    ''' exercise, last contract movement, an earlier-date confirmation, the month check, then the
    ''' contract's vigência. Any rejection returns focus and exits. Only a date that passes every
    ''' check locks the box at the end.
    ''' </summary>
    Private Sub mskdtMovimento_Leave() Handles mskDtMovimento.Leave

        Dim vldtTermino As Date
        Dim vlrsContratoInicial As DAORecordset, vlrsContratoInicialMovimento As DAORecordset, vlrsMovimentoBloqueado As DAORecordset
        Dim vlblnVigenciaEncerrada As Boolean

        If supValidaCampo(Me.mskDtMovimento) Then

            If supCampoPreenchido(Me.mskDtMovimento) Then

                'valida data
                If supValidaData(Me.mskDtMovimento, Me.glfdtMovimento) = False Then
                    ' supValidaData both validates the text and stores the parsed date in
                    ' glfdtMovimento, which all later checks use.
                    Call supVoltaCampo(Me.mskDtMovimento)
                    Exit Sub
                End If

                ' DateDiff counts days from the movement date to glbDataExpiracao. A movement 10
                ' days past expiration gives -10 and is rejected; a movement on the expiration day
                ' gives 0 and passes.
                If (VB6VariantMethods.DateDiff6("d", Me.glfdtMovimento, glbDataExpiracao) < 0) Then

                    Call supSMsgBox("M1600 - Data do Movimento maior que Data Expiração!", vbExclamation)
                    Call supVoltaCampo(Me.mskDtMovimento)
                    Exit Sub

                End If

                ' The movement must fall in the same calendar year as glbDtMovimento.
                If Year(Me.glfdtMovimento) <> Year(glbDtMovimento) Then

                    Call supSMsgBox("M1605 - Ano de movimento diferente do exercício!", vbExclamation)
                    Call supVoltaCampo(Me.mskDtMovimento)
                    Exit Sub

                End If

                ' Not binds tighter than And, so this runs only when InsereRegistro is false and
                ' the caller type is not 2. It rejects a date earlier than the latest movement
                ' already recorded for this contract.
                If Not Me.cDados.FieldByName("InsereRegistro").Value And Me.cDados.FieldByName("idTipoTelaChamadora").AsInteger <> 2 Then

                    glbSQL = "SELECT MAX(dtMovimento) dtMovimento FROM DATAVIEW_MOVIMENTO_CONTRATO"
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                    glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                    glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)

                    ' If the recordset cannot be created, the handler exits without locking the
                    ' box, so the date is checked again on the next leave.
                    If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoInicialMovimento) Then Exit Sub

                    ' A positive day count means the stored latest movement is after the typed
                    ' date. For example, 3 days later gives 3, and the date is rejected. A NULL
                    ' maximum (no movements yet) skips the check.
                    If vlrsContratoInicialMovimento.EOF = False And Not IsNull(vlrsContratoInicialMovimento("dtMovimento").Value) AndAlso VB6VariantMethods.DateDiff6("d", Me.glfdtMovimento, vlrsContratoInicialMovimento("dtMovimento").Value) > 0 Then

                        Call supSMsgBox("M1605 - Data da Alteração do Contrato inferior a Data do Contrato" + " (" + VB6Methods.Format6(vlrsContratoInicialMovimento("dtMovimento").Value, "DD/MM/YYYY") + ")!", vbExclamation)
                        vlrsContratoInicialMovimento.Close()
                        Call supVoltaCampo(Me.mskDtMovimento)
                        Exit Sub

                    End If

                    vlrsContratoInicialMovimento.Close()

                End If

                ' A date before glbDtMovimento is allowed only after the user answers Yes.
                If VB6VariantMethods.DateDiff6("d", Me.glfdtMovimento, glbDtMovimento) > 0 Then

                    If supFMsgBox("M0052 - Data Anterior, Confirma?", vbQuestion + vbYesNo) = vbNo Then
                        Call supVoltaCampo(Me.mskDtMovimento)
                        Exit Sub
                    End If

                End If

                ' Called with True as its last argument, a False result rejects the date. Compare
                ' subPreencheTela, which calls the same function with False to decide on a
                ' prefill.
                If Not funVerificaMesBloqueado(Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, Month(Me.glfdtMovimento), Me.glfdtMovimento, True) Then
                    Call supVoltaCampo(Me.mskDtMovimento)
                    Exit Sub
                End If

                ' Vigência checks run only for events 91 and 93 and read the ContratoInicial
                ' tables. If no contract row is found, these checks are skipped.
                If Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 91 Or Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 93 Then

                    glbSQL = "SELECT * FROM ContratoInicial"
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                    glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                    glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)

                    If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoInicial) Then Exit Sub

                    If vlrsContratoInicial.EOF = False Then

                        'busca vigência inicial do contrato
                        If VB6VariantMethods.DateDiff6("d", Me.glfdtMovimento, vlrsContratoInicial("dtInicioVigencia").Value) > 0 Then

                            ' The movement date falls before the start of vigência; the user can
                            ' still accept it with Yes.
                            If supFMsgBox("Data do movimento inferior a Data de Início da Vigência do Contrato" + " (" + VB6Methods.Format6(vlrsContratoInicial("dtInicioVigencia").Value, "DD/MM/YYYY") + ")!" + vbCrLf + vbCrLf + "Confirma?", vbQuestion + vbYesNo) = vbNo Then

                                vlrsContratoInicial.Close()

                                Call supVoltaCampo(Me.mskDtMovimento)
                                Exit Sub

                            End If

                        End If

                        'busca vigência final do contrato incial
                        vldtTermino = vlrsContratoInicial("dtTermino").Value

                        'localiza vigência final do último termo aditivo
                        glbSQL = "SELECT Max(dtTermino) as DtTerminoTermo FROM TermosAditivosContrato"
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                        glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                        glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)

                        'Verifica se existem contrato/termos aditivos cadastrados
                        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoInicialMovimento) Then
                            vlrsContratoInicial.Close()
                            Exit Sub
                        End If

                        ' The latest termo aditivo end date, when present, replaces the original
                        ' contract's end date. Without any termos, vldtTermino keeps the dtTermino
                        ' of ContratoInicial.
                        If vlrsContratoInicialMovimento.EOF = False AndAlso IsNull(vlrsContratoInicialMovimento("dtTerminoTermo").Value) = False Then
                            vldtTermino = vlrsContratoInicialMovimento("dtTerminoTermo").Value
                        End If

                        vlrsContratoInicialMovimento.Close()

                        'data de movimento maior que a de expiração não mostra contrato vencido
                        vlblnVigenciaEncerrada = False

                        ' Only the first MovimentoBloqueado row for the end date's month and this
                        ' unidade is inspected. An idMesBloqueado of 1 marks the vigência as
                        ' closed and suppresses the end-date warning below.
                        glbSQL = "SELECT * FROM MovimentoBloqueado WHERE dtMesMovimento = " & Month(vldtTermino)
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger

                        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsMovimentoBloqueado) Then
                            vlrsContratoInicial.Close()
                            Exit Sub
                        End If

                        If vlrsMovimentoBloqueado.EOF = False AndAlso vlrsMovimentoBloqueado("idMesBloqueado").Value = 1 Then
                            vlblnVigenciaEncerrada = True
                        End If

                        vlrsMovimentoBloqueado.Close()

                        'busca data de termino do contrato
                        If Year(vldtTermino) = Year(glbDtMovimento) _
                            AndAlso (VB6VariantMethods.DateDiff6("d", vldtTermino, glbDataExpiracao) > 0 _
                            And Not vlblnVigenciaEncerrada) _
                            AndAlso VB6VariantMethods.DateDiff6("d", Me.glfdtMovimento, vldtTermino) < 0 Then

                            ' All four conditions must hold before the user is asked. The end date
                            ' is in the exercise year, it comes before glbDataExpiracao, its month
                            ' is not marked closed, and the movement is after it. For example, a
                            ' movement 5 days after the end date gives DateDiff(movement, end) =
                            ' -5, which is below zero, so the user is asked to confirm.
                            If supFMsgBox("Data do movimento superior a Data de Término do Contrato" + " (" + VB6Methods.Format6(vldtTermino, "DD/MM/YYYY") + ")!" + vbCrLf + vbCrLf + "Confirma?", vbQuestion + vbYesNo) = vbNo Then

                                vlrsContratoInicial.Close()

                                Call supVoltaCampo(Me.mskDtMovimento)
                                Exit Sub

                            End If

                        End If

                    End If

                    vlrsContratoInicial.Close()

                End If

                ' Locking the box prevents the accepted date from being edited again. Only
                ' subPreencheTela re-enables it, and only for events other than 93 and 94.
                Me.mskDtMovimento.Enabled = False

            End If

        End If

    End Sub
#End Region

#Region "GRAVA DADOS"
    ''' <summary>
    ''' Returns True only when year, number, movement date and history code are all filled. The
    ''' termo aditivo is required only while its box is visible. Any failed check leaves the
    ''' function at its Boolean default of False.
    ''' </summary>
    Private Function funPodeGravar() As Boolean

        If supCampoPreenchido(Me.mskDtAno) AndAlso supCampoPreenchido(Me.mskcdContrato) Then

            If Not Me.txtNrContratoSuperior.Visible OrElse supCampoPreenchido(Me.txtNrContratoSuperior) Then

                If supCampoPreenchido(Me.mskDtMovimento) Then

                    ' Fills a blank or out-of-range history code with the event default before the
                    ' check below, so the user need not type it for events 91, 93 and 94.
                    Call subPreencheHistoricoPadrao()

                    If supCampoPreenchido(Me.mskcdHistorico) Then

                        funPodeGravar = True

                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Saves only after funPodeGravar passes. It sets the status first, disables the Grava button
    ''' against a second press, copies the screen values into the container and unloads the form,
    ''' which lets ChamaTela return True.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If funPodeGravar() Then

            Me.glfStatus = 1

            Me.sbbButtonBar.ButtonEnabled("Grava") = False

            Me.cDados.FieldByName("cdHistoricoPadrao").AsInteger = Val(Me.mskcdHistorico.Text)
            Me.cDados.FieldByName("dsComplemento").AsString = Me.txtComplHistorico.Text
            ' The text is converted back to a date here. Until this line, the container's
            ' dtMovimento still holds the caller's value, and that is the value the termo aditivo
            ' filters compare against.
            Me.cDados.FieldByName("dtMovimento").AsDate = VB6Methods.CDate6(Me.mskDtMovimento.Text)

            Me.cDados.FieldByName("dtAnoContratoInicial").AsInteger = Val(Me.mskDtAno.Text)
            Me.cDados.FieldByName("nrContratoInicial").AsString = Me.mskcdContrato.Text
            Me.cDados.FieldByName("nrTermoAditivo").AsString = Me.txtNrContratoSuperior.Text

            VB6Methods.Unload6(Me)

        End If

    End Sub
#End Region

#Region "BOTÃO LIMPA"
    ''' <summary>
    ''' Restores the caller's values rather than blanking the form, because subPreencheTela refills
    ''' from the container.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call subPreencheTela()

    End Sub
#End Region

#Region "ANO DO CONTRATO INICIAL"
    ''' <summary>
    ''' Picks the contract or convênio year helper by the same caption test used by the lookups.
    ''' </summary>
    Private Sub spnAno_DownClick() Handles spnAno.DownClick

        If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then
            Call subTrataDownClickAnoContrato(Me.mskDtAno)
        Else
            Call subTrataDownClickAnoConvenio(Me.mskDtAno)
        End If

    End Sub

    Private Sub spnAno_UpClick() Handles spnAno.UpClick

        If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then
            Call subTrataUpClickAnoContrato(Me.mskDtAno)
        Else
            Call subTrataUpClickAnoConvenio(Me.mskDtAno)
        End If

    End Sub
#End Region

#Region "KeyPress"
    Private Sub txtComplHistorico_KeyPress(ByRef KeyAscii As Short) Handles txtComplHistorico.KeyPress

        ' Swallowing CR (13) and LF (10) by setting KeyAscii to 0 keeps the complement on a single
        ' line.
        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub
#End Region

#Region "NRCONTRATOSUPERIOR"
    ''' <summary>
    ''' Lists the termos aditivos of the selected contract or convênio that were signed on or before
    ''' the container's movement date. It needs both year and number; if either is missing, the
    ''' termo is cleared and no list opens. Unlike the contract lookup, it always uses the ODBC
    ''' connection string.
    ''' </summary>
    Private Sub txtNrContratoSuperior_ButtonClick() Handles txtNrContratoSuperior.ButtonClick

        Try

            If supCampoPreenchido(Me.mskDtAno) = False Then

                Me.txtNrContratoSuperior.Text = ""

                Exit Sub

            End If

            If supCampoPreenchido(Me.mskcdContrato) = False Then

                Me.txtNrContratoSuperior.Text = ""

                Exit Sub

            End If

            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""

            If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                glbTituloConsulta = "Termos Aditivos do Contrato"
                glbNomeTabela = "TermosAditivosContrato"

            Else

                glbTituloConsulta = "Termos Aditivos do Convênio"
                glbNomeTabela = "TermosAditivosConvenio"

            End If

            ' Four headings, four fields and four widths, matched by position. Only nrTermoAditivo
            ' is returned.
            glbNomeColunas = "[Número] [Ano] [Descrição] [Assinatura]"
            glbCampo = "@nrTermoAditivo dtAnoTermoAditivo dsAlteracao dtAssinatura"
            glbRetorno = "nrTermoAditivo"
            glbTamanhoColunas = "16 5 50 14"

            If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                glbSQL = "SELECT * FROM TermosAditivosContrato"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)
                glbSQL = glbSQL & " AND dtAssinatura <= " & funSQLAjustaData(Me.cDados.FieldByName("dtMovimento").AsDate)

                glbSQL = glbSQL & " ORDER BY dtAnoTermoAditivo, nrTermoAditivo"

            Else

                glbSQL = "SELECT * FROM TermosAditivosConvenio"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrConvenioInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)

                glbSQL = glbSQL & " AND dtAssinatura <= " & funSQLAjustaData(Me.cDados.FieldByName("dtMovimento").AsDate)

                glbSQL = glbSQL & " ORDER BY dtAnoTermoAditivo, nrTermoAditivo"

            End If

            'Chama consulta SQL
            Call sugConsultaTabela(glbSQL)

            ' A chosen termo is copied to the box, and the TAB triggers its Leave validation.
            If glbItemSelect <> "" Then

                Me.txtNrContratoSuperior.Text = CType(glbItemSelect, String)

                Call SendKeys("{TAB}")

            End If

        Catch e As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the termo only when supValidaCampo accepts leaving the box.
    ''' </summary>
    Private Sub txtNrContratoSuperior_Leave() Handles txtNrContratoSuperior.Leave

        If supValidaCampo(Me.txtNrContratoSuperior) Then
            NrContratoSuperior_Leave()
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the termo is valid or none is required, and False on any rejection. A
    ''' blank termo is refused whenever a termo signed by the movement date exists. A typed termo
    ''' must be numeric, have at most 12 characters, exist in the table and be signed by the
    ''' movement date. An expired termo needs the user's Yes. On success, the contract fields are
    ''' locked.
    ''' </summary>
    Private Function NrContratoSuperior_Leave() As Boolean

        Dim vlrsContratoSuperior As DAORecordset

        NrContratoSuperior_Leave = False

        ' A termo without a contract number makes no sense, so it is cleared and the function
        ' returns False.
        If Trim(Me.txtNrContratoSuperior.Text) <> "" AndAlso supCampoPreenchido(Me.mskcdContrato) = False Then

            Me.txtNrContratoSuperior.Text = ""

            Exit Function

        End If

        If Trim(Me.txtNrContratoSuperior.Text) = "" Then

            If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                glbSQL = "SELECT * FROM TermosAditivosContrato"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)
                glbSQL = glbSQL & " AND dtAssinatura <= " & funSQLAjustaData(Me.cDados.FieldByName("dtMovimento").AsDate)

            Else

                glbSQL = "SELECT * FROM TermosAditivosConvenio"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrConvenioInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)
                glbSQL = glbSQL & " AND dtAssinatura <= " & funSQLAjustaData(Me.cDados.FieldByName("dtMovimento").AsDate)

            End If

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoSuperior) Then

                Exit Function

            End If

            ' Any termo signed on or before the movement date makes the termo mandatory, so an
            ' empty box is sent back for input.
            If vlrsContratoSuperior.EOF = False Then

                vlrsContratoSuperior.Close()

                If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                    Call supSMsgBox("Este contrato possui termo aditivo. É obrigatório informar o termo!", vbInformation)

                Else

                    Call supSMsgBox("Este convênio possui termo aditivo. É obrigatório informar o termo!", vbInformation)

                End If

                Me.txtNrContratoSuperior.Enabled = True
                Call supVoltaCampo(Me.txtNrContratoSuperior)

                Exit Function

            End If

            vlrsContratoSuperior.Close()

        Else

            ' Both non-numeric text such as "A1" and a 13-digit number such as "1234567890123"
            ' fail here.
            If VB6Methods.IsNumeric6(Me.txtNrContratoSuperior.Text) = False Or Trim(VB6Methods.Len6(Me.txtNrContratoSuperior.Text)) > 12 Then

                If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                    Call supSMsgBox("Número do contrato superior deverá ser numérico com no máximo 12 dígitos!", vbInformation)

                Else

                    Call supSMsgBox("Número do convênio superior deverá ser numérico com no máximo 12 dígitos!", vbInformation)

                End If

                Me.txtNrContratoSuperior.Enabled = True
                Call supVoltaCampo(Me.txtNrContratoSuperior)

                Exit Function

            End If

            If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                glbSQL = "SELECT dtAssinatura, dtTermino, nrTermoAditivo FROM TermosAditivosContrato"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)
                glbSQL = glbSQL & " AND nrTermoAditivo = " & funSQLAjustaString(Me.txtNrContratoSuperior.Text)

            Else

                glbSQL = "SELECT dtAssinatura, dtTermino, nrTermoAditivo FROM TermosAditivosConvenio"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrConvenioInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)
                glbSQL = glbSQL & " AND nrTermoAditivo = " & funSQLAjustaString(Me.txtNrContratoSuperior.Text)

            End If

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoSuperior) Then

                Exit Function

            End If

            ' EOF means no termo with this number exists for the contract or convênio.
            If vlrsContratoSuperior.EOF = True Then

                vlrsContratoSuperior.Close()

                If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                    Call supSMsgBox("Termo aditivo do contrato não cadastrado!", vbInformation)

                Else

                    Call supSMsgBox("Termo aditivo do convênio não cadastrado!", vbInformation)

                End If

                Me.txtNrContratoSuperior.Enabled = True
                Call supVoltaCampo(Me.txtNrContratoSuperior)

                Exit Function

            Else

                ' A negative day count means the termo was signed after the movement date. For
                ' example, signed 2 days later gives -2, and it is rejected as not yet in force.
                If VB6VariantMethods.DateDiff6("d", vlrsContratoSuperior("dtAssinatura").Value, Me.cDados.FieldByName("dtMovimento").AsDate) < 0 Then

                    vlrsContratoSuperior.Close()

                    If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                        Call supSMsgBox("Este termo aditivo do contrato não está em vigência para esta data de movimento!", vbExclamation)

                    Else

                        Call supSMsgBox("Este termo aditivo do convênio não está em vigência para esta data de movimento!", vbExclamation)

                    End If

                    Me.txtNrContratoSuperior.Enabled = True
                    Call supVoltaCampo(Me.txtNrContratoSuperior)

                    Exit Function

                ElseIf VB6VariantMethods.DateDiff6("d", vlrsContratoSuperior("dtTermino").Value, Me.cDados.FieldByName("dtMovimento").AsDate) > 0 Then

                    ' A positive count means the movement date is past the termo's end date. Yes
                    ' continues to the locking below, while No returns focus if the box is still
                    ' enabled and returns False.
                    If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

                        If supFMsgBox("Atenção. A data de vigência para esse termo aditivo do contrato (" & vlrsContratoSuperior("dtTermino").Value & ") está vencida. Confirma?", vbQuestion + vbYesNo) = vbNo Then
                            If Me.txtNrContratoSuperior.Enabled = True Then
                                Call supVoltaCampo(Me.txtNrContratoSuperior)
                            End If
                            Exit Function
                        End If

                    Else

                        If supFMsgBox("Atenção. A data de vigência para esse termo aditivo do convênio (" & vlrsContratoSuperior("dtTermino").Value & ") está vencida. Confirma?", vbQuestion + vbYesNo) = vbNo Then
                            If Me.txtNrContratoSuperior.Enabled = True Then
                                Call supVoltaCampo(Me.txtNrContratoSuperior)
                            End If
                            Exit Function
                        End If
                    End If
                Else
                    ' A termo in force is rewritten with the value stored in the table and then
                    ' locked.
                    Me.txtNrContratoSuperior.Text = vlrsContratoSuperior("nrTermoAditivo").Value
                    Me.txtNrContratoSuperior.Enabled = False
                End If

            End If

            vlrsContratoSuperior.Close()

            ' Once a termo is accepted, the year, spinner, number and termo boxes are all locked,
            ' so the combination cannot change before saving.
            Me.mskDtAno.Enabled = False : Me.spnAno.Enabled = False : Me.mskcdContrato.Enabled = False
            Me.txtNrContratoSuperior.Enabled = False

        End If

        NrContratoSuperior_Leave = True

    End Function
#End Region

#Region "NrContrato"
    ''' <summary>
    ''' Validates the contract or convênio number and resolves its termo aditivo. It returns False
    ''' on any rejection. It returns True otherwise, including when the contract branch has a blank
    ''' number. When several termos exist, it returns the result of NrContratoSuperior_Leave.
    ''' </summary>
    Private Function cdContrato_Leave()

        'variavel de retorno
        cdContrato_Leave = False

        Dim vlcNrContrato As String
        Dim vlrsContratoSuperior As DAORecordset, vlrsContratoInicial As DAORecordset

        'ajusta o botao help para contrato ou convenio
        Me.txtNrContratoSuperior.HelpButton = False

        vlcNrContrato = ""

        If InStr(Me.mskDtAno.Caption, "Contrato") <> 0 Then

            ' The contract branch does nothing unless both number and year are present, and then
            ' falls through to return True.
            If Trim(Me.mskcdContrato.Text) <> "" And Val(Me.mskDtAno.Text) > 0 Then

                'valida contrato
                If VisualBasic6_Support.Screen6.ActiveControl IsNot Me.sbbButtonBar Then
                    ' Validation is skipped while the button bar holds focus, so pressing a
                    ' toolbar button does not re-validate the contract. Per the comment at the end
                    ' of the call, a result above zero is treated as an error.
                    If fugValidaContrato(Me.cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                         Val(Me.mskDtAno.Text),
                                         VB6SpecialMethods.ByVal6(Me.mskcdContrato.Text),
                                         Me.cDados.FieldByName("dtMovimento").AsDate) > 0 Then 'se erro

                        ' If the number box can take focus, focus goes back to it; otherwise the
                        ' whole form is cleared, because the user cannot correct a locked or
                        ' hidden number.
                        If Me.mskcdContrato.Enabled = True And Me.mskcdContrato.Visible = True Then
                            Call supVoltaCampo(Me.mskcdContrato)
                        Else
                            Call supLimpaForm(Me)
                        End If
                        Exit Function
                    End If
                End If

                ' For events 93 and 94, the contract is refused if any Empenho row references it,
                ' or if FugRetornaValorContrato returns zero.
                If Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 93 Or Me.cDados.FieldByName("idEventoEngrenagem").AsInteger = 94 Then

                    glbSQL = "SELECT cdUnidadeGestora FROM Empenho WHERE dtAnoContrato = " & Val(Me.mskDtAno.Text)
                    glbSQL = glbSQL & " AND nrContrato =  " & funSQLAjustaString(Me.mskcdContrato.Text)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger

                    If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoSuperior) Then

                        Exit Function

                    End If

                    If vlrsContratoSuperior.EOF = False Then

                        vlrsContratoSuperior.Close()

                        Call supSMsgBox("Atenção. Este contrato possui movimento de Empenho e por este motivo o mesmo não poderá ser vinculado a Arrecadação ou Dedução de Receita.", vbInformation)

                        If Me.mskcdContrato.Enabled Then
                            Call supVoltaCampo(Me.mskcdContrato)
                        Else
                            Call supLimpaForm(Me)
                        End If

                        Exit Function

                    End If

                    vlrsContratoSuperior.Close()

                    If FugRetornaValorContrato(Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, Val(Me.mskDtAno.Text), Me.mskcdContrato.Text) = 0 Then

                        Call supSMsgBox("Atenção. O contrato selecionado está com valor zerado no seu cadastro." & vbCrLf & vbCrLf & "Atualize o cadastro do contrato ou exclua o mesmo do sistema." & vbCrLf & vbCrLf & "Operação não permitida.", vbInformation)

                        If Me.mskcdContrato.Enabled Then
                            Call supVoltaCampo(Me.mskcdContrato)
                        Else
                            Call supLimpaForm(Me)
                        End If

                        Exit Function

                    End If

                End If

                'busca as vigências do último termo
                glbSQL = "SELECT * FROM TermosAditivosContrato"
                ' Termos signed on or before the container's movement date, ordered by signing
                ' date, decide how the termo box is filled.
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND DtAnoContratoInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrContratoInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)
                glbSQL = glbSQL & " AND dtAssinatura <= " & funSQLAjustaData(Me.cDados.FieldByName("dtMovimento").AsDate)
                glbSQL = glbSQL & " ORDER BY dtAssinatura"

                'Verifica se existem termos aditivos
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoSuperior) Then

                    Exit Function

                End If

                'Verifica se existem termos aditivos
                If vlrsContratoSuperior.EOF = False Then 'existem termos aditivos

                    'Verifica qual o aditivo de vigência e exibe para a pessoa
                    Me.txtNrContratoSuperior.Visible = True
                    Me.txtNrContratoSuperior.Enabled = True
                    ' Moving to the last row and back makes RecordCount report every row, because
                    ' a DAO recordset counts only the rows visited so far.
                    vlrsContratoSuperior.MoveLast()
                    vlrsContratoSuperior.MoveFirst()
                    ' With more than one termo, the contract fields are locked and the lookup
                    ' opens so the user picks one. The validation result of that choice becomes
                    ' this function's result.
                    If vlrsContratoSuperior.RecordCount > 1 Then
                        Me.mskDtAno.Enabled = False
                        Me.spnAno.Enabled = False : Me.mskcdContrato.Enabled = False

                        vlrsContratoSuperior.Close()

                        Me.txtNrContratoSuperior.HelpButton = True
                        txtNrContratoSuperior_ButtonClick()
                        cdContrato_Leave = NrContratoSuperior_Leave()

                        Exit Function

                    Else

                        ' With exactly one termo, it is filled in automatically and locked. With
                        ' none, the termo box keeps whatever text and visibility it already had.
                        Me.txtNrContratoSuperior.Text = vlrsContratoSuperior("nrTermoAditivo").Value
                        Me.txtNrContratoSuperior.Enabled = False
                        vlrsContratoSuperior.Close()

                    End If

                Else

                    vlrsContratoSuperior.Close()

                End If

                ' Reaching this line means the contract was accepted, so year, spinner and number
                ' are locked.
                Me.mskDtAno.Enabled = False : Me.spnAno.Enabled = False : Me.mskcdContrato.Enabled = False

            End If

        Else

            ' Convênio branch. When only one of number and year is present, supCampoPreenchido is
            ' asked about the missing one, and the function exits False if it stays empty.
            vlcNrContrato = Trim(Me.mskcdContrato.Text)

            If VB6Methods.Len6(vlcNrContrato) = 0 And Val(Me.mskDtAno.Text) > 0 Then

                If supCampoPreenchido(Me.mskcdContrato) = False Then

                    Exit Function

                End If

            ElseIf VB6Methods.Len6(vlcNrContrato) > 0 And Val(Me.mskDtAno.Text) = 0 Then

                If supCampoPreenchido(Me.mskDtAno) = False Then

                    Exit Function

                End If

            End If

            ' Both values present: the convênio must exist in ConvenioInicial and be in force on
            ' the container's movement date.
            If VB6Methods.Len6(vlcNrContrato) > 0 And Val(Me.mskDtAno.Text) > 0 Then

                'busca o convênio inicial no banco de dados
                glbSQL = "SELECT * FROM ConvenioInicial"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrConvenioInicial = " & funSQLAjustaString(vlcNrContrato)

                'Verifica se existem contrato/termos aditivos cadastrados
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoInicial) Then

                    Exit Function

                End If

                'Verifica se o convênio inicial já foi cadastrado
                If vlrsContratoInicial.EOF Then 'não existe contrato inicial cadastrados

                    vlrsContratoInicial.Close()

                    Call supSMsgBox("Convênio não cadastrado!", vbInformation)

                    If Me.mskcdContrato.Enabled = True Then
                        Call supVoltaCampo(Me.mskcdContrato)
                    Else
                        Call supLimpaForm(Me)
                    End If

                    Exit Function

                Else

                    ' A negative count means the convênio was signed after the movement date. For
                    ' example, signed 1 day later gives -1, and it is rejected.
                    If VB6VariantMethods.DateDiff6("d", vlrsContratoInicial("dtAssinatura").Value, Me.cDados.FieldByName("dtMovimento").AsDate) < 0 Then

                        vlrsContratoInicial.Close()

                        Call supSMsgBox("Este convênio não está em vigência para esta data de movimento!", vbExclamation)

                        If Me.mskcdContrato.Enabled = True Then
                            Call supVoltaCampo(Me.mskcdContrato)
                        Else
                            Call supLimpaForm(Me)
                        End If

                        Exit Function

                    ElseIf VB6VariantMethods.DateDiff6("d", vlrsContratoInicial("dtTermino").Value, Me.cDados.FieldByName("dtMovimento").AsDate) > 0 Then

                        ' An end date before the movement date only warns. No returns focus (or
                        ' clears the form when the number box is locked) and exits False.
                        If supFMsgBox("Atenção. A data de vigência para esse convênio (" & vlrsContratoInicial("dtTermino").Value & ") está vencida. Confirma?", vbQuestion + vbYesNo) = vbNo Then

                            If Me.mskcdContrato.Enabled Then
                                Call supVoltaCampo(Me.mskcdContrato)
                            Else
                                Call supLimpaForm(Me)
                            End If

                            vlrsContratoInicial.Close()
                            Exit Function

                        End If

                    End If

                End If

                vlrsContratoInicial.Close()

                'busca as vigências do último termo
                glbSQL = "SELECT * FROM TermosAditivosConvenio"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & Val(Me.mskDtAno.Text)
                glbSQL = glbSQL & " AND nrConvenioInicial = " & funSQLAjustaString(Me.mskcdContrato.Text)
                glbSQL = glbSQL & " AND dtAssinatura <= " & funSQLAjustaData(Me.cDados.FieldByName("dtMovimento").AsDate)
                ' Same termo resolution as the contract branch, but against
                ' TermosAditivosConvenio.
                glbSQL = glbSQL & " ORDER BY dtAssinatura"

                'Verifica se existem convênios cadastrados
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsContratoSuperior) Then

                    Exit Function

                End If

                'Verifica se existem termos aditivos
                If vlrsContratoSuperior.EOF = False Then 'existem termos aditivos

                    'Verifica qual o aditivo de vigência e exibe para a pessoa
                    Me.txtNrContratoSuperior.Visible = True
                    Me.txtNrContratoSuperior.Enabled = True
                    ' Same full-count step as in the contract branch, so RecordCount can tell one
                    ' termo from several.
                    vlrsContratoSuperior.MoveLast()
                    vlrsContratoSuperior.MoveFirst()
                    If vlrsContratoSuperior.RecordCount > 1 Then
                        Me.mskDtAno.Enabled = False
                        Me.spnAno.Enabled = False : Me.mskcdContrato.Enabled = False

                        vlrsContratoSuperior.Close()

                        Me.txtNrContratoSuperior.HelpButton = True
                        txtNrContratoSuperior_ButtonClick()
                        cdContrato_Leave = NrContratoSuperior_Leave()

                        Exit Function

                    Else

                        Me.txtNrContratoSuperior.Text = vlrsContratoSuperior("nrTermoAditivo").Value
                        Me.txtNrContratoSuperior.Enabled = False
                        vlrsContratoSuperior.Close()

                    End If

                Else

                    vlrsContratoSuperior.Close()

                End If

                ' The convênio was accepted, so its identifying fields are locked before returning
                ' True.
                Me.mskDtAno.Enabled = False : Me.spnAno.Enabled = False : Me.mskcdContrato.Enabled = False

            End If

        End If

        ' Only paths that pass every check reach here.
        cdContrato_Leave = True

    End Function
#End Region

End Class
