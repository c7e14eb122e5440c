' Builds the shared pieces of report output for three output kinds: plain text, spreadsheet and a
' layout-file generator. It adds control tags to a report's parameter string and attaches signers
' taken from the document-management integration. For generator reports, fugCreateDevReport sets
' up a clsRelatorioDesenvolvimento with connections and variables, then calls
' fugImprimeInformacaoAdicionalRelatorio to fill a one-row "InformacaoAdicional" container with
' note and signature text. For text and spreadsheet output, the same note and signature helpers
' write straight through the sup* print routines, and callers carry the current spreadsheet row
' ByRef from call to call. Currency helpers supply the average and closing exchange rates that the
' explanatory-note text quotes.
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Public Module modImpressaoRelatorios
    ''' <summary>
    ''' Tag appended to the parameter string whenever the integration returns at least one signer;
    ''' this module only ever concatenates it and never reads it back.
    ''' </summary>
    Private Const NAO_EDITA_ASSINANTES = "<NAO_EDITA_ASSINANTES>"

    ''' <summary>
    ''' Appends a PUBLICA_TB tag with eight pipe-separated fields to parParametro and returns the
    ''' result. The caller's variable is changed too, because the parameter is ByRef. The first
    ''' field is a database name built from glbPrefixoSql, the literal "CPE" and the exercise year;
    ''' the remaining fields are the raw arguments in declaration order. When the unit code is
    ''' excluded, the string comes back unchanged.
    ''' </summary>
    Public Function fugPublicaTB(ByRef parParametro As String,
                                  ByVal parDtExercicio As Short,
                                  ByVal paridArea As Short,
                                  ByVal paridTema As Short,
                                  ByVal paridRelatoriosEspecificos As Short,
                                  ByVal pardtInicial As String,
                                  ByVal pardtFinal As String,
                                  ByVal parCdUG As Short) As String

        ' Unit codes below 8000 and the single code 9999 get the tag; for example 120 and 9999
        ' pass, while 8000 and 8500 leave the string untouched.
        If parCdUG < 8000 OrElse parCdUG = 9999 Then
            parParametro = parParametro & supFormataString("<PUBLICA_TB|{0}|{1}|{2}|{3}|{4}|{5}|{6}|{7}>",
                                                glbPrefixoSql & "CPE" & CStr(parDtExercicio),
                                                CStr(parDtExercicio),
                                                CStr(paridArea),
                                                CStr(paridTema),
                                                CStr(paridRelatoriosEspecificos),
                                                pardtInicial,
                                                pardtFinal,
                                                CStr(parCdUG))
        End If

        Return parParametro

    End Function

    ''' <summary>
    ''' Overload for generator reports. It always sets Numero, Parametros and the signer list on
    ''' parRelatorio, even when the container is empty. parParametro is ByVal, so the marker ends up
    ''' only in parRelatorio.Parametros and not in the caller's string. Any exception goes to
    ''' sugTrataMensagensSistema and the method returns False.
    ''' </summary>
    Public Function FugPublicarAssinantesRelatorio(parRelatorio As clsRelatorioDesenvolvimento, parCodigoRelatorio As Short, parCodigoUnidadeGestora As Short,
                                                   parParametro As String) As Boolean
        Try
            Dim locContainerAssinantes As clsContainer

            locContainerAssinantes = FunObterAssinantesRelatorioIntegracao1Doc(parCodigoRelatorio, parCodigoUnidadeGestora)
            ' Count 0 is what FunObterAssinantesRelatorioIntegracao1Doc returns when the
            ' integration is off or no signer is configured, so the marker is added only when real
            ' signers exist.
            If locContainerAssinantes.Count > 0 Then
                parParametro = parParametro & NAO_EDITA_ASSINANTES
            End If
            parRelatorio.Numero = parCodigoRelatorio
            parRelatorio.Parametros = parParametro
            parRelatorio.ConfiguraAssinantes(locContainerAssinantes)
            Return True
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overload for text and spreadsheet reports. parParametro is ByRef, so the marker is appended
    ''' to the caller's own string. Signers are pushed into the output routines only when at least
    ''' one exists, and errors yield False after sugTrataMensagensSistema.
    ''' </summary>
    Public Function FugPublicarAssinantesRelatorio(parCodigoRelatorio As Short, parCodigoUnidadeGestora As Short,
                                                   parTipoRelatorio As enuTipoSaidaRelatorio, ByRef parParametro As String) As Boolean
        Try
            Dim locContainerAssinantes As clsContainer

            locContainerAssinantes = FunObterAssinantesRelatorioIntegracao1Doc(parCodigoRelatorio, parCodigoUnidadeGestora)
            If locContainerAssinantes.Count > 0 Then
                parParametro = parParametro & NAO_EDITA_ASSINANTES
                ' For generator output this call configures nothing, because
                ' SubConfigurarAssinantesRelatorio only handles text and spreadsheet.
                SubConfigurarAssinantesRelatorio(parTipoRelatorio, locContainerAssinantes)
            End If
            Return True
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks one signer in a fixed order: first that it was found, then that it is linked to a
    ''' Pessoa. The second message names the signer by Codigo and Nome. Each failed check is handed
    ''' to sugRepassaMensagemExcecao, and the method returns True once both checks have been passed.
    ''' </summary>
    Private Function FunValidarConfiguracaoAssinante(parAssinante As AssinanteViewModel) As Boolean

        If parAssinante Is Nothing Then
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizado o assinante informado na configuração.")
        End If

        If parAssinante.Pessoa Is Nothing Then
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O assinante {0} - {1} não está vinculado a uma pessoa. Verifique o cadastro de assinantes.", parAssinante.Codigo, parAssinante.Nome))
        End If

        Return True

    End Function

    ''' <summary>
    ''' Resolves the signers configured for a report and unit into a clsContainer. It returns an
    ''' empty container when the integration is inactive, and also when the configuration list is
    ''' Nothing or empty. Otherwise it looks up every configured signer, checks it, collects its
    ''' Pessoa in list order, validates the whole set through the integration service and builds the
    ''' container from that set. All lookups use the PPA connection.
    ''' </summary>
    Private Function FunObterAssinantesRelatorioIntegracao1Doc(parCodigoRelatorio As Short, parCodigoUnidadeGestora As Short) As clsContainer

        Dim locContainerAssinantes As New clsContainer
        Dim locMensagemValidacao As String
        Dim locServicoIntegracao1Doc As IIntegracaoGestaoDocumentosServico
        Dim locListaAssinantes As ICollection(Of ConfiguracaoAssinaturaAssinanteViewModel)
        Dim locPessoas As List(Of PPAPessoaViewModel)
        Dim locServicoAssinantes As IAssinanteServico
        Dim locAssinante As AssinanteViewModel

        locServicoIntegracao1Doc = New IntegracaoGestaoDocumentosServico(False)
        ' Early exit with an empty container; callers read Count 0 as "no signers" and add no
        ' marker.
        If Not locServicoIntegracao1Doc.Integrado1Doc() Then
            Return locContainerAssinantes
        End If

        locPessoas = New List(Of PPAPessoaViewModel)

        Dim locServicoConfiguracaoAssinatura = New ConfiguracaoAssinaturaServico(False)
        locServicoAssinantes = New AssinanteServico(False)

        locListaAssinantes = CType(locServicoConfiguracaoAssinatura, IConfiguracaoAssinaturaServico).ObterAssinantes(parCodigoRelatorio, parCodigoUnidadeGestora, glbDataBasePAODBC)

        If Not locListaAssinantes Is Nothing AndAlso locListaAssinantes.Count > 0 Then
            ' Pessoa entries are added in the order of the configuration list, so the container
            ' keeps that order.
            For Each item In locListaAssinantes
                locAssinante = locServicoAssinantes.Obter(item.CodigoAssinante, glbDataBasePAODBC)
                If Not FunValidarConfiguracaoAssinante(locAssinante) Then GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível validar a configuração.")
                locPessoas.Add(locAssinante.Pessoa)
            Next
            ' Whole-set validation happens only after every individual signer is checked; any
            ' failure text comes back through locMensagemValidacao and is passed on.
            If Not locServicoIntegracao1Doc.ValidarAssinantes(locPessoas, locMensagemValidacao) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(locMensagemValidacao)
            End If
            locContainerAssinantes = locServicoIntegracao1Doc.MontaContainerAssinantes(locPessoas)
        End If

        Return locContainerAssinantes

    End Function

    ''' <summary>
    ''' Routes signers to the routine for the chosen output; any output type other than text or
    ''' spreadsheet, including the generator, is left untouched.
    ''' </summary>
    Private Sub SubConfigurarAssinantesRelatorio(parTipoRelatorio As enuTipoSaidaRelatorio, parAssinantes As clsContainer)
        Select Case parTipoRelatorio
            Case enuTipoSaidaRelatorio.enuTexto
                supConfiguraAssinantesRelatorio(parAssinantes)
            Case enuTipoSaidaRelatorio.enuExcel
                supXLSConfiguraAssinantesRelatorio(parAssinantes)
        End Select
    End Sub

    ''' <summary>
    ''' Finishes the current report with the non-modal property switched off and optionally prints
    ''' the standard footer first. The Finally block sets the property back to True even when
    ''' printing or finishing throws.
    ''' </summary>
    Public Sub SugFinalizaRelatorioModal(Optional parImprimeRodapePadrao As Boolean = True)
        Try
            SugAjustarPropriedadeRelatorioNaoModal(False)

            If parImprimeRodapePadrao Then
                ImprimeRodapeRelatorioRel()
            End If
            supFinalizaRelatorio()
        Finally
            SugAjustarPropriedadeRelatorioNaoModal(True)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a period label that runs from January up to the given month, using the year of
    ''' glbDtMovimento and month names from funMesExtenso. When funPeriodoExtenso describes the pair
    ''' (previous month, month) as a "Bimestre", a "/Bimestre prev-month" suffix is added. For
    ''' example, month 4 gives "Jan a Abr year/Bimestre Mar-Abr" in that case and "Jan a Abr year"
    ''' otherwise, while month 1 gives "Jan de year".
    ''' </summary>
    Public Function FunGeraDescricaoPeriodo(ByVal locDtMesFinal As Short) As String

        ' InStr returns the position of "Bimestre" or 0, and any non-zero position counts as True.
        ' For month 1 the pair passed to funPeriodoExtenso is (1, 1) instead of (0, 1).
        If InStr(funPeriodoExtenso(If(locDtMesFinal = 1, 1, locDtMesFinal - 1), locDtMesFinal, "DE"), "Bimestre") Then
            FunGeraDescricaoPeriodo = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(locDtMesFinal)) & " " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(locDtMesFinal - 1)) & "-" & Trim(funMesExtenso(locDtMesFinal))

        ElseIf locDtMesFinal = 1 Then
            FunGeraDescricaoPeriodo = Trim(funMesExtenso(1)) & " de " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        Else
            FunGeraDescricaoPeriodo = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(locDtMesFinal)) & " " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        End If

    End Function

    ''' <summary>
    ''' Line width in characters for generator output: 150 for landscape, 130 for any other
    ''' orientation. sugImprimeAssinaturaRelatorio repeats the same two values inline.
    ''' </summary>
    Private Function FunObterTamanhoLinhaStimulsoft(parOrientacaoRelatorio As enuOrientacao) As Integer

        If parOrientacaoRelatorio = enuOrientacao.enuLandscape Then
            Return 150
        End If
        Return 130

    End Function

    ''' <summary>
    ''' Resolves the full path of a report layout file. A non-blank parCaminhoAppPath always wins.
    ''' Otherwise, outside development mode it uses glbCaminhoAplicaoPrincipal when set and
    ''' App6.Path when not; in development mode it uses App6.Path\..\..\Arquivos. For example, base
    ''' "C:\Sis" and file "R1" give "C:\Sis\Relatorio\R1".
    ''' </summary>
    Private Function FunObterCaminhoRelatorio(parCaminhoAppPath As String, parArquivo As String) As String

        If String.IsNullOrWhiteSpace(parCaminhoAppPath) Then
            If Not fugModoDesenvolvimento() Then
                If Not String.IsNullOrWhiteSpace(glbCaminhoAplicaoPrincipal) Then
                    parCaminhoAppPath = glbCaminhoAplicaoPrincipal
                Else
                    parCaminhoAppPath = App6.Path
                End If
            Else
                parCaminhoAppPath = App6.Path & "\..\..\Arquivos"
            End If
        End If

        Return parCaminhoAppPath + "\Relatorio\" + parArquivo

    End Function

    ''' <summary>
    ''' Creates a generator report object ready to run. It sets the layout path, six database
    ''' connections and the fixed report variables. It also sets nmArquivo from the report's
    ''' parameter row and attaches an "XML" container holding the note and signature text. When
    ''' parGrupoUG is given, that text comes from fugImprimeInformacaoAdicionalRelatorio; otherwise
    ''' it comes from the three comment columns of ConfiguracaoRelatorio.
    ''' </summary>
    Public Function fugCreateDevReport(ByVal parCdRelatorio As Short,
                                       ByVal parArquivo As String,
                                       Optional ByVal parGrupoUG As Short = -1,
                                       Optional ByVal pardtInicial As Date = Nothing,
                                       Optional ByVal pardtFinal As Date = Nothing,
                                       Optional ByVal parCaminhoAppPath As String = "",
                                       Optional ByVal parOrientacaoRelatorio As enuOrientacao = enuOrientacao.enuLandscape,
                                       Optional ByVal parNotaExplicativaLDO As Boolean = False,
                                       Optional ByVal parCotacaoMoedaMedia As Double = 0,
                                       Optional ByVal parCotacaoMoedaFechamento As Double = 0,
                                       Optional ByVal pardtFechamento As Date = Nothing) As clsRelatorioDesenvolvimento

        Dim locContainer As New clsContainer
        Dim locContainerFontes As New clsContainer
        Dim locContainerXML As New clsContainer
        Dim locStrSql As String = ""
        Dim locNomeFonte As String = ""
        Dim locNotaExplicativa As Short
        Dim locContadorLinha As String = ""

        Dim locRelatorioAux As clsRelatorioDesenvolvimento = New clsRelatorioDesenvolvimento()

        ' The container gets two string fields and exactly one row; every later FieldByName write
        ' in this method and in fugImprimeInformacaoAdicionalRelatorio targets that row.
        locContainerXML.Name = "InformacaoAdicional"
        locContainerXML.AddField("NotaExplicativa", enuContainerDataType.enuDTString)
        locContainerXML.AddField("Assinatura", enuContainerDataType.enuDTString)
        locContainerXML.Insert()

        ' Failed runs reported through Concluido show e.Erro in a warning box; successful runs
        ' raise nothing here.
        AddHandler locRelatorioAux.Concluido, Sub(s As Object, e As clsRelatorioDesenvolvimento.ConcluidoEventArgs)
                                                  If Not e.Sucesso Then
                                                      supSMsgBox(e.Erro, vbExclamation)
                                                  End If
                                              End Sub

        locRelatorioAux.CaminhoRelatorio = FunObterCaminhoRelatorio(parCaminhoAppPath, parArquivo)
        ' Each global ODBC connection string is registered under a short alias on the report
        ' object.
        locRelatorioAux.AdicionaConexao("CPT", glbDataBaseSTODBC.Connect)
        locRelatorioAux.AdicionaConexao("CPC", glbDataBaseCPODBC.Connect)
        locRelatorioAux.AdicionaConexao("CPE", glbDatabaseMvtoODBC.Connect)
        locRelatorioAux.AdicionaConexao("CPI", glbDataBaseTCODBC.Connect)
        locRelatorioAux.AdicionaConexao("CPO", glbDataBaseORODBC.Connect)
        locRelatorioAux.AdicionaConexao("PPA", glbDataBasePAODBC.Connect)

        'VARIAVEIS DO RELATORIO'

        locRelatorioAux.ConfiguraVariavel("cdRelatorio", parCdRelatorio)
        locRelatorioAux.ConfiguraVariavel("dsSistema", fugRetornaDescricaoSistema())
        locRelatorioAux.ConfiguraVariavel("cdUGCriacao", glbCdUgCriacao)
        locRelatorioAux.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA & "PPA")
        locRelatorioAux.ConfiguraVariavel("dtAnoExercicio", glbExercicio)

        locStrSql = "Select TOP 1 dsNomeArquivo " &
                    "  FROM PARAMETROSRELATORIO " &
                    " WHERE cdRelatorio = " & CStr(parCdRelatorio)

        Call locContainerFontes.LoadFromSQL(locStrSql, glbDataBaseODBC)

        ' Runs only when a file name is configured. "@@@" is replaced case-insensitively by the
        ' user code padded to three digits, and everything from the first dot onward is dropped.
        ' For example, "REL@@@.TXT" for user 7 becomes "REL007".
        If locContainerFontes.Fields("dsNomeArquivo").AsString <> "" Then
            locNomeFonte = Replace(locContainerFontes.Fields("dsNomeArquivo").AsString, "@@@", VB6Methods.Format6(glbCdUsuario, "000", 0, 0), , , vbTextCompare)

            If InStr(locNomeFonte, ".") > 0 Then
                locNomeFonte = Left(locNomeFonte, InStr(locNomeFonte, ".") - 1)
            End If

            locRelatorioAux.ConfiguraVariavel("nmArquivo", locNomeFonte)
        End If

        ' -1 (the default) means no unit group, which skips straight to the comment fallback. A
        ' True result jumps past the fallback. A False result falls through, so the fallback then
        ' overwrites the Assinatura field while any note already stored stays.
        If parGrupoUG > -1 Then
            If fugImprimeInformacaoAdicionalRelatorio(parGrupoUG, parCdRelatorio, enuTipoSaidaRelatorio.enuGerador, pardtInicial, pardtFinal, 0, 0, locContainerXML, parOrientacaoRelatorio:=parOrientacaoRelatorio, parNotaExplicativaLDO:=parNotaExplicativaLDO, parCotacaoMoedaMedia:=parCotacaoMoedaMedia,
                                                                                                                                                                                                                                parCotacaoMoedaFechamento:=parCotacaoMoedaFechamento, pardtFechamento:=pardtFechamento) Then
                GoTo GeraXML
            End If
        End If

        'NOTA EXPLICATIVA'

        locStrSql = "Select dsComentario1, dsComentario2, dsComentario3 " &
                    "  FROM ConfiguracaoRelatorio " &
                    " WHERE cdRelatorio = " & CStr(parCdRelatorio)

        Call locContainer.LoadFromSQL(locStrSql, glbDataBaseODBC)

        ' locNomeFonte is cleared and reused to collect the text. Each non-blank comment among the
        ' three is laid out by supMontaLinha into a space-filled buffer whose width depends on the
        ' orientation. The results are joined with CRLF and stored in the Assinatura field, not in
        ' NotaExplicativa.
        If Not locContainer.EOF Then
            locNomeFonte = ""
            For locNotaExplicativa = 1 To 3
                If locContainer.Fields("dsComentario" & CStr(locNotaExplicativa)).TrimString <> "" Then
                    locContadorLinha = Space(FunObterTamanhoLinhaStimulsoft(parOrientacaoRelatorio))
                    supMontaLinha(locContadorLinha, locContainer.Fields("dsComentario" & CStr(locNotaExplicativa)).AsString, 132, "E", 10)

                    locNomeFonte = locNomeFonte & If(locNomeFonte <> "", vbCrLf, "") & locContadorLinha
                End If
            Next
            locContainerXML.FieldByName("Assinatura").AsString = locNomeFonte
        End If


' Both paths meet here, so the container is always attached under the name "XML", filled or not.
GeraXML:

        locRelatorioAux.AdicionaContainer("XML", locContainerXML)

        fugCreateDevReport = locRelatorioAux

    End Function

    ''' <summary>
    ''' Prints the signature blocks configured for a report, side by side and wrapped into
    ''' horizontal bands, to text, spreadsheet or a returned string. Width is 132 for text and
    ''' spreadsheet (unless spreadsheet passes its own width) and 150/130 by orientation for the
    ''' generator. Every block shares one width and one height, taken from the widest line and the
    ''' tallest block. Blocks are separated by 5 spaces, and each row of output is centred in the
    ''' report width.
    ''' </summary>
    Private Sub sugImprimeAssinaturaRelatorio(parCdGrupoUG As Short,
                                              parCdRelatorio As Short,
                                              parSaida As enuTipoSaidaRelatorio,
                                              parColFim As Short,
                                              parTamanhoLinhaExcel As Short,
                                              parOrientacaoRelatorio As enuOrientacao,
                                              ByRef parLinhaXLS As Integer,
                                              ByRef parStrRetorno As String)

        Dim locTamanhoLinhaStimulsoft As Short = If(parOrientacaoRelatorio = enuOrientacao.enuLandscape, 150, 130)
        Dim locContainer As New clsContainer
        Dim locContainerAssinatura As New clsContainer
        Dim locLinha As String = ""
        Dim locNrColunas As Short
        Dim locNrLinhas As Short
        Dim locContador As Integer
        Dim locTemCabecalho As Boolean
        Dim locLinhas() As String
        Dim locOcorrencia
        Dim locColunas As Integer
        Dim locTamanhoLinha As Short
        Dim locStrSql As String = ""
        Dim locStrSqlAux As String = ""

        Try

            Select Case parSaida
                Case enuTipoSaidaRelatorio.enuTexto
                    locTamanhoLinha = 132

                Case enuTipoSaidaRelatorio.enuExcel
                    locTamanhoLinha = If(parTamanhoLinhaExcel = 0, 132, parTamanhoLinhaExcel)

                Case enuTipoSaidaRelatorio.enuGerador
                    locTamanhoLinha = locTamanhoLinhaStimulsoft
            End Select

            'Cria Linha com tamanha do relatório'
            locContainerAssinatura.AddField("Linha", enuContainerDataType.enuDTString)

            locStrSqlAux = "    SELECT A.dsLinhasAssinatura, "
            locStrSqlAux = locStrSqlAux & "          CA.nrSaltoLinha, "
            locStrSqlAux = locStrSqlAux & "          CA.idImprime, "
            locStrSqlAux = locStrSqlAux & "          A.cdPessoa, "
            locStrSqlAux = locStrSqlAux & "          P.nmPessoa, "
            locStrSqlAux = locStrSqlAux & "          P.nrIdentidade + ' ' + P.nmOrgaoEmissor AS nrIdentidade, "
            locStrSqlAux = locStrSqlAux & "          P.nrCRC, "
            ' Pads the numeric CPF to 11 digits with leading zeros and formats it as 3.3.3-2; for
            ' example, 12345678901 becomes 123.456.789-01.
            locStrSqlAux = locStrSqlAux & "          SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 1, 3) + '.' "
            locStrSqlAux = locStrSqlAux & "          + SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 4, 3) + '.' "
            locStrSqlAux = locStrSqlAux & "          + SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 7, 3) + '-' "
            locStrSqlAux = locStrSqlAux & "          + SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 10, 2) AS nrCPF "
            locStrSqlAux = locStrSqlAux & "     FROM ConfiguracaoAssinatura CA "
            locStrSqlAux = locStrSqlAux & "LEFT JOIN ConfiguracaoAssinaturaAssinante CAA "
            locStrSqlAux = locStrSqlAux & "       ON CAA.cdConfiguracaoAssinatura = CA.cdConfiguracaoAssinatura "
            locStrSqlAux = locStrSqlAux & "LEFT JOIN Assinante A "
            locStrSqlAux = locStrSqlAux & "       ON A.cdAssinante = CAA.cdAssinante "
            locStrSqlAux = locStrSqlAux & "LEFT JOIN PPAPessoa P "
            locStrSqlAux = locStrSqlAux & "       ON P.cdPessoa = A.cdPessoa "
            ' :cdGrupoUG and :Relatorio are textual placeholders, filled by Replace below from the
            ' unmodified template so that it can be reused for the fallback lookups.
            locStrSqlAux = locStrSqlAux & "    WHERE CA.cdGrupoUnidadeGestora = :cdGrupoUG"
            locStrSqlAux = locStrSqlAux & "      AND CA.cdRelatorio = :Relatorio"
            locStrSqlAux = locStrSqlAux & "      AND CA.dtAnoExercicio = " & glbExercicio
            locStrSqlAux = locStrSqlAux & "    ORDER BY CAA.nrOrdem "

            locStrSql = Replace(locStrSqlAux, ":Relatorio", CStr(parCdRelatorio))
            locStrSql = Replace(locStrSql, ":cdGrupoUG", CStr(parCdGrupoUG))

            locContador = 0

            Call locContainer.LoadFromSQL(locStrSql, glbDataBasePAODBC)

            ' A configuration found for the exact group and report is used as is. If its first row
            ' has idImprime = 0, nothing at all is printed, not even the line breaks.
            If Not locContainer.EOF Then
                If locContainer.FieldByName("idImprime").AsInteger = 0 Then
                    Exit Sub
                End If
            Else

                ' No exact configuration, so up to three fallbacks are tried in order: this report
                ' with group 9999, report 0 with this group, and report 0 with group 9999 (InInt
                ' picks 9999 for the counters listed in "1,3"). The first attempt that returns
                ' rows wins, and if all three are empty nothing is printed.
                For locContador = 1 To 3
                    locStrSql = Replace(locStrSqlAux, ":Relatorio", If(locContador = 1, parCdRelatorio, 0).ToString())
                    locStrSql = Replace(locStrSql, ":cdGrupoUG", If(InInt(CShort(locContador), "1,3"), CStr(9999), CStr(parCdGrupoUG)))

                    Call locContainer.LoadFromSQL(locStrSql, glbDataBasePAODBC)

                    If locContainer.EOF Then
                        If locContador < 3 Then
                            Continue For
                        Else
                            Exit Sub
                        End If
                    End If

                    If locContainer.FieldByName("idImprime").AsInteger = 0 Then
                        Exit Sub
                    End If

                    Exit For
                Next
            End If

            With locContainer

                While Not .EOF
                    ' Placeholders are replaced only for rows linked to a person whose text
                    ' contains "@". The replaced text is written back into the row, so the layout
                    ' pass further down sees the final text.
                    If .FieldByName("cdPessoa").AsInteger > 0 And InStr(.FieldByName("dsLinhasAssinatura").AsString, "@") Then
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@nome", .FieldByName("nmPessoa").AsString, , , vbTextCompare)
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@cpf", .FieldByName("nrCPF").AsString, , , vbTextCompare)
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@identidade", .FieldByName("nrIdentidade").AsString, , , vbTextCompare)
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@crc", .FieldByName("nrCRC").AsString, , , vbTextCompare)
                    End If

                    ' Signature lines are separated by "|". Using the example below, "A|B|C"
                    ' counts as 3 lines; the largest count and the widest trimmed line across all
                    ' rows fix the common block size.
                    locLinhas = Split(.FieldByName("dsLinhasAssinatura").AsString, "|")

                    If UBound(locLinhas) + 1 > locNrLinhas Then
                        locNrLinhas = UBound(locLinhas) + 1
                    End If

                    For Each locOcorrencia In locLinhas
                        If Len(Trim(locOcorrencia)) > locNrColunas Then
                            locNrColunas = Len(Trim(locOcorrencia))
                        End If
                    Next

                    .MoveNext()
                End While

                .MoveFirst()

                While Not .EOF
                    ' A new band starts at the first signer or when the next block would pass the
                    ' line width. With width 132 and blocks 30 wide, blocks start at columns 1, 36
                    ' and 71, and the fourth check sees 106 + 30 = 136 > 132, so three blocks fit
                    ' per band.
                    If .Index = 1 Or locColunas + locNrColunas > locTamanhoLinha Then

                        locColunas = 1
                        locTemCabecalho = False

                        If locContainerAssinatura.Count = 0 Then
                            locTemCabecalho = True
                        End If

                        ' Every band after the first is preceded by 3 empty rows. Each band has
                        ' locNrLinhas + 1 rows: one underline row plus the text lines. LoadIndex
                        ' followed by Index += 1 places the cursor on the first row of the new
                        ' band.
                        If Not locTemCabecalho Then
                            'Pula 3 Linhas'
                            locContainerAssinatura.MoveLast()
                            For locContador = 1 To 3
                                locContainerAssinatura.Insert()
                            Next
                            locContainerAssinatura.SaveIndex()
                        End If

                        For locContador = 1 To locNrLinhas + 1
                            locContainerAssinatura.Insert()
                        Next

                        If locTemCabecalho Then
                            locContainerAssinatura.MoveFirst()
                        Else
                            locContainerAssinatura.LoadIndex()
                            locContainerAssinatura.Index += 1
                        End If

                    End If

                    ' Marks the band's top row, so that after this block is written LoadIndex can
                    ' return there and the next block is appended to the right on the same rows.
                    locContainerAssinatura.SaveIndex()

                    'Insere o Cabecalho'

                    locLinha = VB6Methods.String6(locNrColunas, "_")

                    ' The underline is as wide as the block; every block except the first in a
                    ' band is preceded by the 5-space gap.
                    locContainerAssinatura.FieldByName("Linha").AsString = locContainerAssinatura.FieldByName("Linha").AsString & If(locColunas > 1, Space(5), "") & locLinha

                    locContainerAssinatura.MoveNext()

                    locLinhas = Split(.FieldByName("dsLinhasAssinatura").AsString, "|")

                    ' Blocks with fewer lines than locNrLinhas still write blank text of the full
                    ' width, which keeps the columns of later blocks aligned.
                    For locContador = 0 To locNrLinhas - 1

                        locLinha = Space(locNrColunas)

                        If locContador <= UBound(locLinhas) Then
                            Call supMontaLinha(locLinha, Trim(locLinhas(locContador)), locNrColunas, "C", 1)
                        End If

                        locContainerAssinatura.FieldByName("Linha").AsString = locContainerAssinatura.FieldByName("Linha").AsString & If(locColunas > 1, Space(5), "") & locLinha

                        locContainerAssinatura.MoveNext()

                    Next

                    Call locContainerAssinatura.LoadIndex()

                    ' Moves the next block's start by the block width plus the 5-space gap.
                    Inc(locColunas, locNrColunas + 5)

                    .MoveNext()

                End While

                'Se imprimir em texto, verifica linhas restantes para poder mudar de página'

                If parSaida = enuTipoSaidaRelatorio.enuTexto And glbLinhasRestantes < (locContainerAssinatura.Count + .FieldByName("nrSaltoLinha").AsInteger + 3) Then
                    ' A form feed is sent when the text page has fewer lines left than the
                    ' assembled rows plus the jump count plus 3.
                    supImprimeLinha(Chr(12))
                End If

                'Imprime o Salto de linha'

                For locContador = 1 To .FieldByName("nrSaltoLinha").AsInteger + 3
                    ' nrSaltoLinha + 3 blank lines come before the signatures; the generator
                    ' output receives them as leading CRLFs in parStrRetorno.
                    Select Case parSaida
                        Case enuTipoSaidaRelatorio.enuTexto
                            supImprimeLinha("")

                        Case enuTipoSaidaRelatorio.enuExcel
                            supXLSPulaLinha(1, parLinhaXLS)

                        Case enuTipoSaidaRelatorio.enuGerador
                            parStrRetorno = parStrRetorno & vbCrLf
                    End Select
                Next

                locContainerAssinatura.MoveFirst()

                While Not locContainerAssinatura.EOF
                    locLinha = Space(locTamanhoLinha)

                    ' Each assembled row is centred within the full report width before it is
                    ' output.
                    supMontaLinha(locLinha, locContainerAssinatura.FieldByName("Linha").AsString, locTamanhoLinha, "C", 1)

                    Select Case parSaida
                        Case enuTipoSaidaRelatorio.enuTexto
                            supImprimeLinha(locLinha)

                        Case enuTipoSaidaRelatorio.enuExcel
                            ' The spreadsheet row merges columns 1 to parColFim and uses Courier
                            ' New so that the space-padded columns stay aligned. parLinhaXLS is
                            ' advanced ByRef for the caller.
                            supXLSAgrupaCelulas(parLinhaXLS, 1, parLinhaXLS, parColFim, 0, False)
                            supXLSImprimeCelula(locLinha, parLinhaXLS, 1, "C", 8, enuTransparente, "Courier New")
                            supXLSPulaLinha(1, parLinhaXLS)

                        Case enuTipoSaidaRelatorio.enuGerador
                            ' No CRLF is added before the first assembled row; all later rows are
                            ' joined with CRLF after the leading blank lines.
                            parStrRetorno = parStrRetorno & If(locContainerAssinatura.Index > 1, vbCrLf, "") & locLinha

                    End Select

                    locContainerAssinatura.MoveNext()

                End While

            End With

        Catch ex As Exception
            ' Errors are passed on through sugRepassaMensagemExcecao instead of being handled
            ' here.
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the explanatory note for a report. With parNotaExplicativaLDO set, it reads the LDO
    ''' note for the report number and the year of pardtInicial, version 1 and apuração 1. Otherwise
    ''' it reads the note that matches group, report, exercise and the exact start and end dates.
    ''' Only the first row is used. For the generator, the text goes to parStrRetorno, together with
    ''' any exchange-rate sentence.
    ''' </summary>
    Private Sub sugImprimeNotaExplicativa(parCdGrupoUG As Short,
                                          parCdRelatorio As Short,
                                          parSaida As enuTipoSaidaRelatorio,
                                          pardtInicial As Date,
                                          pardtFinal As Date,
                                          Optional ByRef parLinhaXLS As Integer = 0,
                                          Optional ByVal parColFim As Short = 0,
                                          Optional ByRef parStrRetorno As String = "",
                                          Optional ByVal parTamanhoLinhaExcel As Short = 0,
                                          Optional ByVal parNotaExplicativaLDO As Boolean = False,
                                          Optional ByVal parCotacaoMoedaMedia As Double = 0,
                                          Optional ByVal parCotacaoMoedaFechamento As Double = 0,
                                          Optional ByVal pardtFechamento As Date = Nothing)

        Dim locContainer As New clsContainer
        Dim locStrSql As String = ""

        Try

            If parNotaExplicativaLDO Then
                locStrSql = "SELECT NE.dsNotaExplicativa " &
                            "FROM LDONotasExplicativas NE " &
                            "WHERE nrRelatorio = " & parCdRelatorio &
                            "   AND dtAnoLDO = " & Year(pardtInicial) &
                            " AND nrVersaoLDO = 1 " &
                            "AND sqApuracao = 1 "
            Else
                locStrSql = "SELECT NE.dsNotaExplicativa " &
                            "FROM NotaExplicativa NE " &
                            "WHERE NE.cdGrupoUnidadeGestora = " & parCdGrupoUG &
                            " AND NE.cdRelatorio = " & parCdRelatorio &
                            "   AND NE.dtAnoExercicio = " & glbExercicio &
                            "   AND NE.dtInicial = " & funSQLAjustaData(pardtInicial) &
                            " AND NE.dtFinal = " & funSQLAjustaData(pardtFinal)
            End If

            Call locContainer.LoadFromSQL(locStrSql, glbDataBasePAODBC)

            'Se não existir nota explicativa, sai da rotina'

            If locContainer.EOF Then
                ' With no stored note, the generator can still get a note containing only the
                ' exchange-rate sentence; when the average rate is 0 it gets "".
                If parSaida = enuTipoSaidaRelatorio.enuGerador Then
                    parStrRetorno = fugRetornaNotaExplicativaGerador("", parCotacaoMoedaMedia, parCotacaoMoedaFechamento, pardtFechamento)
                End If
                Exit Sub
            End If

            Select Case parSaida
                Case enuTipoSaidaRelatorio.enuTexto

                    ' Text output: three blank lines, the heading and one blank line, then the
                    ' note wrapped at 132 columns.
                    locStrSql = ""
                    Call supImprimeLinha(locStrSql)
                    locStrSql = ""
                    Call supImprimeLinha(locStrSql)
                    locStrSql = ""
                    Call supImprimeLinha(locStrSql)
                    locStrSql = "NOTA EXPLICATIVA:"
                    Call supImprimeLinha(locStrSql)
                    locStrSql = ""
                    Call supImprimeLinha(locStrSql)
                    supWordWrapString(locContainer.Fields("dsNotaExplicativa").AsString, 132, 2, True)

                ' Spreadsheet output skips 3 rows, writes the heading across merged columns 1 to
                ' parColFim, skips 2 rows and wraps the note at the given width (132 when 0).
                ' parLinhaXLS keeps advancing for the caller.
                Case enuTipoSaidaRelatorio.enuExcel

                    'Pula 3 linhas'
                    supXLSPulaLinha(3, parLinhaXLS)

                    'Imprime o título'
                    supXLSAgrupaCelulas(parLinhaXLS, 1, parLinhaXLS, parColFim)
                    supXLSImprimeCelula("NOTA EXPLICATIVA:", parLinhaXLS, 1, "E")
                    supXLSPulaLinha(2, parLinhaXLS)

                    sugWordWrapStringExcel(locContainer.FieldByName("dsNotaExplicativa").AsString, If(parTamanhoLinhaExcel = 0, 132, parTamanhoLinhaExcel), 2, True, parLinhaXLS, 1, parColFim)

                Case enuTipoSaidaRelatorio.enuGerador

                    parStrRetorno = fugRetornaNotaExplicativaGerador(locContainer.FieldByName("dsNotaExplicativa").AsString, parCotacaoMoedaMedia, parCotacaoMoedaFechamento, pardtFechamento)

            End Select

        Catch ex As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the note and then the signatures, in that order, sharing the same spreadsheet row
    ''' counter, so the signatures follow the note. For generator output, the two texts are stored
    ''' in the NotaExplicativa and Assinatura fields of parDadosRetorno, which must then be a
    ''' container with a current row that has those fields. It returns True when no exception
    ''' escapes and False after passing the error on.
    ''' </summary>
    Public Function fugImprimeInformacaoAdicionalRelatorio(parCdGrupoUG As Short,
                                                          parCdRelatorio As Short,
                                                          parSaida As enuTipoSaidaRelatorio,
                                                          pardtInicial As Date,
                                                          pardtFinal As Date,
                                                          Optional ByRef parLinhaXLS As Integer = 0,
                                                          Optional ByVal parColFim As Short = 0,
                                                          Optional ByVal parDadosRetorno As clsContainer = Nothing,
                                                          Optional ByVal parTamanhoLinhaExcel As Short = 0,
                                                          Optional ByVal parOrientacaoRelatorio As enuOrientacao = enuOrientacao.enuLandscape,
                                                          Optional ByVal parNotaExplicativaLDO As Boolean = False,
                                                          Optional ByVal parCotacaoMoedaMedia As Double = 0,
                                                          Optional ByVal parCotacaoMoedaFechamento As Double = 0,
                                                          Optional ByVal pardtFechamento As Date = Nothing) As Boolean
        Dim locLinha As String = ""

        Try

            sugImprimeNotaExplicativa(parCdGrupoUG,
                                      parCdRelatorio,
                                      parSaida,
                                      pardtInicial,
                                      pardtFinal,
                                      parLinhaXLS,
                                      parColFim,
                                      locLinha,
                                      parTamanhoLinhaExcel,
                                      parNotaExplicativaLDO,
                                      parCotacaoMoedaMedia,
                                      parCotacaoMoedaFechamento,
                                      pardtFechamento)

            If parSaida = enuTipoSaidaRelatorio.enuGerador Then
                parDadosRetorno.FieldByName("NotaExplicativa").AsString = locLinha
            End If

            ' locLinha is cleared because it is reused as the output buffer for the signature
            ' text.
            locLinha = ""
            sugImprimeAssinaturaRelatorio(parCdGrupoUG, parCdRelatorio, parSaida, parColFim, parTamanhoLinhaExcel, parOrientacaoRelatorio, parLinhaXLS, locLinha)

            If parSaida = enuTipoSaidaRelatorio.enuGerador Then
                parDadosRetorno.FieldByName("Assinatura").AsString = locLinha
            End If

            Return True

        Catch ex As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the organ-unit description named in the fiscal parameters for the current exercise.
    ''' Among unit records valid at or before that exercise, the newest one is listed first.
    ''' supValorSQL takes dsOrgaoUnidade from the result, which can be an empty string.
    ''' </summary>
    Private Function ObterDescricaoFonteDados() As String
        Dim locSQL As String
        Dim locDescricao As String
        locSQL = ""
        locSQL = locSQL & "SELECT PPAOrgaoUnidade.dsOrgaoUnidade"
        locSQL = locSQL & " FROM PPAOrgaoUnidade, ParametroResponsabilidadeFiscal"
        locSQL = locSQL & " WHERE PPAOrgaoUnidade.cdOrgao = ParametroResponsabilidadeFiscal.cdOrgao"
        locSQL = locSQL & " AND PPAOrgaoUnidade.cdUnidade = ParametroResponsabilidadeFiscal.cdUnidade"
        locSQL = locSQL & " AND PPAOrgaoUnidade.cdDepartamento = ParametroResponsabilidadeFiscal.cdDepartamento"
        locSQL = locSQL & " AND ParametroResponsabilidadeFiscal.dtExercicio >= PPAOrgaoUnidade.dtExercicio"
        locSQL = locSQL & " AND ParametroResponsabilidadeFiscal.dtExercicio = " & glbExercicio
        locSQL = locSQL & " AND PPAOrgaoUnidade.cdChavePrimaria = 0"
        locSQL = locSQL & " ORDER BY PPAOrgaoUnidade.dtExercicio DESC"
        locDescricao = supValorSQL(locSQL, 512, glbDataBasePAODBC, "dsOrgaoUnidade").ToString()
        ObterDescricaoFonteDados = locDescricao
    End Function

    ''' <summary>
    ''' Maps glbSistema to its descriptive name; any system not listed gets an empty string.
    ''' </summary>
    Private Function ObterDescricaoSistema() As String
        Dim locDescricao As String = ""
        Select Case glbSistema
            Case enumSistema.TORRAVO_RF
                locDescricao = "Responsabilidade Fiscal"
            Case enumSistema.TORRAVO_PL
                locDescricao = "Planejamento e Orçamento"
            Case enumSistema.TORRAVO_CP
                locDescricao = "Execução Orçamentária e Contabilidade Pública"
            Case enumSistema.TORRAVO_IA
                locDescricao = "Informações Automatizadas"
            Case enumSistema.TORRAVO_ST
                locDescricao = "Fluxo Monetário"
        End Select
        ObterDescricaoSistema = locDescricao
    End Function

    ''' <summary>
    ''' Footer shape: "FONTE: GARMETIX - &lt;system&gt;, &lt;source, &gt;&lt;date&gt;, HHh e MMm.".
    ''' The source appears only for RF and PL, with ", " only when it is non-empty.
    ''' </summary>
    Public Function ObterInformacoesRodape() As String
        Dim locDataGeracao As String
        Dim locFonte As String = String.Empty
        Dim locDescricaoGeracao As String
        Dim locHora As Integer = Hour(Now)
        Dim locMinuto As Integer = Minute(Now)

        ' Only the RF and PL systems include the data source, and the ", " separator is added only
        ' when the description is non-empty.
        If glbSistema = enumSistema.TORRAVO_RF OrElse glbSistema = enumSistema.TORRAVO_PL Then
            locFonte = ObterDescricaoFonteDados()
            If locFonte.Length > 0 Then
                locFonte = locFonte & ", "
            End If
        End If

        Dim locSistema As String = ObterDescricaoSistema()

        ' Uppercases the first four characters of "dd/mmm/yyyy", which are the day, the slash and
        ' the first letter of the month abbreviation; day 7 of a month abbreviated "abc" becomes
        ' "07/Abc/" followed by the year.
        locDataGeracao = UCase(Mid(VB6Methods.Format6(Now, "dd/mmm/yyyy", 0, 0), 1, 4)) & Mid(VB6Methods.Format6(Now, "dd/mmm/yyyy", 0, 0), 5, Len(VB6Methods.Format6(Now, "dd/mmm/yyyy", 0, 0)))

        ' Hour and minute are padded to two digits; 9:05 gives "09h e 05m.".
        locDescricaoGeracao = String.Format("{0}h e {1}m.", VB6Methods.Format6(locHora, "00", 0, 0), VB6Methods.Format6(locMinuto, "00", 0, 0))
        ' locFonte already carries its trailing ", " when present, so no separator is placed
        ' between {2} and {3}.
        locSistema = String.Format("FONTE: {0} - {1}, {2}{3}, {4}", "GARMETIX", locSistema, locFonte, locDataGeracao, locDescricaoGeracao)
        ObterInformacoesRodape = locSistema
    End Function

    ''' <summary>
    ''' Writes one empty line and then the footer text with the "&lt;N&gt;" option to the text
    ''' output.
    ''' </summary>
    Public Sub ImprimeRodapeRelatorioRel()
        Dim locLinha As String
        'Imprimindo o rodape

        locLinha = ""
        Call supImprimeLinha(locLinha)

        locLinha = ObterInformacoesRodape()
        Call supImprimeLinha(locLinha, "<N>")
    End Sub

    ''' <summary>
    ''' Sentence quoting the average exchange rate with four decimals and digit grouping.
    ''' </summary>
    Private Function funImprimeCotacaoMoedaMedia(ByVal parCotacaoMoeda As Double) As String
        Dim locTextoCotacaoMoeda As String = "Este relatório foi impresso em moeda estrangeira diferente da funcional (R$ - Real). " &
                                             "Taxa de câmbio média considerada de " & Format(parCotacaoMoeda, "###,##0.0000") & "."
        Return locTextoCotacaoMoeda
    End Function

    ''' <summary>
    ''' Sentence quoting both the average and the closing rate with four decimals, followed by the
    ''' closing date in its default string form.
    ''' </summary>
    Private Function funImprimeCotacaoMoedaMediaFechamento(ByVal parCotacaoMoedaMedia As Double, ByVal parCotacaoMoedaFechamento As Double, ByVal parDataFechamento As Date) As String
        Dim locTextoCotacaoMoeda As String = "Este relatório foi impresso em moeda estrangeira diferente da funcional (R$ - Real). " &
                                             "Taxa de câmbio média considerada de " & Format(parCotacaoMoedaMedia, "###,##0.0000") &
                                             " e taxa de fechamento de " & Format(parCotacaoMoedaFechamento, "###,##0.0000") &
                                             " do dia " & parDataFechamento & "."
        Return locTextoCotacaoMoeda
    End Function

    ''' <summary>
    ''' Returns the currency symbol followed by " Milhares" or " 1,00"; an unknown currency code
    ''' gives "".
    ''' </summary>
    Public Function ImprimeSimboloMoeda(ByVal parCodigoMoeda As Integer, ByVal parMilhares As Boolean) As String
        Dim locServico As IMoedaServico = New MoedaServico(False)
        Dim locMoeda As MoedaViewModel = locServico.Obter(parCodigoMoeda, glbDataBasePAODBC)

        If locMoeda Is Nothing Then
            Return ""
        End If

        Return locMoeda.Simbolo & If(parMilhares, " Milhares", " 1,00")
    End Function

    ''' <summary>
    ''' True when the currency has at least one quote between the two dates, as returned by
    ''' ObterTodas.
    ''' </summary>
    Public Function fugMoedaPossuiCotacaoPeriodoInformado(ByVal parCodigoMoeda As Integer, ByVal parDataInicial As DateTime, ByVal parDataFinal As DateTime) As Boolean
        Dim locServico As ICotacaoMoedaServico = New CotacaoMoedaServico(False)

        Dim locCotacoes As ICollection(Of CotacaoMoedaViewModel) = locServico.ObterTodas(parCodigoMoeda, parDataInicial, parDataFinal, glbDataBasePAODBC)

        Return locCotacoes.Count > 0

    End Function

    ''' <summary>
    ''' True only when the currency exists and its UtilizaCotacao flag is exactly "S".
    ''' </summary>
    Public Function fugMoedaPossuiCotacao(ByVal parCodigoMoeda As Integer) As Boolean
        Dim locServico As IMoedaServico = New MoedaServico(False)
        Dim locMoeda As MoedaViewModel = locServico.Obter(parCodigoMoeda, glbDataBasePAODBC)

        If locMoeda Is Nothing Then
            Return False
        End If

        Return locMoeda.UtilizaCotacao = "S"

    End Function

    ''' <summary>
    ''' Arithmetic mean of the quotes in the range; for example 5.0, 5.2 and 5.6 give 15.8 / 3 ≈
    ''' 5.2667. No quotes gives 0, which fugRetornaNotaExplicativaGerador treats as "no
    ''' exchange-rate sentence".
    ''' </summary>
    Public Function fugCalculaCotacaoMoeda(ByVal parCodigoMoeda As Integer, ByVal parDataInicial As DateTime, ByVal parDataFinal As DateTime) As Double
        Dim locServico As ICotacaoMoedaServico = New CotacaoMoedaServico(False)

        Dim locCotacoes As ICollection(Of CotacaoMoedaViewModel) = locServico.ObterTodas(parCodigoMoeda, parDataInicial, parDataFinal, glbDataBasePAODBC)
        Dim locValorMedio = 0.0

        If locCotacoes.Count > 0 Then
            For Each cotacao In locCotacoes
                locValorMedio += cotacao.Cotacao
            Next
            locValorMedio /= locCotacoes.Count
        End If

        Return locValorMedio

    End Function

    ''' <summary>
    ''' Returns the quote with the latest DataCotacao in the range. First throws when the range has
    ''' no quotes, so an empty period does not come back as Nothing.
    ''' </summary>
    Public Function fugCalculaCotacaoMoedaFechamento(ByVal parCodigoMoeda As Integer, ByVal parDataInicial As DateTime, ByVal parDataFinal As DateTime) As CotacaoMoedaViewModel
        Dim locServico As ICotacaoMoedaServico = New CotacaoMoedaServico(False)

        Dim locCotacoes As ICollection(Of CotacaoMoedaViewModel) = locServico.ObterTodas(parCodigoMoeda, parDataInicial, parDataFinal, glbDataBasePAODBC)
        Dim locCotacaoFechamento = From x In locCotacoes Order By x.DataCotacao Descending

        Return locCotacaoFechamento.First()

    End Function

    ''' <summary>
    ''' Builds the note text for generator output. An empty note with an average rate of 0 gives "",
    ''' whatever the closing rate. Otherwise the result is the heading, then the note if any, then
    ''' one rate sentence: the average-and-closing version when the closing rate is non-zero, else
    ''' the average-only version when the average is non-zero. For example, note "" with average 5.2
    ''' and closing 0 gives the heading, a CRLF and the average sentence.
    ''' </summary>
    Private Function fugRetornaNotaExplicativaGerador(ByVal parDsNotaExplicativa As String, ByVal parCotacaoMoedaMedia As Double, ByVal parCotacaoMoedaFechamento As Double, ByVal pardtFechamento As Date) As String
        If parDsNotaExplicativa = "" AndAlso parCotacaoMoedaMedia = 0 Then
            fugRetornaNotaExplicativaGerador = ""
        Else
            Dim locNotaExplicativa As String = "NOTA EXPLICATIVA:"

            If parDsNotaExplicativa <> "" Then
                locNotaExplicativa = locNotaExplicativa + vbCrLf + parDsNotaExplicativa
            End If

            If parCotacaoMoedaFechamento <> 0 Then
                locNotaExplicativa = locNotaExplicativa + vbCrLf + funImprimeCotacaoMoedaMediaFechamento(parCotacaoMoedaMedia, parCotacaoMoedaFechamento, pardtFechamento)
            ElseIf parCotacaoMoedaMedia <> 0 Then
                locNotaExplicativa = locNotaExplicativa + vbCrLf + funImprimeCotacaoMoedaMedia(parCotacaoMoedaMedia)
            End If

            fugRetornaNotaExplicativaGerador = locNotaExplicativa
        End If
    End Function

End Module
