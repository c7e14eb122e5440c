' Holds the controller logic for the service-time certificate form. Form_Load fills the
' classification and output-mode combos, records a report layout row and sets up the tab pictures
' and grids. The Leave handlers check the text codes, the certificate number and the De/Até dates;
' the selection button copies a date range back from the employee selection screen. IncluiTexto
' seeds a standard grade text and points InstalacaoAtoLegal at it. Le_e_Move_Dados_Pessoa gathers
' a person's address and birthplace through ByRef outputs. Each event handler sends errors to
' supTrataErro.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrCertidao
	Inherits SUControlador

	''' <summary>
	''' Options object for the employee selection screen; as a field it keeps its flags and its
	''' returned dtDe/dtAte between clicks of the selection button.
	''' </summary>
	Private dadosSelecaoFuncionario As New Seleciona
	Private glfLinha As String = ""
	Private glfSQL As String = ""
	''' <summary>
	''' Receives the body returned by BuscaTexto from either text-code field, so whichever of the
	''' two fields was left last sets its value.
	''' </summary>
	Private glfDsTexto As String = ""
	Private glfDataInicioPeriodo As String = ""
	Private glfDataFimPeriodo As String = ""
	Private glfNmResponsalvel As String = ""
	Private glfcdMatricContrResp As String = ""
	Private glfControle As String = ""
	Private glfDataHistorico As String = ""
	Private glfdtIni As String = ""
	Private glfDtFim As String = ""
	Private Dias As String = ""
	''' <summary>
	''' Declared WithEvents so the controller can take this control's events.
	''' </summary>
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents cboEmiteGrade As ISUComboBox
	Public WithEvents optNroAutomatico As ISUOptionButton
	Public WithEvents picAto As ISUPictureBox
	Public WithEvents picEfetividade As ISUPictureBox
	Public WithEvents picDocto As ISUPictureBox

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Clears the form for a new certificate: the number field is locked, fields are reinitialised,
    ''' the date-selection flag is reset and focus returns to the text code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            mskNrCertidao.Enabled = False
            Inicializacao_de_Campos()
            glfSelecionaDataInicioAtos = False
            supVoltaCampo(mskCdTexto)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the "S"/"N" flags that decide what the selection screen shows: dismissed staff are
    ''' offered but not included, and secondment, function and date range are shown. The dates are
    ''' read right after Show returns, so they reflect whatever the screen left in dtDe and dtAte at
    ''' that moment.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value     = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value       = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value    = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            ' Zero clears any specific registration left from an earlier selection.
            glfMatricEspecifica = 0

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskdtAte.Text = dadosSelecaoFuncionario.dtAte
            glfSelecionaDataInicioAtos = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: default properties first, then the form is cleared and fields are
    ''' initialised, and only then are the combos filled, so the ListIndex values below point at
    ''' items that already exist.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(MyBase.Form)

            Dias = "312831303130313130313031"

            LimpaFormNovo(MyBase.Form)

            Inicializacao_de_Campos()

            cboClassificacao.AddItem("Data do Movimento", -1)
            cboClassificacao.AddItem("Tipo do Movimento", -1)
            cboClassificacao.AddItem("Data Publicação", -1)
            ' Index 0 makes "Data do Movimento" the default ordering.
            cboClassificacao.ListIndex = 0

            cboEmiteGrade.AddItem("Emite somente certidão", -1)
            cboEmiteGrade.AddItem("Emite somente grade", -1)
            cboEmiteGrade.AddItem("Emite certidão com grade", -1)
            ' Index 2 makes "Emite certidão com grade" the default output mode.
            cboEmiteGrade.ListIndex = 2

            ' Runs an INSERT on every load that records the layout of report 200, 'Certidão de
            ' Tempo de Serviço': 70 lines per page and Courier New size 10 for the title, both
            ' headers and the data. The header strings carry <@ ... @> field slots, and the file
            ' name pattern is 'Certi@@@.rel'.
            supCreateRecordset(" INSERT INTO ParametrosRelatorio " & _
                                                "(dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura," & _
                                                "vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,cdRelatorio,nmRelatorio," & _
                                                "tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid," & _
                                                "dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo," & _
                                                "dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1," & _
                                                "dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2," & _
                                                "nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao," & _
                                                "inVisualizacao)" & vbNewLine & _
                                                "                       VALUES (NULL,NULL,-1.00,-1.00,0.00," & _
                                                                            "0.00,0.00,0.00,200.00,'Certidão de Tempo de Serviço'," & _
                                                                            "0.00,70.00,0.00,'N','N'," & _
                                                                            "'                    <@                                                       @>Pag. " & Chr(14) & "####','Courier New',10.00,0.00,0.00," & _
                                                                            "'                    <@                                               @> Data Ref. <@       @>','Courier New',10.00,0.00,1.00," & _
                                                                            "'<@                                                                                                                                   @>','Courier New',10.00,0.00,0.00," & _
                                                                            "'Courier New',10.00,2.00,'Certi@@@.rel',0.00,0.00)", _
                               128, glbDatabase, glbDataBaseODBC, EXECUTAR, glbPlataforma)

            ' Only on the desktop: removes the borders of the three tab pictures, gives them the
            ' system Control background and moves the tab strip to Left 210.
            If supAmbienteDesktop() Then
                CObj(picAto).BorderStyle = 0
                CObj(picEfetividade).BorderStyle = 0
                CObj(picDocto).BorderStyle = 0
                CObj(picTabs).Left = 210
                CObj(picAto).BackColor = System.Drawing.SystemColors.Control
                CObj(picEfetividade).BackColor = System.Drawing.SystemColors.Control
                CObj(picDocto).BackColor = System.Drawing.SystemColors.Control
            End If

            ' Opens the form on the first tab.
            TrocaTab(picTabs, 0)

            ' Turns on the help button in column 1 of the act, effectiveness and document grids.
            tgrAto.Column(1).HelpButton = True
            tgrEfetiv.Column(1).HelpButton = True
            tgrDocto.Column(1).HelpButton = True

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints an eight-line break for a certificate that runs onto another page: five blank lines,
    ''' the continuation line, then two blank lines. The number goes through Val, so "0042" prints
    ''' as 42 and an empty field prints as 0.
    ''' </summary>
    Private Sub ImprimirTextoContinuacao()
        Dim plLinha As String

        plLinha = ""
        supImprimeLinha(plLinha, "")
        plLinha = ""
        supImprimeLinha(plLinha, "")
        plLinha = ""
        supImprimeLinha(plLinha, "")
        plLinha = ""
        supImprimeLinha(plLinha, "")
        plLinha = ""
        supImprimeLinha(plLinha, "")
        plLinha = "   ...Continuação da Certidão N. " & Val(mskNrCertidao.Text)
        supImprimeLinha(plLinha, "")
        plLinha = ""
        supImprimeLinha(plLinha, "")
        plLinha = ""
        supImprimeLinha(plLinha, "")

    End Sub

    ''' <summary>
    ''' Adds the standard 'Grade de Tempo de Serviço' text only when no row with that name exists,
    ''' so repeated calls leave Texto unchanged. The new code is the highest cdTexto plus one. Texto
    ''' lives in glbDatabase, while the UPDATE goes to the company database.
    ''' </summary>
    Private Sub IncluiTexto()
        Dim pslSQL As String
        Dim rsTexto As DAORecordset

        pslSQL = "SELECT * " & vbNewLine & _
                 "                        FROM Texto " & vbNewLine & _
                 "                       WHERE nmTexto = 'Grade de Tempo de Serviço'"

        supCreateRecordset(pslSQL, 0, glbDatabase, glbDataBaseODBC, ABRIR, glbPlataforma, rsTexto)
        If Not rsTexto.EOF Then
            rsTexto.Close()
            Exit Sub
        End If

        rsTexto.Close()

        pslSQL = "SELECT * " & vbNewLine & _
                 "                    FROM Texto " & vbNewLine & _
                 "                ORDER BY cdTexto DESC"

        supCreateRecordset(pslSQL, 0, glbDatabase, glbDataBaseODBC, ABRIR, glbPlataforma, rsTexto)

        ' Starts at "1" for an empty table; otherwise the DESC ordering puts the highest code
        ' first, so a top code of 17 gives 18.
        glbItemSelect = "1"
        If Not rsTexto.EOF Then
            glbItemSelect = rsTexto("cdTexto").Value + 1
        End If

        rsTexto.Close()

        pslSQL = " INSERT INTO Texto (CdTexto,NmTexto,DsTexto) VALUES ("

        glbParametro = "Atesto para fins de comprovação de tempo de serviço que os números e " _
                     & " datas que constam"
        glbParametro = glbParametro _
                     & " na presente grade, são cópias, autênticas e fiéis do que consta"
        glbParametro = glbParametro _
                     & " nos assentamentos, não havendo rasuras, entrelinhas, emendas ou   rebatidas"
        glbParametro = glbParametro _
                     & " que dúvidas possam sucitar.                                                "

        ' The text passes through supDuplicaAspas before it is wrapped in double quotes inside the
        ' INSERT.
        pslSQL = pslSQL & Val(glbItemSelect) & ",'Grade de Tempo de Serviço',""" & supDuplicaAspas(glbParametro) & """)"

        supCreateRecordset(pslSQL, 0, glbDatabase, glbDataBaseODBC, EXECUTAR, glbPlataforma)

        ' The UPDATE has no WHERE clause, so every InstalacaoAtoLegal row gets the new grade text
        ' code.
        pslSQL = "UPDATE InstalacaoAtoLegal SET cdTextoGrade = " & Val(glbItemSelect)

        supCreateRecordset(pslSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, EXECUTAR, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs from the Pessoa row of PcdPessoa. If the person is not found or a
    ''' query reports failure, the outputs not yet assigned keep the values the caller passed in.
    ''' </summary>
    Private Sub Le_e_Move_Dados_Pessoa(ByVal PcdPessoa As Integer, _
        ByRef pCidade As String, ByRef PSgUf As String, ByRef PUF As String, ByRef PdsEndereco As String, _
        ByRef PBairro As String, ByRef PCep As String, ByRef PMunicipioNasc As String, ByRef PUfNasc As String)

        Dim LiCdPais As Short, LiCdUF As Short, LiCdMunicipio As Double, pcdBairro As Short, _
            pcdLogradouro As Double, pnrSegmento As Double

        Dim rsPessoa As DAORecordset
        Dim rsPessoa2 As DAORecordset
        Dim rsPos As DAORecordset
        Dim rsNasc As DAORecordset

        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "                         FROM Pessoa " & vbNewLine & _
                                  "                        WHERE cdPessoa = " & PcdPessoa, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ABRIR, _
                                  glbPlataforma, rsPessoa) Then Exit Sub

        If Not rsPessoa.EOF Then
            LiCdPais = rsPessoa("cdPais").Value
            LiCdUF = rsPessoa("cdUF").Value
            ' The two supRetiraRetorno calls are read in this order, so their order decides which
            ' value lands in PSgUf and which in PUF.
            glbItemSelect = ProcuraUF(LiCdPais, LiCdUF)
            PSgUf = supRetiraRetorno()
            PUF = supRetiraRetorno()

            LiCdMunicipio = rsPessoa("cdMunicipio").Value
            pCidade = LeituraMunicipio(LiCdPais, LiCdUF, LiCdMunicipio)

            pcdLogradouro = rsPessoa("cdLogradouro").Value
            pnrSegmento = rsPessoa("nrSegmento").Value

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "                         FROM EnderecoPessoa " & vbNewLine & _
                                      "                        WHERE CdPessoa = " & rsPessoa("cdPessoa").Value, _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ABRIR, _
                                      glbPlataforma, rsPessoa2) Then Exit Sub

            ' An EnderecoPessoa row is preferred. Its CEP is formatted with the "00000-000" mask,
            ' so 12345678 becomes "12345-678".
            If Not rsPessoa2.EOF Then
                PdsEndereco = rsPessoa2("DsEndereco").Value
                pcdBairro = rsPessoa2("cdBairro").Value
                PCep = VB6Methods.Format6(rsPessoa2("cdCep").Value, "00000-000", 0, 0)
            Else
                ' With no EnderecoPessoa row, the address is built from the PosicaoLogradouro
                ' segment matching the person's country, state, municipality, street and segment
                ' number. Here the street type is joined to the trimmed street name, and the CEP
                ' is taken without the mask.
                If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                          "                             FROM PosicaoLogradouro " & vbNewLine & _
                                          "                            WHERE cdPais       = " & LiCdPais & " " & vbNewLine & _
                                          "                              AND cdUF         = " & LiCdUF & " " & vbNewLine & _
                                          "                              AND cdMunicipio  = " & LiCdMunicipio & vbNewLine & _
                                          "                              AND CdLogradouro = " & pcdLogradouro & " " & vbNewLine & _
                                          "                              AND NrSegmento   = " & pnrSegmento, _
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ABRIR, _
                                          glbPlataforma, rsPos) Then Exit Sub

                If Not rsPos.EOF Then
                    PdsEndereco = ProcuraTpLogradouro(rsPos("CdTipoLogradouro").Value) & _
                        " " & RTrim(ProcuraLogradouro(LiCdPais, LiCdUF, LiCdMunicipio, pcdLogradouro))
                    pcdBairro = rsPos("cdBairro").Value
                    PCep = rsPos("cdCep").Value
                End If
                rsPos.Close()
            End If

            rsPessoa2.Close()
            ' The neighbourhood uses the code from whichever source matched; if neither matched,
            ' pcdBairro is still 0.
            PBairro = ProcuraBairro(LiCdPais, LiCdUF, LiCdMunicipio, pcdBairro)

            ' The birthplace is found by joining Municipio to UnidadeFederacao on cdUf, filtered
            ' by birth country, city code and state code. Single quotes in the state code are
            ' doubled before it goes into the SQL text.
            If Not supCreateRecordset("SELECT Municipio.nmMunicipio, UnidadeFederacao.nmUF " & vbNewLine & _
                                      "                         FROM Municipio,UnidadeFederacao" & vbNewLine & _
                                      "                        WHERE Municipio.cdPais        = " & rsPessoa("cdPaisNascimento").Value & vbNewLine & _
                                      "                          AND Municipio.cdMunicipio   = " & rsPessoa("cdCidadeNascimento").Value & vbNewLine & _
                                      "                          AND UnidadeFederacao.cdPais = " & rsPessoa("cdPaisNascimento").Value & vbNewLine & _
                                      "                          AND UnidadeFederacao.sgUF   = '" & Replace(Convert.ToString(rsPessoa("SgEstadoNascimento").Value), "'", "''") & "'" & vbNewLine & _
                                      "                          AND Municipio.cdUf          = UnidadeFederacao.cdUf", _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ABRIR, _
                                      glbPlataforma, rsNasc) Then Exit Sub

            If Not rsNasc.EOF Then
                PMunicipioNasc = rsNasc("nmMunicipio").Value
                PUfNasc = rsNasc("nmUF").Value
            End If
            rsNasc.Close()
        End If
        rsPessoa.Close()
    End Sub

    ''' <summary>
    ''' An empty code is accepted silently. A code with no description shows a message and keeps
    ''' focus on the field; a known code loads its body into glfDsTexto.
    ''' </summary>
    Public Sub mskcdTexto_Leave()
        Try

            If Not supValidaCampo(mskCdTexto) Then Exit Sub
            If mskCdTexto.Text = "" Then Exit Sub
            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            If mskCdTexto.Description = "" Then
                supSMsgBox("Texto não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdTexto)
                Exit Sub
            End If

            glfDsTexto = BuscaTexto(mskCdTexto.Text)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as the certificate text code, and it writes to the same glfDsTexto, so the two
    ''' fields overwrite each other's text.
    ''' </summary>
    Public Sub mskcdTextoGrade_Leave()
        Try

            If Not supValidaCampo(mskcdTextoGrade) Then Exit Sub
            If mskcdTextoGrade.Text = "" Then Exit Sub
            mskcdTextoGrade.Description = ProcuraTexto(mskcdTextoGrade.Text)
            If mskcdTextoGrade.Description = "" Then
                supSMsgBox("Texto não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdTextoGrade)
                Exit Sub
            End If

            glfDsTexto = BuscaTexto(mskcdTextoGrade.Text)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The date must be filled, valid in the field and valid as a date before the comparison runs.
    ''' When Até is earlier than De, focus is sent back to De, not Até, after the message.
    ''' </summary>
    Public Sub MskDtAte_Leave()
        Try

            If Not supCampoPreenchido(mskdtAte) Then Exit Sub
            If Not supValidaCampo(mskdtAte) Then Exit Sub
            If Not ValidaData(mskdtAte) Then Exit Sub

            If VB6Methods.CDate6(mskdtAte.Text) < VB6Methods.CDate6(mskDtDe.Text) Then
                supSMsgBox("Data DE maior que data ATÉ.", vbExclamation)
                supVoltaCampo(mskDtDe)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the field-level checks, IsDate6 gives one more check that the text converts to a date,
    ''' and sends focus back on failure.
    ''' </summary>
    Public Sub mskDtDe_Leave()
        Try

            If Not supCampoPreenchido(mskDtDe) Then Exit Sub
            If Not supValidaCampo(mskDtDe) Then Exit Sub
            If Not ValidaData(mskDtDe) Then Exit Sub

            If Not VB6Methods.IsDate6(mskDtDe.Text) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDtDe)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only applies the field validation; a failed validation simply ends the handler.
    ''' </summary>
    Public Sub mskNrCertidao_Leave()
        Try

            If Not supValidaCampo(mskNrCertidao) Then Exit Sub

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When automatic numbering is on, the number field is locked and reset to glfNrCertidao; when
    ''' it is off, the field is opened for typing. DoEvents6 lets the screen update before the
    ''' handler returns.
    ''' </summary>
    Public Sub optNroAutomatico_Click()
        Try

            If Not optNroAutomatico.Value Then
                mskNrCertidao.Enabled = True
            Else
                mskNrCertidao.Enabled = False
                mskNrCertidao.Text = glfNrCertidao
            End If

            VB6Methods.DoEvents6()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same test on optNroAutomatico as its sibling handler, so clicking either option
    ''' button leaves the number field in the same state for the same selection.
    ''' </summary>
    Public Sub optNroInformado_Click()
        Try

            If Not optNroAutomatico.Value Then
                mskNrCertidao.Enabled = True
            Else
                mskNrCertidao.Enabled = False
                mskNrCertidao.Text = glfNrCertidao
            End If

            VB6Methods.DoEvents6()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Cancel blocks the tab change whenever ValidaTab rejects the form's current tab
    ''' contents.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try

            If Not ValidaTab(MyBase.Form, picTabs) Then Cancel = True

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
