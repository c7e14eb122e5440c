' Checks empenho and subempenho numbers typed in the detail grid, converts values both ways
' between the stored movement record and the grid, and builds the pick lists for expense group,
' dotação type and empenho type. The grid rows live in glfCampoValor, one row per common element,
' and each row's idValor holds the value shown to the user. subAlimentaCamposManutencao fills
' every grid row from the current row of glfMovimentosCC, and subAlimentaGravacaoCampo writes one
' grid row back in the reverse format. glfDadosFormulario holds a single header row created by
' InicializaContainer, and several conversions read dtMovimento and cdUnidadeGestora from it. The
' pick lists put a query and their display settings in glb globals before calling
' supConsultaTabela2.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmDetalhamentoContaCorrenteTCE
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Returns True with no lookup when the subempenho sequence is zero. Otherwise it reads the
    ''' emission year, empenho type and empenho number from the grid rows and checks that the
    ''' subempenho exists. Any failure text goes back through parMensagemErro.
    ''' </summary>
    Private Function funValidaNumeroSubEmpenho(ByVal parCdUnidadeGestora As Short, ByVal parnrSequenciaSubEmpenho As Short, ByRef parMensagemErro As String) As Boolean

        Dim objEmpenho As objEmpenho
        Dim parAnoEmissaoEmpenho As Short
        Dim parTipoEmpenho As Short
        Dim parNumeroEmpenho As String = ""
        Dim funExisteSubempenho As Boolean

        funValidaNumeroSubEmpenho = False
        Try
            glfCampoValor.SaveIndex()
            ' A sequence of zero means no subempenho was entered, so there is nothing to check.
            If Val(parnrSequenciaSubEmpenho) = 0 Then
                funValidaNumeroSubEmpenho = True
                Exit Function
            End If
            ' LocateWhere moves the current row of glfCampoValor, so each idValor read below
            ' belongs to the row located just before it, and the order of locate then read
            ' matters.
            If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.AnoEmissaoEmpenho, True) = False Then
                parMensagemErro = "Elemento Comum do Ano de Emissão não encontrado."
                Exit Function
            End If
            If glfCampoValor("idValor").AsInteger = 0 Then
                parMensagemErro = "Informe o Ano de Emissão do Empenho."
                Exit Function
            End If
            ' A year of zero was rejected above, so from here on a zero year cannot reach the
            ' existence lookups.
            parAnoEmissaoEmpenho = glfCampoValor("idValor").AsInteger


            If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.TipoEmpenho, True) = False Then
                parMensagemErro = "Elemento Comum do Tipo do Empenho não encontrado."
                Exit Function
            End If
            parTipoEmpenho = glfCampoValor("idValor").AsInteger

            If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.NumeroEmpenho, True) = False Then
                parMensagemErro = "Elemento Comum do Número do Empenho não encontrado."
                Exit Function
            End If
            parNumeroEmpenho = glfCampoValor("idValor").AsString
            objEmpenho = New objEmpenho
            ' The raw grid text is put in the formatted number layout before it is used as a
            ' lookup key.
            parNumeroEmpenho = objEmpenho.funFormataNumeroEmpenho(parNumeroEmpenho)
            ' For an orçamentário empenho, a year equal to glbExercicio is searched in the current
            ' budget and any other year in restos for that year.
            If parTipoEmpenho = enuTipoEmpenho.Orçamentário Then
                If parAnoEmissaoEmpenho = glbExercicio Then
                    funExisteSubempenho = objEmpenho.funExisteSubempenhoOrcamentario(parCdUnidadeGestora, parNumeroEmpenho, parnrSequenciaSubEmpenho)
                Else
                    funExisteSubempenho = objEmpenho.funExisteSubempenhoRestos(parCdUnidadeGestora, parNumeroEmpenho, parnrSequenciaSubEmpenho, parAnoEmissaoEmpenho)
                End If
                If funExisteSubempenho = False Then
                    parMensagemErro = "Subempenho não cadastrado!"
                End If
            Else
                funExisteSubempenho = False
                parMensagemErro = "Subempenho não cadastrado!"
            End If
            funValidaNumeroSubEmpenho = funExisteSubempenho
            ' Puts back the caller's current grid row, which the LocateWhere calls above had
            ' moved.
            glfCampoValor.LoadIndex()
            objEmpenho = Nothing
        Catch ex As Exception
            ' The error is shown in a message box instead of propagating. The caller gets the
            ' result set so far, which is False unless the failure came after the existence check.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the emission year from the grid, or 0 when no year row exists. A year row whose
    ''' value is still empty also gives 0, so callers treat 0 as missing.
    ''' </summary>
    Private Function funRetornaAnoEmissaoEmpenho() As Short

        funRetornaAnoEmissaoEmpenho = 0

        glfCampoValor.SaveIndex()
        If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.AnoEmissaoEmpenho, True) Then
            Return glfCampoValor("idValor").AsInteger
        End If
        glfCampoValor.LoadIndex()

        Return 0
    End Function

    ''' <summary>
    ''' Validates an empenho number against the year and type entered in the grid. Orçamentário
    ''' empenhos are searched in the current budget or in restos, and every other type is searched
    ''' as an extra document.
    ''' </summary>
    Private Function funValidaNumeroEmpenho(ByVal parCdUnidadeGestora As Short, ByVal parnrEmpenho As String, ByRef parMensagemErro As String) As Boolean

        Dim objEmpenho As objEmpenho
        Dim parAnoEmissaoEmpenho As Short
        Dim parTipoEmpenho As Short
        Dim funExisteEmpenho As Boolean

        funValidaNumeroEmpenho = False
        Try
            glfCampoValor.SaveIndex()

            ' Val returns 0 for empty or non-numeric text such as "" or "ABC", so both are
            ' rejected here along with "0".
            If Val(parnrEmpenho) = 0 Then
                parMensagemErro = "Número de Empenho informado inválido."
                Exit Function
            End If
            ' Zero from the helper covers both a missing year row and a year that was not filled
            ' in. The helper also moves the grid's current row.
            parAnoEmissaoEmpenho = funRetornaAnoEmissaoEmpenho()
            If parAnoEmissaoEmpenho = 0 Then
                parMensagemErro = "Ano de Emissão não encontrado ou o valor do mesmo não foi informado."
                Exit Function
            End If

            If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.TipoEmpenho, True) = False Then
                parMensagemErro = "Elemento Comum do Tipo do Empenho não encontrado."
                Exit Function
            End If
            parTipoEmpenho = glfCampoValor("idValor").AsInteger

            objEmpenho = New objEmpenho
            ' The split matches the subempenho check: current exercise means the current budget,
            ' and any other year means restos.
            If parTipoEmpenho = enuTipoEmpenho.Orçamentário Then
                If parAnoEmissaoEmpenho = glbExercicio Then
                    funExisteEmpenho = objEmpenho.funExisteEmpenhoOrcamentario(parCdUnidadeGestora, parnrEmpenho)
                Else
                    funExisteEmpenho = objEmpenho.funExisteEmpenhoRestos(parCdUnidadeGestora, parnrEmpenho, parAnoEmissaoEmpenho)
                End If
                If funExisteEmpenho = False Then
                    parMensagemErro = "Empenho não cadastrado!"
                End If
            Else
                ' Extra documents are looked up with the emission year whether or not it equals
                ' the exercise.
                funExisteEmpenho = objEmpenho.funExisteEmpenhoExtra(parCdUnidadeGestora, parnrEmpenho, parAnoEmissaoEmpenho)
                If funExisteEmpenho = False Then
                    parMensagemErro = "Documento Extra não cadastrado!"
                End If
            End If
            funValidaNumeroEmpenho = funExisteEmpenho
            glfCampoValor.LoadIndex()
            objEmpenho = Nothing
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when PPACC_TCE_Elementos has at least one project/activity element row for this
    ''' account and alteration date. A failed query and an empty result both give False.
    ''' </summary>
    Private Function funVerificaElementoOriginal(ByVal parCdContaCorrenteTCE As Integer, ByVal pardtAlteracao As Date) As Boolean
        Dim parSQL As String = ""
        Dim parRst As New RecordSetFinanceira
        Try
            funVerificaElementoOriginal = False
            parSQL = " SELECT TOP 1"
            parSQL = parSQL & "   idElementoComum"
            parSQL = parSQL & " FROM"
            parSQL = parSQL & "   PPACC_TCE_Elementos"
            ' The SQL text is built by concatenation, and the date goes through funSQLAjustaData
            ' so it is written in the database's date literal form.
            parSQL = parSQL & " WHERE " &
                     " cdContaCorrenteTCE = " & parCdContaCorrenteTCE
            parSQL = parSQL & "    AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)
            parSQL = parSQL & "    AND idElementoComum = " & enuElementoComum.ProjAtividade
            If parRst.ExecSQL(parSQL, enuBancoFinanceira.PACC) Then
                If parRst.EOF = False Then
                    funVerificaElementoOriginal = True
                End If
            End If
            parRst = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Defines the header fields and inserts their single row. It must run before any code reads
    ''' glfDadosFormulario, for example dtMovimento in the SICONFI conversions or cdUnidadeGestora
    ''' for PODER_ORGAO.
    ''' </summary>
    Public Sub InicializaContainer()
        'Monto os campos do Container
        glfDadosFormulario.AddField("cdContaCorrenteTCE", SULibrary.enuContainerDataType.dbcdInteiro)
        glfDadosFormulario.AddField("dtAlteracao", SULibrary.enuContainerDataType.dbDate)
        glfDadosFormulario.AddField("cdContaContabil", SULibrary.enuContainerDataType.dbcdInteiro)
        glfDadosFormulario.AddField("dtMovimento", SULibrary.enuContainerDataType.dbDate)
        glfDadosFormulario.AddField("idLancamento", SULibrary.enuContainerDataType.dbcdInteiro)
        glfDadosFormulario.AddField("tipoLancamento", SULibrary.enuContainerDataType.dbdsString32)
        glfDadosFormulario.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.dbcdInteiro)
        glfDadosFormulario.AddField("idFuncionalidade", SULibrary.enuContainerDataType.dbcdInteiro)
        glfDadosFormulario.Insert()
    End Sub

    ''' <summary>
    ''' Walks every grid row and fills idValor from the field of the same name in the current
    ''' movement row, turning internal IDs into the codes the user sees. Afterwards it restores the
    ''' grid position and repaints the grid.
    ''' </summary>
    Private Sub subAlimentaCamposManutencao()

        Dim dsCampoElementoComum As String
        Dim parvalorRetorno As String
        Dim glfContainerTemp As SULibrary.clsContainer

        Try

            glfCampoValor.SaveIndex()
            ' The destino check runs before MoveFirst, so it does not affect the walk. Its result
            ' decides how the project/activity code is split below.
            Dim parExisteDestino = glfCampoValor.Locate("dsCampoElementoComum", "cdDestino")
            glfCampoValor.MoveFirst()
            While Not glfCampoValor.EOF

                dsCampoElementoComum = glfCampoValor("dsCampoElementoComum").AsString
                If dsCampoElementoComum = "cdTipoLicitacao" Then
                    ' The stored licitação type is turned into its order number for display.
                    ' funRetornacdTipoLicitacao reverses this when saving.
                    glfCampoValor("idValor").Value = funBuscaTipoLicitacaoOrdem(CType(glfMovimentosCC.FieldByName(dsCampoElementoComum).Value, Short))
                ElseIf dsCampoElementoComum = "cdDestino" Then
                    ' The project/activity code is padded to seven digits, and destino is its
                    ' first digit. For example, "1234567" gives destino "1".
                    parvalorRetorno = Format6(glfMovimentosCC("cdProjetoAtividade").AsString, "0000000")
                    glfCampoValor("idValor").Value = Mid(parvalorRetorno, 1, 1)
                ElseIf dsCampoElementoComum = "cdProjetoAtividade" Then
                    parvalorRetorno = Format6(glfMovimentosCC("cdProjetoAtividade").AsString, "0000000")

                    ' When the destino row exists and either the movement's emission year is the
                    ' current exercise or this is an MG prefeitura on account 3, the destino digit
                    ' is shown on its own row. In that case project/activity takes digits two to
                    ' four, so "1234567" gives "234".
                    If parExisteDestino AndAlso
                       ((glfMovimentosCC.FieldExists("dtAnoEmissao") AndAlso glfMovimentosCC("dtAnoEmissao").AsInteger = glbExercicio) OrElse
                        (glbUFPrefeitura = "MG" AndAlso glfDadosFormulario("cdContaCorrenteTCE").AsInteger = 3)) Then
                        'caso do exercicio
                        'pegar do destino de diante

                        parvalorRetorno = Mid(parvalorRetorno, 2, 3)
                    Else
                        ' Otherwise the code is cut to as many leading digits as the mask has once
                        ' its dots are removed. A mask "9.999" keeps 4 digits, so "1234567" gives
                        ' "1234".
                        parvalorRetorno = Mid(parvalorRetorno, 1, Len(Replace(glfMascaraProjetoAtividade, ".", "")))
                    End If

                    glfCampoValor("idValor").AsString = parvalorRetorno
                ElseIf dsCampoElementoComum = "nrSequenciaSubEmpenho" Then
                    glfCampoValor("idValor").AsInteger = glfMovimentosCC.FieldByName(dsCampoElementoComum).AsInteger
                ElseIf dsCampoElementoComum = "cdAplicacao" Then
                    ' A zero application ID shows as empty text. Any other ID is converted to the
                    ' application code shown to the user.
                    glfCampoValor("idValor").Value = ""
                    If glfMovimentosCC(dsCampoElementoComum).AsInteger <> 0 Then
                        glfCampoValor("idValor").Value = fugRetornaCdAplicacaoID(glfMovimentosCC(dsCampoElementoComum).AsInteger)
                    End If

                ElseIf dsCampoElementoComum = "idNaturezaReceita" Then
                    glfCampoValor("idValor").Value = ""
                    If glfMovimentosCC(dsCampoElementoComum).AsInteger <> 0 Then
                        ' The stored natureza ID is resolved through the lookup, and the
                        ' ValorUsuario field of the returned container is the text shown in the
                        ' grid.
                        glfContainerTemp = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaReceita, glfMovimentosCC(dsCampoElementoComum).AsInteger, #1/1/1900#, True, False)
                        glfCampoValor("idValor").Value = glfContainerTemp("ValorUsuario").AsString
                    End If
                ElseIf dsCampoElementoComum = "idNaturezaDespesa" Then
                    glfCampoValor("idValor").Value = ""
                    If glfMovimentosCC(dsCampoElementoComum).AsInteger <> 0 Then
                        glfContainerTemp = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, glfMovimentosCC(dsCampoElementoComum).AsInteger, #1/1/1900#, True, False)
                        glfCampoValor("idValor").Value = glfContainerTemp("ValorUsuario").AsString
                    End If
                ElseIf dsCampoElementoComum = "cdAcao" Then ' dotação 4 -> acao
                    ' cdAcao is cut the same way as project/activity, to the length of the
                    ' undotted mask.
                    glfCampoValor("idValor").Value = Mid(glfMovimentosCC(dsCampoElementoComum).Value, 1, Len(Replace(glfMascaraProjetoAtividade, ".", "")))
                ElseIf dsCampoElementoComum = "ID_NATUREZA_RECEITA" Then

                    ' SICONFI natureza IDs are resolved for the month of dtMovimento, and a zero
                    ' ID leaves the grid value as Nothing.
                    glfCampoValor("idValor").Value = Nothing
                    If glfMovimentosCC(dsCampoElementoComum).AsInteger <> 0 Then
                        glfContainerTemp = fugObterNaturezasSICONFIPor_ID(glfMovimentosCC(dsCampoElementoComum).AsInteger, Month(glfDadosFormulario("dtMovimento").AsDate), enuTipoNatureza.Receita)
                        glfCampoValor("idValor").Value = glfContainerTemp("CODIGO").AsString
                    End If
                ElseIf dsCampoElementoComum = "ID_NATUREZA_DESPESA" Then

                    glfCampoValor("idValor").Value = Nothing
                    If glfMovimentosCC(dsCampoElementoComum).AsInteger <> 0 Then
                        glfContainerTemp = fugObterNaturezasSICONFIPor_ID(glfMovimentosCC(dsCampoElementoComum).AsInteger, Month(glfDadosFormulario("dtMovimento").AsDate), enuTipoNatureza.Despesa)
                        glfCampoValor("idValor").Value = glfContainerTemp("CODIGO").AsString
                    End If
                ElseIf dsCampoElementoComum = "ID_FONTEDESTINACAO" Then

                    glfCampoValor("idValor").Value = Nothing
                    If glfMovimentosCC(dsCampoElementoComum).AsInteger <> 0 Then
                        glfContainerTemp = fugObterFonteDestinacaoSICONFIPor_ID(glfMovimentosCC(dsCampoElementoComum).AsInteger, Month(glfDadosFormulario("dtMovimento").AsDate))
                        ' The mask is removed from the fonte/destinação code shown in the grid.
                        ' Saving puts the month's mask back before looking up the ID.
                        glfCampoValor("idValor").Value = supTiraMascara(glfContainerTemp("CODIGO").AsString)
                    End If
                ElseIf dsCampoElementoComum = "PODER_ORGAO" Then
                    ' Poder/órgão comes from the cached registry for the header's unidade gestora,
                    ' not from the movement row.
                    glfCampoValor("idValor").Value = CacheCadastrosMSC.ObterPoderOrgao(glfDadosFormulario("cdUnidadeGestora").AsInteger)
                ElseIf dsCampoElementoComum = "ID_COMPLEMENTO_FONTE" Then

                    glfCampoValor("idValor").Value = FunRetornaCodigoComplementoFonte(glfMovimentosCC(dsCampoElementoComum).Value)
                Else
                    ' Every other element name is used directly as a movement field name, and its
                    ' value is copied unchanged.
                    glfCampoValor("idValor").Value = glfMovimentosCC(dsCampoElementoComum).Value
                End If
                glfCampoValor.MoveNext()
            End While
            glfCampoValor.LoadIndex()
            trgDetalhamento.Refresh()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves a SICONFI natureza code to its NATUREZAID for the given month and type.
    ''' </summary>
    Private Function funRetornaIDNaturezasSICONFI(ByVal parNatureza As String, ByVal parMesReferencia As Short, ByVal parTipoNatureza As enuTipoNatureza) As Integer

        Dim objContainer As SULibrary.clsContainer
        objContainer = fugRetornaDescricaoNaturezasSICONFI(parNatureza, parMesReferencia, parTipoNatureza)

        Return objContainer.FieldByName("NATUREZAID").AsInteger

    End Function

    ''' <summary>
    ''' Resolves a SICONFI fonte/destinação code to its FONTEDESTINACAOID for the given month.
    ''' </summary>
    Private Function funRetornaIDFonteDestinacaoSICONFI(ByVal parCodigo As String, ByVal parMesReferencia As Short) As Integer

        Dim objContainer As SULibrary.clsContainer
        objContainer = fugRetornaDescricaoFonteDestinacaoSICONFI(parCodigo, parMesReferencia)

        Return objContainer.FieldByName("FONTEDESTINACAOID").AsInteger

    End Function

    ''' <summary>
    ''' Reverse of subAlimentaCamposManutencao for the current grid row only: the displayed value is
    ''' converted back to its stored form and written to the movement field named by the row. The
    ''' caller must first position glfCampoValor on the row to save.
    ''' </summary>
    Private Sub subAlimentaGravacaoCampo(ByVal paridElementoComum As Short)
        'No caso desse valor é Necessário verificar os elementos da tabela PPACC_TCE_Elementos e fazer a conversao
        Dim ValorCampoConsulta As New Object
        Dim dsCampoElementoComum As String = ""
        Try
            Dim objFatoGerador As New FatoGeradorSRV

            dsCampoElementoComum = glfCampoValor("dsCampoElementoComum").AsString
            ' The empty string is the value that remains when no branch assigns one, for example
            ' when a complemento/crédito code is zero.
            ValorCampoConsulta = ""
            Select Case paridElementoComum

                Case enuElementoComum.CodigoAplicacao
                    ValorCampoConsulta = fugRetornaidCdAplicacao(glfCampoValor("idValor").AsInteger)
                Case enuElementoComum.NaturezaReceitaOrçamentária,
                        enuElementoComum.NaturezaReceita

                    ValorCampoConsulta = fugRetornaIdNaturezaReceita(ByVal6(glfCampoValor("idValor").Value))
                Case enuElementoComum.NaturezaDespesa,
                       enuElementoComum.ElementoDespesa
                    ValorCampoConsulta = fugRetornaidNaturezaDespesa(ByVal6(glfCampoValor("idValor").AsString), 0, glfDadosFormulario("dtMovimento").AsDate)
                Case enuElementoComum.ProjAtividade, enuElementoComum.CodigoAcao
                    ' The code is padded on the right with zeros to seven characters, so "234"
                    ' becomes "2340000". This mirrors the truncation done when loading.
                    ValorCampoConsulta = glfCampoValor("idValor").AsString & String6(7 - VBLibrary.VB6Methods.Len6(glfCampoValor("idValor").AsString), "0")
                Case enuElementoComum.CodigoTipoLicitacao
                    ' The order number shown in the grid is turned back into the licitação type
                    ' code.
                    ValorCampoConsulta = funRetornacdTipoLicitacao(glfCampoValor("idValor").Value)
                Case enuElementoComum.ID_ORIGEM_RECEITA
                    ValorCampoConsulta = objFatoGerador.ObterID(glfCampoValor("idValor").AsInteger)

                Case enuElementoComum.ID_NATUREZA_RECEITA
                    ValorCampoConsulta = funRetornaIDNaturezasSICONFI(glfCampoValor("idValor").AsString, Month(glfDadosFormulario("dtMovimento").AsDate), enuTipoNatureza.Receita)

                Case enuElementoComum.ID_NATUREZA_DESPESA
                    ValorCampoConsulta = funRetornaIDNaturezasSICONFI(glfCampoValor("idValor").AsString, Month(glfDadosFormulario("dtMovimento").AsDate), enuTipoNatureza.Despesa)
                Case enuElementoComum.ID_FONTEDESTINACAO
                    ' The grid holds the code without its mask, so the month's mask is put back
                    ' first. This also writes the masked text back into idValor before the ID
                    ' lookup.
                    glfCampoValor("idValor").AsString = supEditaMascara(glfCampoValor("idValor").AsString, fugObteMascaraFonteDestinacaoSICONFI(Month(glfDadosFormulario("dtMovimento").AsDate)))
                    ValorCampoConsulta = funRetornaIDFonteDestinacaoSICONFI(glfCampoValor("idValor").AsString, Month(glfDadosFormulario("dtMovimento").AsDate))

                Case enuElementoComum.ID_COMPLEMENTO_FONTE,
                     enuElementoComum.ID_TIPO_CREDITO
                    Dim objetoServico = New ComplementoFonteServico(False)
                    ' Only codes that read as a positive number are looked up. Blank or zero codes
                    ' keep the empty default.
                    If Val(glfCampoValor("idValor").AsString) > 0 Then
                        ValorCampoConsulta = objetoServico.ObterPorCodigo(CInt(glfCampoValor("idValor").AsString), glbDataBasePAODBC).Id
                    End If

                Case Else
                    ValorCampoConsulta = glfCampoValor("idValor").Value
            End Select
            ' Grid elements with no matching field in the movement container are skipped without
            ' any message.
            If glfMovimentosCC.FieldExists(dsCampoElementoComum) Then
                glfMovimentosCC.FieldByName(dsCampoElementoComum).Value = ValorCampoConsulta
            End If

            objFatoGerador = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

    ''' <summary>
    ''' Turns a licitação order number into its type code from TipoLicitacao in the CFG database.
    ''' When no row matches, the order number itself is returned as text, so an unmatched 5 gives
    ''' "5".
    ''' </summary>
    Private Function funRetornacdTipoLicitacao(ByVal parcdTipo As Short) As String
        'Descobrir pelo codigo ordem
        Dim parSQL As String = "Select cdTipoLicitacao From TipoLicitacao WHERE cdTipoLicitacaoOrdem = " & parcdTipo
        Dim parTipoLicitacao As New RecordSetFinanceira
        funRetornacdTipoLicitacao = CStr(parcdTipo)
        ' The ExecSQL result is not checked, and only EOF decides whether a type code was found.
        parTipoLicitacao.ExecSQL(parSQL, enuBancoFinanceira.CFG)
        If parTipoLicitacao.EOF = False Then
            funRetornacdTipoLicitacao = parTipoLicitacao("cdTipoLicitacao")
        End If
        parTipoLicitacao = Nothing

    End Function

    ''' <summary>
    ''' Reloads the global expense group array, then copies entries from index 1 to its upper bound
    ''' into a new container. Entry 0 is never copied.
    ''' </summary>
    Private Sub subCarregaContainerGruposDespesa()

        Dim parCont As Short

        Call funCarregagrupoDespesa()

        glfGruposDespesa = New SULibrary.clsContainer
        glfGruposDespesa.AddField("cdGrupo", SULibrary.enuContainerDataType.dbcdInteiro)
        glfGruposDespesa.AddField("nmGrupo", SULibrary.enuContainerDataType.dbdsString32)

        For parCont = 1 To UBound(glbarrayGrupoDespesa)
            glfGruposDespesa.Insert()

            glfGruposDespesa.FieldByName("cdGrupo").AsInteger = glbarrayGrupoDespesa(parCont).cdGrupoDespesa
            glfGruposDespesa.FieldByName("nmGrupo").AsString = glbarrayGrupoDespesa(parCont).nmGrupoDespesa

        Next parCont

    End Sub

    ''' <summary>
    ''' Builds the dotação type container with codes 1 to 5, taking each description from
    ''' fugBuscaTipoDotacao.
    ''' </summary>
    Private Sub subCarregaContainertipoDotacao()

        Dim parCont As Short

        glfTipoDotacao = New SULibrary.clsContainer
        glfTipoDotacao.AddField("cdTipoDotacao", SULibrary.enuContainerDataType.dbcdInteiro)
        glfTipoDotacao.AddField("dsTipoDotacao", SULibrary.enuContainerDataType.dbdsString32)

        parCont = 1

        Do While parCont <= 5
            glfTipoDotacao.Insert()

            glfTipoDotacao.FieldByName("cdTipoDotacao").AsInteger = parCont
            glfTipoDotacao.FieldByName("dsTipoDotacao").AsString = fugBuscaTipoDotacao(parCont)

            parCont = parCont + 1

        Loop

    End Sub

    ''' <summary>
    ''' Builds one literal SELECT per expense group joined by UNION ALL, so the lookup dialog lists
    ''' the in-memory array without reading a table. Two groups give "SELECT a AS cdGrupo, 'x' as
    ''' nmGrupo UNION ALL SELECT b ...".
    ''' </summary>
    Private Sub subCarregaGruposDespesa()
        Try
            glbSQL = ""
            Dim Indice As Short
            For Indice = 1 To UBound6(glbarrayGrupoDespesa, 1)
                glbSQL = glbSQL & " SELECT " & (glbarrayGrupoDespesa(Indice).cdGrupoDespesa) & " AS cdGrupo, "
                ' funSQLAjustaString turns each group name into a SQL string literal before it is
                ' added to the query.
                glbSQL = glbSQL & funSQLAjustaString(glbarrayGrupoDespesa(Indice).nmGrupoDespesa) & " as nmGrupo "

                ' UNION ALL goes only between entries, never after the last one, so the query
                ' stays valid.
                If Indice < UBound6(glbarrayGrupoDespesa, 1) Then
                    glbSQL = glbSQL & " UNION ALL "
                End If
            Next

            ' These globals tell supConsultaTabela2 the connection, title, columns, column widths
            ' and returned field. They must be set before the call.
            glbConnect = glbDataBaseCPODBC.Connect
            glbTituloConsulta = "Grupo de Despesa"
            glbNomeTabela = "cdGrupo"
            glbCampo = "cdGrupo nmGrupo "
            glbNomeColunas = "[Código] [Descrição] "
            glbRetorno = "cdGrupo"
            glbTamanhoColunas = "10 20"

            Call supConsultaTabela2("", glbSQL, 0, Nothing)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same kind of literal UNION ALL query from glfTipoDotacao, so
    ''' subCarregaContainertipoDotacao must have filled that container first.
    ''' </summary>
    Private Sub subCarregaTiposDotacao()
        Try

            Dim Indice As Byte
            glbSQL = ""
            For Indice = 1 To glfTipoDotacao.Count
                ' Setting Index selects the container row that the field reads below return.
                glfTipoDotacao.Index = Indice

                glbSQL = glbSQL & " SELECT " & (glfTipoDotacao("cdTipoDotacao").AsString) & " AS cdTipoDotacao, "
                glbSQL = glbSQL & funSQLAjustaString(glfTipoDotacao("dsTipoDotacao").AsString) & " as dsTipoDotacao "

                If Indice < glfTipoDotacao.Count Then
                    glbSQL = glbSQL & " UNION ALL "
                End If
            Next

            glbConnect = glbDataBaseCPODBC.Connect
            glbTituloConsulta = "Tipo de Dotação"
            glbNomeTabela = "cdTipoDotacao"
            glbCampo = "cdTipoDotacao dsTipoDotacao "
            glbNomeColunas = "[Código] [Descrição] "
            glbRetorno = "cdTipoDotacao"
            glbTamanhoColunas = "10 20"

            Call supConsultaTabela2("", glbSQL, 0, Nothing)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Offers a fixed list of two empenho kinds, 1 for orçamentário/restos and 2 for extra. It
    ''' returns True when the user picked one, which shows as a non-empty glbItemSelect.
    ''' </summary>
    Private Function funConsultaidEmpenho() As Boolean
        Try

            glbSQL = "SELECT 1 idEmpenho, 'Orçamentário/Restos' dsEmpenho"
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & "SELECT 2 idEmpenho, 'Extra' dsEmpenho"

            glbConnect = glbDataBaseCPODBC.Connect
            glbTituloConsulta = "Tipo de Empenho"
            glbNomeTabela = "TABELAPADRAO"
            glbCampo = "idEmpenho dsEmpenho"
            glbNomeColunas = "[Código] [Descrição] "
            glbRetorno = "idEmpenho"
            glbTamanhoColunas = "10 20"

            Call supConsultaTabela2("SOMENTEPADRAO", glbSQL, 0, Nothing)
            ' If an exception happens before this line, the function keeps its default value of
            ' False.
            funConsultaidEmpenho = glbItemSelect <> ""
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
