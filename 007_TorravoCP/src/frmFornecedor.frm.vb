' Maintains the supplier (credor) registration screen and prints a supplier listing report.
' Form_Load fills the combos, sets help contexts and permissions, and tags the form so that
' Form_Paint clears it once on first paint. Shared globals carry state between handlers: glbSQL is
' rebuilt before each query, and glbCdFornecedor decides whether printing is allowed. cmdOK_Click
' reads suppliers in the requested code range, takes each row's address either from the street
' tables or from LocalExtra, and prints fixed-width lines. Field Leave handlers check codes
' against their tables and send focus back to the field when a check fails.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class frmFornecedor
    Inherits SUControls.SUForm

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        ' The handler acts only when the cancel button actually holds focus, so a Click raised
        ' while another control is active is ignored.
        If ActiveControl6 Is cmdCancela Then
            Try
                fraImpressao.Visible = False
                ' Mirrors Form_Load, which disables Imprime whenever glbCdFornecedor is not 1;
                ' cancelling re-enables it only for that same case.
                If glbCdFornecedor = 1 Then
                    sbbButtonBar.ButtonEnabled("Imprime") = True
                End If

                supLimpaForm(Me)
                supVoltaCampo(mskcdFornecedor)

            Catch objException As Exception
                ' Any failure while clearing is shown as a translated message instead of escaping
                ' the event handler.
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbInformation + vbOKOnly)
            End Try
        End If
    End Sub

    Private Sub cmdCancela_Leave() Handles cmdCancela.Leave
        ' Leaving the cancel button always closes the print panel, whichever control is active.
        fraImpressao.Visible = False
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click

        Dim regSQL As DAORecordset
        Dim regLogradouro As DAORecordset
        Dim regLocalExtra As DAORecordset
        Dim regPosicaoLogradouro As DAORecordset

        Dim lenTam As Integer
        Dim cidade As String
        Dim estado As String
        Dim strLinha As String

        ' The line width starts at 132 columns for portrait and is widened to 150 below for
        ' landscape, so that the Situação column at position 134 (134 + 10 = 144) fits.
        lenTam = 132
        cidade = ""
        estado = ""
        mskcdFornecedor.Enabled = True
        ' City and state are read once from Parametros and reused for every supplier with a street
        ' code; if that read fails, both stay empty.
        SubBuscaDadosCidade(cidade, estado)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The LEFT OUTER JOIN keeps suppliers that have no block: BloqueioEmAberto is null unless
        ' a BLOQUEIO_FORNECEDOR row with STATUS 1 matches the supplier and the management unit.
        glbSQL = "SELECT *, b.ID BloqueioEmAberto "
        glbSQL &= "FROM FORNECEDOR f  "
        glbSQL &= " LEFT OUTER JOIN " & glbPrefixoPPA & "ppa.dbo.BLOQUEIO_FORNECEDOR b ON " _
               & "(f.cdFornecedor = b.CD_FORNECEDOR And f.cdUnidadeGestora = b.CD_UNIDADE_GESTORA And b.STATUS = " & CStr(1) & ") "
        glbSQL &= " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        ' Val turns empty or non-numeric range text into 0, so with the default range 0 to 99999
        ' every supplier code in that span is selected.
        glbSQL &= " And cdFornecedor >= " & Val(mskcdCredorInicial.Text)
        glbSQL &= " And cdFornecedor <= " & Val(mskcdCredorFinal.Text)

        ' The first option sorts by code; any other choice sorts by name.
        If optOpcao(0).Value = True Then
            glbSQL &= " ORDER BY cdFornecedor"
        Else
            glbSQL &= " ORDER BY nmFornecedor"
        End If

        If supCreateRecordset(glbSQL, OPEN_DATABASE, glbDatabaseCP, glbDataBaseCPODBC, DB_OPEN_SNAPSHOT, glbPlataforma, regSQL) = SU_Sucesso Then

            ' With no rows, the message is shown, the cursor is restored and the method returns
            ' before the report is started.
            If regSQL.EOF Then
                supSMsgBox("Não existem registros a serem impressos!", vbInformation + vbOKOnly)
                regSQL.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else

                'Chamada da funcao que inicializa a impressao.
                If supInicializaRelatorio(ImpressaoTipo.gc_Fornecedor_F, "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@>", Nothing) Then

                    If glbOrientacao = Landscape Then
                        lenTam = 150
                    End If

                    ' Each printed line begins as a buffer of spaces of the full width, and the
                    ' fields are written into it at fixed positions.
                    strLinha = Space(Val(lenTam))

                    While Not regSQL.EOF

                        ' Checked before each row, so a cancelled report stops the loop but still
                        ' reaches the footer and finalisation below.
                        If glbRelatorioCancelado Then
                            Exit While
                        End If

                        ' When glbSaltouPagina is set, the column headings and a blank line are
                        ' printed before the row. The headings use the same last-argument
                        ' positions as the data (7, 49, 68, 104, 121, 124, 134), so the columns
                        ' line up.
                        If glbSaltouPagina Then
                            supMontaLinha(strLinha, "Cód.", 4, Esquerda, 2)
                            supMontaLinha(strLinha, "Nome", 4, Esquerda, 7)
                            supMontaLinha(strLinha, "CNPJ/CPF/CTPS/RG", 16, Esquerda, 49)
                            supMontaLinha(strLinha, "Endereço", 8, Esquerda, 68)
                            supMontaLinha(strLinha, "Cidade", 6, Esquerda, 104)
                            supMontaLinha(strLinha, "UF", 2, Esquerda, 121)
                            supMontaLinha(strLinha, "CEP", 9, Esquerda, 124)

                            If glbOrientacao = Landscape Then
                                supMontaLinha(strLinha, "Situação", 10, Esquerda, 134)
                            End If

                            supImprimeLinha(strLinha, "")
                            strLinha = Space(Val(lenTam))
                            supImprimeLinha(strLinha, "")
                        End If

                        strLinha = Space(Val(lenTam))
                        supMontaLinha(strLinha, CStr(regSQL!cdFornecedor.Value), 5, Direita, 1)

                        supMontaLinha(strLinha, Strings.Left(CStr(regSQL!nmFornecedor.Value), 40), 40, Esquerda, 7)

                        ' The document column depends on idTipoFornecedor. Type 1 pads to 11
                        ' digits and masks, so 1234567890 becomes "01234567890" and then
                        ' "012.345.678-90". Type 2 pads to 14 digits for the "&&.&&&.&&&/&&&&-&&"
                        ' mask. Types 3, 4, 6 and 7 print the state registration instead. Any
                        ' other type prints the raw number, or a blank when it is 0.
                        If regSQL!idTipoFornecedor.Value = 1 Then
                            supMontaLinha(strLinha, VB6Methods.Format6(If(IsNull(regSQL!nrCGCCPF.Value), "", VB6Methods.Format6(CStr(regSQL!nrCGCCPF.Value), "00000000000", 0, 0)), "&&&.&&&.&&&-&&", 0, 0), 14, Esquerda, 49)
                        ElseIf regSQL!idTipoFornecedor.Value = 2 Then
                            supMontaLinha(strLinha, VB6Methods.Format6(If(IsNull(regSQL!nrCGCCPF.Value), "", VB6Methods.Format6(CStr(regSQL!nrCGCCPF.Value), "00000000000000", 0, 0)), "&&.&&&.&&&/&&&&-&&", 0, 0), 18, Esquerda, 49)
                        ElseIf regSQL!idTipoFornecedor.Value = 3 Or regSQL!idTipoFornecedor.Value = 4 Or regSQL!idTipoFornecedor.Value = 6 Or regSQL!idTipoFornecedor.Value = 7 Then
                            supMontaLinha(strLinha, If(IsNull(regSQL!nrInscricaoEstadual.Value), "", Strings.Left(CStr(regSQL!nrInscricaoEstadual.Value), 18)), 18, Esquerda, 49)
                        Else
                            supMontaLinha(strLinha, CStr(If(Not IsNull(regSQL!nrCGCCPF.Value), If(regSQL!nrCGCCPF.Value = 0, " ", regSQL!nrCGCCPF.Value), "")), 14, Esquerda, 49)
                        End If

                        ' A positive street code takes the address from the Logradouro and
                        ' PosicaoLogradouro tables, with the city and state read from Parametros.
                        ' A code of 0 takes it from LocalExtra below. Negative codes leave the
                        ' address columns blank.
                        If regSQL!cdLogradouro.Value > 0 Then
                            ' glbSQL can be overwritten here because the main recordset is already
                            ' open; the loop reads regSQL, not the text.
                            glbSQL = "Select nmLogradouro from Logradouro where cdLogradouro = " & regSQL!cdLogradouro.Value
                            If supCreateRecordset(glbSQL, OPEN_DATABASE, glbDatabaseCP, glbDataBaseCPODBC, DB_OPEN_SNAPSHOT, glbPlataforma, regLogradouro) <> SU_Sucesso Then
                                Exit Sub
                            End If

                            If Not regLogradouro.EOF Then

                                supMontaLinha(strLinha, If(IsNull(regLogradouro!NmLogradouro.Value), " ", Strings.Left(CStr(regLogradouro!NmLogradouro.Value), 35)), 35, Esquerda, 68)

                            End If

                            regLogradouro.Close()

                            ' The CEP depends on the street segment, so the lookup uses both the
                            ' street code and nrSegmento.
                            glbSQL = "Select NrSegmento,DsSegmento,CdBairro,cdCep from PosicaoLogradouro " & _
                                     "where cdLogradouro = " & regSQL!cdLogradouro.Value & _
                                     " And nrSegmento = " & regSQL!nrSegmento.Value

                            If supCreateRecordset(glbSQL, OPEN_DATABASE, glbDatabaseCP, glbDataBaseCPODBC, DB_OPEN_SNAPSHOT, glbPlataforma, regPosicaoLogradouro) <> SU_Sucesso Then
                                Exit Sub
                            End If

                            If Not regPosicaoLogradouro.EOF Then
                                ' A CEP of 0 prints blank; otherwise the "#####-###" mask turns
                                ' 13101000 into "13101-000".
                                supMontaLinha(strLinha, If(regPosicaoLogradouro!cdCEP.Value = 0, "", VB6Methods.Format6(regPosicaoLogradouro!cdCEP.Value, "#####-###", 0, 0)), 9, Esquerda, 124)
                            End If

                            regPosicaoLogradouro.Close()

                            supMontaLinha(strLinha, Strings.Left(cidade, 15), 15, Esquerda, 104)
                            supMontaLinha(strLinha, estado, 2, Esquerda, 121)

                        End If

                        If regSQL!cdLogradouro.Value = 0 Then

                            ' LocalExtra rows are keyed by management unit and supplier code, and
                            ' only the first matching row is used.
                            glbSQL = "Select * from LocalExtra " _
                            & "where cdUnidadeGestora = " & glbCdUgCriacao _
                            & " And cdFornecedor = " & regSQL!cdFornecedor.Value

                            If supCreateRecordset(glbSQL, OPEN_DATABASE, glbDatabaseCP, glbDataBaseCPODBC, DB_OPEN_SNAPSHOT, glbPlataforma, regLocalExtra) <> SU_Sucesso Then
                                Exit Sub
                            End If

                            If Not regLocalExtra.EOF Then

                                supMontaLinha(strLinha, If(IsNull(regLocalExtra!NmLogradouro.Value), "", Strings.Left(CStr(regLocalExtra!NmLogradouro.Value), 35)), 35, Esquerda, 68)
                                supMontaLinha(strLinha, If(IsNull(regLocalExtra!nmCidade.Value), "", Strings.Left(CStr(regLocalExtra!nmCidade.Value), 15)), 15, Esquerda, 104)
                                supMontaLinha(strLinha, CStr(If(IsNull(regLocalExtra!sgUF.Value), "", regLocalExtra!sgUF.Value)), 2, Esquerda, 121)
                                supMontaLinha(strLinha, If(regLocalExtra!cdCEP.Value = 0, "", VB6Methods.Format6(regLocalExtra!cdCEP.Value, "#####-###", 0, 0)), 9, Esquerda, 124)

                            End If

                            regLocalExtra.Close()

                        End If

                        If glbOrientacao = Landscape Then
                            ' A non-null BloqueioEmAberto from the join marks the supplier as
                            ' blocked. This column exists only in landscape, where the line is
                            ' wide enough.
                            If Not IsNull(regSQL!BloqueioEmAberto.Value) Then
                                supMontaLinha(strLinha, "BLOQUEADO", 10, Esquerda, 134)
                            End If
                        End If

                        supImprimeLinha(strLinha, "")

                        ' The buffer is reset after printing so that no field from this supplier
                        ' carries over to the next one.
                        strLinha = Space(Val(lenTam))

                        regSQL.MoveNext()

                    End While

                    regSQL.Close()

                    ' The footer and finalisation run after the loop, whether it reached EOF or
                    ' was cancelled.
                    ImprimeRodapeRelatorioRel()

                    supFinalizaRelatorio(Nothing)
                    fraImpressao.Visible = False

                    supLimpaForm(Me)

                End If

            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskcdFornecedor)

        End If

    End Sub

    Private Sub cmdOK_Leave() Handles cmdOK.Leave
        ' On leaving OK, the range returns to the same defaults that LimpaForm sets (0 to 99999).
        If ActiveControl6 Is cmdOK Then
            mskcdCredorInicial.Text = "0"
            mskcdCredorFinal.Text = "99999"
            fraImpressao.Visible = False
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Dim intAux As Short

        'Recupera o valor global para o HelpContexID.
        intAux = glbContextIDFuncao
        glfEmExecucao = True

        If SISTEMA_ENTRADA = "CPcetil" Then
            'JALBENIA
            'Seta o valor global para o HelpContexID.
            glbContextIDFuncao = 3006
        Else
            'Seta o valor global para o HelpContexID.
            glbContextIDFuncao = 1016
        End If

        'Faz o HelpContextID na tela desejada.
        subPoeHelpContexIdObjetos(Me)

        'Volta o valor global para o HelpContexID.
        glbContextIDFuncao = intAux

        ' The original help contexts of the two document fields are kept so that LimpaForm can
        ' restore them after they have been changed.
        locCgcCpfHelpContextId = msknrDocumento.HelpContextID
        locOutrosHelpContextId = txtnrInscricaoEstadual.HelpContextID

        If glbCdFornecedor <> 1 Then
            sbbButtonBar.ButtonEnabled("Imprime") = False
            sbbButtonBar.ButtonEnabled("Tipo de Conta Corrente") = False
        End If

        Call SubMontarGrid()

        ' The credor-type combo is filled from Descricao/Valor pairs. Setting ListIndex to -1
        ' afterwards leaves no type selected.
        Dim lista As clsContainer = glfObjCredor.ObterTiposCredoresPossiveis()
        While (Not lista.EOF)
            sugInsereRegistroCombo(cbotpFornecedor, lista.FieldByName("Descricao").AsString, lista.FieldByName("Valor").AsInteger)

            lista.MoveNext()
        End While
        cbotpFornecedor.ListIndex = -1

        ' The supply-type combo and nature-of-credit field exist only when glbUsaAudesp is set.
        ' When it is, "Fornecedor" is selected by default.
        If glbUsaAudesp Then
            cboIdTipoFornecimento.AddItem("Fornecedor", -1)
            cboIdTipoFornecimento.AddItem("Credor", -1)
            cboIdTipoFornecimento.ListIndex = 0
        Else
            mskCdNaturezaCredito.Visible = False
            cboIdTipoFornecimento.Visible = False
            lblTiFornecimento.Visible = False
        End If

        supTornaLabelTransparente(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        subAssociaObjetos()

        subPreencheComboTipoInstituicaoCredora()

        LimpaForm()

        subAjustaPermissoesBarraBotoesTela(sbbButtonBar)

        subAjustaPosicaoPainelCredor()

        SubAjustarCampoMunicipio()

        SubInicializarServicos()

        ' The tag defers one more clear to the first Paint, after the form is shown.
        Me.Tag = "#LIMPAR#"

    End Sub
    ''' <summary>
    ''' The ByRef arguments are assigned only when the Parametros query succeeds and returns a row.
    ''' Otherwise the caller's values stay unchanged, so cmdOK_Click keeps its empty strings.
    ''' </summary>
    Private Sub SubBuscaDadosCidade(ByRef parCidade As String, ByRef parEstado As String)

        Dim regSQL As DAORecordset

        If supCreateRecordset("Select nmCidadePrefeitura, sgUFPrefeitura, nrCGCPrefeitura from Parametros",
                              OPEN_DATABASE, glbDatabaseCP, glbDataBaseCPODBC, DB_OPEN_SNAPSHOT, glbPlataforma, regSQL) = SU_Sucesso Then

            If Not regSQL.EOF Then
                parCidade = regSQL!nmCidadePrefeitura.Value
                parEstado = regSQL!sgUFPrefeitura.Value
            End If
            regSQL.Close()
        End If

    End Sub
    Private Sub SubAjustarCampoMunicipio()
        'Para o Parana, os dados sao fixos para fins de efeitos das relacoes de credores e impostos.

        'Se for Parana, o campo de Municipio fica sendo fixo.
        txtnmCidadeLocalExtra.HelpButton = (glbUFPrefeitura = "PR")

    End Sub
    Private Sub subAjustaPosicaoPainelCredor()
        'Deve ser ajustada a posicao do painel de impressao, pois os itens se mostram
        'invertidos entre o TN-450 e o RJ-125
        fraImpressao.Location = New System.Drawing.Point(564, 38)
    End Sub
    Private Sub subPreencheComboTipoInstituicaoCredora()
        Dim _tipoInstituicaoCredoraServico = New TipoInstituicaoCredoraServico(False)

        lblTipoInstituicaoCredora.Visible = False

        ' Institution types are loaded only for SC or RO. Each entry shows a two-digit Id, so Id 3
        ' appears as "03 - " plus the description. A Nothing list leaves the combo empty.
        If (glbUFPrefeitura = "SC" OrElse glbUFPrefeitura = "RO") Then
            lblTipoInstituicaoCredora.Visible = True
            Dim lista As ICollection(Of TipoInstituicaoCredoraViewModel) = _tipoInstituicaoCredoraServico.ObterTodos(glbDataBasePAODBC)
            If (lista IsNot Nothing) Then
                For Each tipo As TipoInstituicaoCredoraViewModel In lista
                    sugInsereRegistroCombo(cboTipoInstituicaoCredora, tipo.Id.ToString("00") & " - " & tipo.Descricao, tipo.Id)
                Next
            End If
        End If

        ' The combo follows the label, so both are shown or hidden together.
        cboTipoInstituicaoCredora.Visible = lblTipoInstituicaoCredora.Visible
    End Sub
    Public ReadOnly Property EmExecucao() As Boolean
        Get
            ' Reflects glfEmExecucao, which Form_Load sets to True and Form_Unload sets back to
            ' False.
            Return glfEmExecucao
        End Get
    End Property

    Private Sub Form_Paint() Handles Me.Paint
        ' Clearing the tag makes this run only on the first paint after Form_Load. That paint
        ' clears the form and turns on KeyPreview.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            MyBase.KeyPreview = True
        End If
    End Sub
    Private Sub LimpaForm()
        SubLimparDadosGrid()
        ' Restores the help contexts saved in Form_Load, since the document fields may have
        ' switched them.
        txtnrInscricaoEstadual.HelpContextID = locOutrosHelpContextId
        msknrDocumento.HelpContextID = locCgcCpfHelpContextId
        locInclusao = 0
        txtNrInscricaoMunicipal.Visible = False
        txtNrInscricaoMunicipal.Enabled = True
        txtnrInscricaoEstadual.Visible = False
        txtnrInscricaoEstadual.Enabled = True
        ' The reset state shows the document field captioned "CPF:" with both registration fields
        ' hidden. It also shows the LocalExtra address panel and hides the street panel.
        msknrDocumento.Visible = True
        msknrDocumento.Caption = "CPF:"
        cbotpFornecedor.Enabled = True
        lblTipoCredor.Enabled = True
        msknrDocumento.Enabled = True
        mskcdFornecedor.Text = ""
        mskcdLogradouro.Text = ""
        msknrSegmento.Text = ""
        msknrDocumento.Text = ""
        mskCdAtividade.Text = ""
        txtDsEnderecoInternet.Text = ""
        txtnmFornecedor.Text = ""
        txtNmFantasia.Text = ""
        txtnmContato.Text = ""
        txtnrFax.Text = ""
        txtnrLogradouro.Text = ""
        txtnrTelefone.Text = ""
        txtnrInscricaoEstadual.Text = ""
        txtNrInscricaoMunicipal.Text = ""
        lblnmBairro.Caption = ""
        lblcdCep.Caption = ""
        cbotpFornecedor.ListIndex = -1
        txtnmLogradouroLocalExtra.Text = ""
        txtnrLogradouroLocalExtra.Text = ""
        txtnmBairroLocalExtra.Text = ""
        txtnmCidadeLocalExtra.Text = ""
        txtsgUnidadeLocalExtra.Text = ""
        msknrCepLocalExtra.Text = ""
        msknrPis.Text = ""
        mskcdCI.Text = ""
        mskcdGrupoCBO.Text = ""
        mskcdCargoCBO.Text = ""
        panLocalExtra.Visible = True
        panLogradouro.Visible = False
        mskcdCredorInicial.Text = "0"
        mskcdCredorFinal.Text = "99999"
        fraImpressao.Visible = False
        cboIdTipoFornecimento.ListIndex = -1
        mskCdNaturezaCredito.Text = ""
        ' The "apto a receber recursos" frame can be edited only for fiscal years 2011 and later,
        ' and option index 1 is preselected.
        fraAptoReceberRecursos.Enabled = glbExercicio >= 2011
        optAptoReceberRecursos.Item(1).Value = True
        sugPosicionaCombo(cboTipoInstituicaoCredora, 0)
        glfFornecedor.LimpaForm()
        SubLimparCache()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' The form is hidden before the services are released. Each service is disposed only if it
        ' was created, because any of them may still be Nothing.
        Me.Hide()
        glfEmExecucao = False

        If (glfBloqueioServico IsNot Nothing) Then
            glfBloqueioServico.Dispose()
        End If

        If (glfFornecedorServico IsNot Nothing) Then
            glfFornecedorServico.Dispose()
        End If

        If (glfAgenciaServico IsNot Nothing) Then
            glfAgenciaServico.Dispose()
        End If

        If (glfBancoServico IsNot Nothing) Then
            glfBancoServico.Dispose()
        End If
    End Sub

    Private Sub mskcdAtividade_ButtonClick() Handles mskCdAtividade.ButtonClick
        Dim nmTabela As String
        nmTabela = "AtividadeFornecedor"
        funConsultaTabela(nmTabela, True)

        ' A non-empty selection is copied into the field and the global is reset to Null, so the
        ' next lookup does not reuse it. The TAB moves focus away, which raises the Leave handler
        ' below to validate the code.
        If glbItemSelect <> "" Then
            'Insere a informacao desejada no campo.
            mskCdAtividade.Text = CStr(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdAtividade_Leave() Handles mskCdAtividade.Leave
        Dim regSQL As DAORecordset

        'Insere validacao se o codigo informado faz realmente parte do cadastro do sistema.
        If supValidaCampo(mskCdAtividade) Then
            ' Codes of 0 or empty skip the lookup. A code that is found shows its description,
            ' trimmed on the left and cut to 30 characters.
            If Val(mskCdAtividade.Text) > 0 Then
                'Obtem do banco de dados o nome do credor informado.
                glbSQL = "Select DsAtividade from AtividadeFornecedor " & _
                         "where cdAtividade = " & Val(mskCdAtividade.Text)

                'Insere validacao se foi obtido do banco de dados o registro corresponde ao o codigo informado.
                If supCreateRecordset(glbSQL, OPEN_DATABASE, glbDatabaseCP, glbDataBaseCPODBC, DB_OPEN_SNAPSHOT, glbPlataforma, regSQL) = SU_Sucesso Then
                    If Not regSQL.EOF Then
                        'Se sim, insere a informacao obtida como descricao.
                        mskCdAtividade.Description = Strings.Left(LTrim(CStr(regSQL!dsAtividade.Value)), 30)
                    Else
                        'Caso contrario, insere a mensagem de erro informando ao usuario que o registro nao foi
                        'encontrado.
                        supSMsgBox("Atividade de credor não cadastrada!", vbExclamation + vbOKOnly)
                        ' An unknown activity code sends focus back to the field after the
                        ' warning.
                        supVoltaCampo(mskCdAtividade)
                        regSQL.Close()
                        Exit Sub
                    End If
                    regSQL.Close()
                End If
            End If
        End If
    End Sub

    Private Sub mskcdCargoCBO_Leave() Handles mskcdCargoCBO.Leave
        If supValidaCampo(mskcdCargoCBO) Then
            mskcdCargoCBO.Text = mskcdCargoCBO.Text
        End If
    End Sub
    Private Sub mskcdCI_Leave() Handles mskcdCI.Leave

        If supValidaCampo(mskcdCI) Then
            mskcdCI.Text = mskcdCI.Text
            ' A CI of 0 or empty is accepted without the PIS/PASEP check. Any other value that
            ' fails supValidaPisPasepCI is rejected, and focus returns to the field.
            If Val(mskcdCI.Text) <> 0 Then

                If supValidaCampo(mskcdCI) Then
                    If Not supValidaPisPasepCI(mskcdCI) Then
                        supSMsgBox("Código CI inválido!", vbInformation + vbOKOnly)
                        supVoltaCampo(mskcdCI)
                    End If
                End If

            End If
        End If

    End Sub
    Private Sub mskCdCredorFinal_Leave() Handles mskcdCredorFinal.Leave
        If supValidaCampo(mskcdCredorFinal) Then
            ' The comparison is numeric, so an initial code of 500 with a final code of 100 is
            ' rejected. Focus returns to the initial field, not to this one.
            If Val(mskcdCredorFinal.Text) < Val(mskcdCredorInicial.Text) Then
                'Seleciona o campo.
                supSMsgBox("Credor final menor que credor inicial!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdCredorInicial)
            End If
        End If
    End Sub

    Private Sub mskcdCredorInicial_Enter() Handles mskcdCredorInicial.Enter
        supSelecionaCampo(mskcdCredorInicial)
    End Sub
    Private Sub mskCdCredorInicial_Leave() Handles mskcdCredorInicial.Leave
        If supValidaCampo(mskcdCredorInicial) Then
            ' An empty initial code is refused, so the report range always has a lower bound.
            If mskcdCredorInicial.Text = vbNullString Then
                'Seleciona o campo.
                supSMsgBox("Informe o código do credor inicial!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdCredorInicial)
            End If
        End If
    End Sub

    Private Sub mskCdFornecedor_ButtonClick() Handles mskcdFornecedor.ButtonClick
        ' The supplier search is delegated to the shared credor object, which fills
        ' mskcdFornecedor.
        glfObjCredor.subChamaConsultaCredor(mskcdFornecedor, -1, "")
    End Sub

End Class
