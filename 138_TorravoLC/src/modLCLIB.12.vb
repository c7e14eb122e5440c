Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCLIB


    ''' <summary>
    ''' pMensagem is written only on failure and is left as passed in on success, so callers should
    ''' clear it first and treat a non-empty value as an error.
    ''' </summary>
    Public Sub InicializaParametrosGerais(pAnoExercicio As Short, ByRef pMensagem As String)

        ' The integrated branch brackets its loader with its own open and close of the database.
        ' The other branch reads only from glbParametrosGerais and opens nothing.
        If funCPintegrado(pAnoExercicio, True) Then

            'Criado esta rotina de inicialização devido à necessidade de se carregar algumas informações 
            'do Empenho quando Palco Integrado e estar processando alguma rotina do LC. 
            'Tarefa #26082013 - Configuração do Orçamento
            If Not funAbreBancoDadosCP("LCcetil", pAnoExercicio) Then
                ' The year is concatenated after the formatted text, so the message ends with the
                ' year and a period. Exiting here loads nothing, and the mask globals keep their
                ' earlier values.
                pMensagem = String.Format("Não foi possível realizar a abertura do banco de dados do {0} no exercício de ", "GARMETIX CP") & pAnoExercicio & "."
                Exit Sub
            End If

            'Carrega informações de parametros
            'Tarefa #26082013 - Configuração do Orçamento
            'Carrega/configura mascaras das UG/UO/FR/Subtitulo no exercício aberto.
            _carregaResumoParametrosGeraisCP(pAnoExercicio)


            ' This close is reached even when the CP loader returned early after a failed query,
            ' so the database is closed on both paths.
            If Not funFechaBanco(True, True) Then
                pMensagem = String.Format("Não foi possível realizar o fechamento do banco de dados do {0}.", "GARMETIX CP")
                Exit Sub
            End If

        Else

            'carrega parametros
            _carregaResumoParametrosGeraisLC(pAnoExercicio)

        End If

    End Sub

#Region "Carregamento dos parametros"

    ''' <summary>
    ''' Derives mask sizes from funRetornaMascara* and builds each mask from that size. It then
    ''' decides the expense-nature mode, which only an SP city reads from ParametrosMovimento, and
    ''' saves it.
    ''' </summary>
    Private Sub _carregaResumoParametrosGeraisCP(pAnoExercicio As Short)
        Dim rsRecordset As DAORecordset
        Dim sgModalidadeNaturezaDespesa As enuNaturezaDespesaModalidade


        ' The result is stored in glbErro but not tested here; the mask reads below run whatever
        ' it returns.
        glbErro = CInt(funCarregaParametrosAUDESP(pAnoExercicio))

        'Verifica a mascara do programa de trabalho
        If Len6(funRetornaMascaracdAplicacao(pAnoExercicio)) > 0 Then
            ' Dots are removed before counting, so a mask such as "01.02.003" (9 characters) gives
            ' size 7. The mask built next is size-1 '#' characters plus a trailing '0'. With
            ' String6 mirroring VB6 String, size 7 gives "######0".
            glbTamMascaraAplicacao = CInt(Len6(Replace(funRetornaMascaracdAplicacao(pAnoExercicio), ".", "")))
        Else
            'Caso esteja vazio seta valor 7.
            glbTamMascaraAplicacao = 7
        End If


        'Mascara do Programa de trabalho
        glbMascaraAplicacao = Left(String6(glbTamMascaraAplicacao, "#"), glbTamMascaraAplicacao - 1) & "0"


        'Verifica a Mascara da fonte
        If Len6(funRetornaMascaraFonteRecurso(pAnoExercicio)) > 0 Then
            ' Unlike the application mask, dots are not removed here, so every character of the
            ' returned mask counts toward the size.
            glbTamMascaraFonteRecurso = CInt(Len6(funRetornaMascaraFonteRecurso(pAnoExercicio)))

        Else
            'Caso esteja vazio seta valor 5.
            glbTamMascaraFonteRecurso = 5
        End If


        'Mascara da Fonte de Recurso
        glbMascaraFonteRecurso = Left(String6(glbTamMascaraFonteRecurso, "#"), glbTamMascaraFonteRecurso - 1) & "0"

        ' Avisa is the default kept when the state is not SP or when ParametrosMovimento returns
        ' no row.
        sgModalidadeNaturezaDespesa = enuNaturezaDespesaModalidade.Avisa
        'Tarefa #42002 - A CONTA QUE SERVIU DE BASE PARA O AVISO NO MODULO DE EMPENHO NO PALCO USA A TABELA FUNCIONALPROGRAMATICA
        If glbPrefeitura.sgUF = "SP" Then
            ' If the query fails, the sub exits before funGravaParametro, so the stored
            ' NaturezaDespesaModalidade key keeps its previous value.
            If Not supCreateRecordset("SELECT idModalidadeNatureza FROM ParametrosMovimento", 512, glbDatabaseCP, glbDatabaseMvtoODBC, TipoRecordset.DAORecordset, glbPlataformaCP, rsRecordset) Then
                Exit Sub
            End If
            If Not rsRecordset.EOF Then
                ' Only the value 2 maps to Avisa; any other stored value maps to
                ' BloqueiaDigitacaoDespesa. Only the first row is read.
                If rsRecordset("idModalidadeNatureza").Value = 2 Then
                    sgModalidadeNaturezaDespesa = enuNaturezaDespesaModalidade.Avisa
                Else
                    sgModalidadeNaturezaDespesa = enuNaturezaDespesaModalidade.BloqueiaDigitacaoDespesa
                End If
            End If

            rsRecordset.Close()
        End If

        ' The key suffix is glbExercicio, not pAnoExercicio, so the saved entry follows the global
        ' exercise even if another year was passed in.
        funGravaParametro("NaturezaDespesaModalidade" & CStr(glbExercicio), sgModalidadeNaturezaDespesa)

    End Sub

    ''' <summary>
    ''' Fills the same globals as the CP loader, but from year-suffixed keys in glbParametrosGerais.
    ''' It also sets the detailing/AUDESP flags and makes sure a NaturezaDespesaModalidade value
    ''' exists.
    ''' </summary>
    Private Sub _carregaResumoParametrosGeraisLC(pAnoExercicio As Short)
        Dim sValorMascara As String

        'Carrega parametros da aplicação
        'carrega vigencia
        glbUsaCronograma = 0

        'carrega utiliza pojeto atividade
        If Val(glbParametrosGerais.RetornaValorParametro("idUtilizaDetalhamentoFonteRecurso" & CStr(pAnoExercicio))) = -1 Then
            ' Detailing takes precedence: when its key holds -1, AUDESP is forced to 0 and
            ' idUtilizaAudesp is never read.
            glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaDetalhamentoFonteRecursos
            glbUsaAudesp = 0
        Else
            'carrega utiliza audesp
            If Val(glbParametrosGerais.RetornaValorParametro("idUtilizaAudesp" & CStr(pAnoExercicio))) = -1 Then
                glbUsaAudesp = -1
                glbidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza
            Else
                glbUsaAudesp = 0
                glbidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza
            End If
        End If

        'Verifica a mascara do programa de trabalho
        sValorMascara = String.Empty
        sValorMascara = glbParametrosGerais.RetornaValorParametro("inMascaraAplicacao" & CStr(pAnoExercicio))
        ' Only the literal "0" falls back to 7; any other text goes through Val, so "9" gives 9.
        ' In this path the mask is all '#' with no trailing '0', so size 7 yields "#######".
        glbTamMascaraAplicacao = CInt(IIf(sValorMascara = "0", 7, Val(sValorMascara)))
        glbMascaraAplicacao = String6(glbTamMascaraAplicacao, "#")

        'Verifica a Mascara da fonte
        sValorMascara = glbParametrosGerais.RetornaValorParametro("inMascaraFonte" & CStr(pAnoExercicio))
        ' Here the fallback is triggered by an empty value instead of "0". For example, "6" gives
        ' size 6, and the line below builds "#####0".
        glbTamMascaraFonteRecurso = CInt(IIf(sValorMascara = "", 5, Val(sValorMascara)))
        'Mascara da Fonte de Recurso
        glbMascaraFonteRecurso = Left(String6(glbTamMascaraFonteRecurso, "#"), glbTamMascaraFonteRecurso - 1) & "0"

        'Gravar a Variável, pois nas Telas está constando campo idModalidadeNatureza em Params. do Lic
        If Trim(glbParametrosGerais.RetornaValorParametro("NaturezaDespesaModalidade" & glbExercicio)) = "" _
                OrElse glbParametrosGerais.RetornaValorParametro("NaturezaDespesaModalidade" & glbExercicio) = 0 Then
            ' The Trim test comes first so that OrElse stops on a blank value before the
            ' comparison with 0. Under late binding, that comparison would try to convert the
            ' blank text to a number. A blank or 0 value is replaced by 1; any other existing
            ' value is kept.
            funGravaParametro("NaturezaDespesaModalidade" & glbExercicio, 1)
        End If

    End Sub

#End Region

#Region "Rotinas Parametros Usuario"

    ''' <summary>
    ''' Shows the user's default management unit in the "UnidadeGestoraPadrao" panel of the MDI
    ''' status bar, or a "not configured" text when user parameter 1 is empty.
    ''' </summary>
    Public Sub subCarregaUnidadeGestoraPadrao()
        Try

            ' Inicializa runs before the reads so that parameter 1 and its description reflect the
            ' current stored user settings.
            glbParametrosUsuario.Inicializa()
            With glbGenericas.MDI.Controls6("stbMDI").Panels("UnidadeGestoraPadrao")
                If glbParametrosUsuario.RetornaValorParametro(1) <> "" Then
                    ' The "0000" pattern pads the code to four digits, so 7 is shown as 0007,
                    ' followed by the description.
                    .Text = "Unidade Gestora Padrão:" & Format6(glbParametrosUsuario.RetornaValorParametro(1), "0000", 0, 0) & " - " & glbParametrosUsuario.RetornaDescricaoParametro(1)
                Else
                    .Text = "Unidade Gestora Padrão: Não Parametrizado"
                End If
            End With

        Catch ex As Exception

            ' Any error, including a missing panel, is shown as a critical message box and then
            ' swallowed, and the panel keeps its previous text.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region "Rotinas de Consulta"

    ''' <summary>
    ''' Picks one of three supplier lookups (trade name, corporate name or CNPJ/CPF) from the
    ''' inTipoConsultaFornecedor setting. Every lookup lists only winning proposals (inVencedor =
    ''' 'S') of one process, optionally limited to suppliers in OrgaoOficialPublicacao. The result
    ''' is left in glbSQL, glbCampo, glbNomeColunas and the other globals read by
    ''' supConsultaTabela2.
    ''' </summary>
    Public Sub subConsultaFornecedorParamGerais(parTpProcesso As String, pardtAnoProcesso As String, parNrProcesso As String, Optional parInOrgaoOficialPublicacao As Boolean = False)

        Dim rsRecordset1 As DAORecordset
        Dim tmpTipoConsultaFornecedor As String

        'Os identificadores do processo são numéricos
        parTpProcesso = CStr(CLng(Val(parTpProcesso)))
        pardtAnoProcesso = CStr(CLng(Val(pardtAnoProcesso)))
        parNrProcesso = CStr(CLng(Val(parNrProcesso)))

        tmpTipoConsultaFornecedor = ""
        glbSQL = "SELECT dsChave, dsValor FROM ParametrosGerais WHERE DSCHAVE = 'inTipoConsultaFornecedor'"
        ' If the settings query cannot be opened, supRollback is called and no lookup is shown.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DAORecordset, glbPlataforma, rsRecordset1) Then
            supRollback()
            Exit Sub
        End If

        'Titulo da recordset
        glbTituloConsulta = "Fornecedor"
        glbNomeTabela = "Proponente"

        'INSERIDO PARAMETRIZAÇÃO DO COMBO Razão Social - Nome Fantasia

        If Not rsRecordset1.EOF Then
            ' The key is checked again even though the WHERE clause already filters on it; only
            ' the first row is used.
            If rsRecordset1("DSCHAVE").Value = "inTipoConsultaFornecedor" Then
                ' When the temporary "ConsultaBancoDados" property is null, document numbers are
                ' zero-padded in SQL. When it is set, the raw stored column is returned.
                If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                    If rsRecordset1("dsValor").Value = "0" Then
                        ' glbCampo lists two space-separated fields that pair by position with the
                        ' bracketed headers set in glbNomeColunas.
                        glbCampo = "Fornecedor.CdFornecedor" & " " & "Fornecedor.nmFantasia"
                        glbSQL = "SELECT Fornecedor.cdFornecedor, Fornecedor.nmFantasia "
                        glbSQL = glbSQL & " FROM Proposta, Fornecedor "
                        glbSQL = glbSQL & " WHERE Proposta.cdFornecedor = Fornecedor.cdFornecedor"
                        glbSQL = glbSQL & " AND dtAnoProcesso = " & pardtAnoProcesso
                        glbSQL = glbSQL & " AND cdTipoProcesso = " & parTpProcesso
                        glbSQL = glbSQL & " AND nrprocesso = " & parNrProcesso
                        ' The '@' marker stays in the text as-is; glbSQL is passed to
                        ' supConsultaTabela2 without any substitution here.
                        glbSQL = glbSQL & " AND Fornecedor.nmFantasia @ "
                        glbSQL = glbSQL & " AND inVencedor = 'S'"
                        If parInOrgaoOficialPublicacao Then
                            glbSQL = glbSQL & " AND Fornecedor.cdFornecedor IN (SELECT cdFornecedor FROM OrgaoOficialPublicacao)"
                        End If
                        glbSQL = glbSQL & " GROUP BY Fornecedor.cdFornecedor, Fornecedor.nmFantasia"
                        glbSQL = glbSQL & " ORDER BY nmFantasia"
                        glbNomeColunas = "[Código]" & " " & "[Nome Fantasia]"

                    ElseIf rsRecordset1("dsValor").Value = "2" Then
                        ' This is the only branch that sets SOMENTEPADRAO; every other branch
                        ' passes an empty string to supConsultaTabela2.
                        tmpTipoConsultaFornecedor = "SOMENTEPADRAO"
                        glbCampo = "Fornecedor.CdFornecedor" & " " & "nrCGCCPF"
                        glbSQL = "SELECT Fornecedor.cdFornecedor,"
                        glbSQL = glbSQL & " case when Fornecedor.inpessoafisicajuridica= 1 then "
                        ' For a person type 1 whose number casts to 1234567890, replicate adds
                        ' 11-10 = 1 zero and gives "01234567890". Type 2 pads to 14 digits, and
                        ' any other type uses nrDocumentoEstrangeiro.
                        glbSQL = glbSQL & " replicate('0',11 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11))"
                        glbSQL = glbSQL & " when Fornecedor.inpessoafisicajuridica= 2 then "
                        glbSQL = glbSQL & " replicate('0',14 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)) "
                        glbSQL = glbSQL & " else Fornecedor.nrDocumentoEstrangeiro  end as NRCGCCPF"
                        glbSQL = glbSQL & " FROM Proposta, Fornecedor "
                        glbSQL = glbSQL & " WHERE Proposta.cdFornecedor = Fornecedor.cdFornecedor"
                        glbSQL = glbSQL & " AND dtAnoProcesso = " & pardtAnoProcesso
                        glbSQL = glbSQL & " AND cdTipoProcesso = " & parTpProcesso
                        glbSQL = glbSQL & " AND nrprocesso = " & parNrProcesso
                        ' The CASE expression is repeated in WHERE and GROUP BY because SQL cannot
                        ' refer to the NRCGCCPF alias there; only ORDER BY uses the alias. All
                        ' three copies must stay identical.
                        glbSQL = glbSQL & " and case when Fornecedor.inpessoafisicajuridica= 1 then "
                        glbSQL = glbSQL & " replicate('0',11 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11))"
                        glbSQL = glbSQL & " when Fornecedor.inpessoafisicajuridica= 2 then "
                        glbSQL = glbSQL & " replicate('0',14 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)) "
                        glbSQL = glbSQL & " else Fornecedor.nrDocumentoEstrangeiro  end @"
                        glbSQL = glbSQL & " AND inVencedor = 'S'"
                        If parInOrgaoOficialPublicacao Then
                            glbSQL = glbSQL & " AND Fornecedor.cdFornecedor IN (SELECT cdFornecedor FROM OrgaoOficialPublicacao)"
                        End If
                        glbSQL = glbSQL & " GROUP BY Fornecedor.cdFornecedor, "
                        glbSQL = glbSQL & " case when Fornecedor.inpessoafisicajuridica= 1 then "
                        glbSQL = glbSQL & " replicate('0',11 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11))"
                        glbSQL = glbSQL & " when Fornecedor.inpessoafisicajuridica= 2 then "
                        glbSQL = glbSQL & " replicate('0',14 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)) "
                        glbSQL = glbSQL & " else Fornecedor.nrDocumentoEstrangeiro  end"
                        glbSQL = glbSQL & " ORDER BY nrCGCCPF"
                        glbNomeColunas = "[Código]" & " " & "[CNPJ/CPF/Doc. Estrangeiro]"

                    ElseIf rsRecordset1("dsValor").Value = "1" Then
                        glbCampo = "Fornecedor.CdFornecedor" & " " & "Fornecedor.nmFornecedor"
                        glbSQL = "SELECT Fornecedor.cdFornecedor, Fornecedor.nmFornecedor "
                        glbSQL = glbSQL & " FROM Proposta, Fornecedor"
                        glbSQL = glbSQL & " WHERE" & " Proposta.cdFornecedor = Fornecedor.cdFornecedor"
                        glbSQL = glbSQL & " AND dtAnoProcesso = " & pardtAnoProcesso
                        glbSQL = glbSQL & " AND cdTipoProcesso = " & parTpProcesso
                        glbSQL = glbSQL & " AND nrprocesso = " & parNrProcesso
                        glbSQL = glbSQL & " AND Fornecedor.nmFornecedor @ "
                        glbSQL = glbSQL & " AND inVencedor = 'S'"
                        If parInOrgaoOficialPublicacao Then
                            glbSQL = glbSQL & " AND Fornecedor.cdFornecedor IN (SELECT cdFornecedor FROM OrgaoOficialPublicacao)"
                        End If
                        glbSQL = glbSQL & " GROUP BY Fornecedor.cdFornecedor, Fornecedor.nmFornecedor"
                        glbSQL = glbSQL & " ORDER BY nmFornecedor"
                        glbNomeColunas = "[Código]" & " " & "[Razão Social]"

                    End If

                Else


                    ' These variants qualify the process columns less consistently than the null
                    ' branch but select the same pairs of fields.
                    If rsRecordset1("dsValor").Value = "0" Then
                        glbCampo = "Fornecedor.CdFornecedor" & " " & "Fornecedor.nmFantasia"
                        glbSQL = "SELECT Fornecedor.cdFornecedor, Fornecedor.nmFantasia "
                        glbSQL = glbSQL & " FROM Proposta, Fornecedor WHERE"
                        glbSQL = glbSQL & " Proposta.cdFornecedor = Fornecedor.cdFornecedor"
                        glbSQL = glbSQL & " AND dtAnoProcesso = " & pardtAnoProcesso
                        glbSQL = glbSQL & " AND cdTipoProcesso = " & parTpProcesso
                        glbSQL = glbSQL & " AND nrprocesso = " & parNrProcesso
                        glbSQL = glbSQL & " AND Fornecedor.nmFantasia @ "
                        glbSQL = glbSQL & " AND inVencedor = 'S'"
                        If parInOrgaoOficialPublicacao Then
                            glbSQL = glbSQL & " AND Fornecedor.cdFornecedor IN (SELECT cdFornecedor FROM OrgaoOficialPublicacao)"
                        End If
                        glbSQL = glbSQL & " GROUP BY Fornecedor.cdFornecedor, Fornecedor.nmFantasia"
                        glbSQL = glbSQL & " ORDER BY Fornecedor.nmFantasia"
                        glbNomeColunas = "[Código]" & " " & "[Nome Fantasia]"

                    ElseIf rsRecordset1("dsValor").Value = "2" Then
                        glbCampo = "Fornecedor.CdFornecedor" & " " & "nrCGCCPF"
                        glbSQL = "SELECT Fornecedor.cdFornecedor, "
                        ' Types below 3 return nrCGCCPF without padding. This variant contains no
                        ' '@' marker, so its WHERE clause holds only the process and winner
                        ' filters.
                        glbSQL = glbSQL & " CASE WHEN FORNECEDOR.inPessoaFisicaJuridica < 3 THEN Fornecedor.nrCGCCPF"
                        glbSQL = glbSQL & " ELSE Fornecedor.nrDocumentoEstrangeiro"
                        glbSQL = glbSQL & " END NRCGCCPF"
                        glbSQL = glbSQL & " FROM Proposta, Fornecedor "
                        glbSQL = glbSQL & " WHERE Proposta.cdFornecedor = Fornecedor.cdFornecedor"
                        glbSQL = glbSQL & " AND Proposta.dtAnoProcesso = " & pardtAnoProcesso
                        glbSQL = glbSQL & " AND Proposta.cdTipoProcesso = " & parTpProcesso
                        glbSQL = glbSQL & " AND Proposta.nrprocesso = " & parNrProcesso
                        glbSQL = glbSQL & " AND Proposta.inVencedor = 'S'"
                        If parInOrgaoOficialPublicacao Then
                            glbSQL = glbSQL & " AND Fornecedor.cdFornecedor IN (SELECT cdFornecedor FROM OrgaoOficialPublicacao)"
                        End If
                        glbSQL = glbSQL & " GROUP BY Fornecedor.cdFornecedor,"
                        glbSQL = glbSQL & " CASE WHEN FORNECEDOR.inPessoaFisicaJuridica < 3 THEN Fornecedor.nrCGCCPF"
                        glbSQL = glbSQL & " ELSE Fornecedor.nrDocumentoEstrangeiro"
                        glbSQL = glbSQL & " END "
                        glbSQL = glbSQL & " ORDER BY nrCGCCPF"
                        glbNomeColunas = "[Código]" & " " & "[CNPJ/CPF/Doc. Estrangeiro]"

                    ElseIf rsRecordset1("dsValor").Value = "1" Then
                        glbCampo = "Fornecedor.CdFornecedor" & " " & "Fornecedor.nmFornecedor"
                        glbSQL = "SELECT Fornecedor.cdFornecedor, Fornecedor.nmFornecedor "
                        glbSQL = glbSQL & " FROM Proposta, Fornecedor "
                        glbSQL = glbSQL & " WHERE Proposta.cdFornecedor = Fornecedor.cdFornecedor"
                        glbSQL = glbSQL & " AND Proposta.dtAnoProcesso = " & pardtAnoProcesso
                        glbSQL = glbSQL & " AND Proposta.cdTipoProcesso = " & parTpProcesso
                        glbSQL = glbSQL & " AND Proposta.nrprocesso = " & parNrProcesso
                        glbSQL = glbSQL & " AND Fornecedor.nmFornecedor @ "
                        glbSQL = glbSQL & " AND Proposta.inVencedor = 'S'"
                        If parInOrgaoOficialPublicacao Then
                            glbSQL = glbSQL & " AND Fornecedor.cdFornecedor IN (SELECT cdFornecedor FROM OrgaoOficialPublicacao)"
                        End If
                        glbSQL = glbSQL & " GROUP BY Fornecedor.cdFornecedor, Fornecedor.nmFornecedor"
                        glbSQL = glbSQL & " ORDER BY Fornecedor.nmFornecedor"
                        ' The header here is "[Nome Fornecedor]", whereas the null branch labels
                        ' the same column "[Razão Social]".
                        glbNomeColunas = "[Código]" & " " & "[Nome Fornecedor]"

                    End If
                End If
            End If
        End If




        ' CdFornecedor is the first column of every SELECT built above. If no settings row exists,
        ' or dsValor is not 0, 1 or 2, glbSQL still holds the ParametrosGerais query, and glbCampo
        ' and glbNomeColunas keep values from an earlier call.
        glbRetorno = "CdFornecedor"
        glbTamanhoColunas = ""

        ' glbConnect stays empty when glbPlataforma is 1; otherwise it takes the Connect string of
        ' glbDataBaseODBC.
        If glbPlataforma = 1 Then
            glbConnect = ""
        Else
            glbConnect = glbDataBaseODBC.Connect
        End If

        supConsultaTabela2(tmpTipoConsultaFornecedor, glbSQL, 0, Nothing)


        ' The settings recordset stays open while supConsultaTabela2 runs and is closed only after
        ' it returns, so an exception there skips this Close.
        rsRecordset1.Close()

    End Sub


#End Region


End Module
