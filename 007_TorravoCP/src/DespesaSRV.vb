' Loads one budget expense and turns it into display text. ObterDespesa fills a DespesaDTO from
' the expense record and from the funding-source, application-code and source-complement services,
' and reports failure through its Boolean result and message. MontaDescricaoPrincipal and
' MontaInformacoesAdicionais build a one-line summary and a multi-line detail text from that DTO,
' fetching group descriptions as they go, so they expect a DTO already filled by ObterDespesa. The
' source-complement service is held in a field shared by loading and formatting, and the same flag
' on it decides both whether the complement is loaded and whether it is printed. The remaining
' functions just forward to the expense DAO.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao

Public Class DespesaSRV
    ''' <summary>
    ''' Created once per instance and used by both ObterDespesa and MontaInformacoesAdicionais, so
    ''' each call checks the same rule for the transfer-type complement.
    ''' </summary>
    Private glfComplementoFonteServico As IComplementoFonteServico
    
    Sub New()
        glfComplementoFonteServico = New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)
    End Sub
    
    ''' <summary>
    ''' Returns True with parDespesa filled, or False with parMensagem set. parDespesa is replaced
    ''' even on failure, so on error the caller may hold a partly filled DTO.
    ''' </summary>
    Public Function ObterDespesa(ByVal parGrupoUnidadeGestora As Short, ByVal parCdDespesa As Integer, _
                                 ByRef parDespesa As DespesaDTO, ByRef parMensagem As String) As Boolean

        Dim lclsDespesaDAO As New clsDespesaDAO
        Dim lclsUnidadeGestora As New clsUnidadeGestora
        Dim lcolDespesa As SULibrary.clsContainer
        Dim lstrUnidadesGestoras As String = ""
        Dim FonteRecursoServico As New FonteRecursoServico
        Dim lFonteRecursoDTO As FonteRecursoDTO
        Dim lCodigoAplicacaoSRV As New CodigoAplicacaoSRV
        Dim lCodigoAplicacaoDTO As CodigoAplicacaoDTO
        Dim lcomplementoFonte As ComplementoFonteViewModel = New ComplementoFonteViewModel

        parDespesa = New DespesaDTO

        Try

            ' The expense is searched across every managing unit of the group, so the same expense
            ' code can be found whichever unit of the group owns it.
            lstrUnidadesGestoras = lclsUnidadeGestora.ObterListaUnidadesGestorasGrupo(parGrupoUnidadeGestora)

            If Not lclsDespesaDAO.ObterDespesa(lstrUnidadesGestoras, parCdDespesa, lcolDespesa) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível retornar as informações da despesa.")
            End If

            ' An empty result is the only case that returns a custom not-found message without
            ' going through the Catch block.
            If lcolDespesa.Count = 0 Then
                parMensagem = "Despesa não cadastrada."
                Return False
            End If

            ' The Short fields take Integer values through implicit narrowing, so a value outside
            ' the Short range raises an overflow that ends in the Catch block below.
            parDespesa.cdUnidadeGestora = lcolDespesa.FieldByName("cdUnidadeGestora").AsInteger
            parDespesa.cdDespesa = parCdDespesa
            ' Any zero or negative principal code is stored as 0, for example -1 becomes 0, and
            ' both text builders treat 0 as having no principal expense.
            parDespesa.cdDespesaPrincipal = If(lcolDespesa.FieldByName("cdDespesaPrincipal").AsInteger > 0, lcolDespesa.FieldByName("cdDespesaPrincipal").AsInteger, 0)
            parDespesa.cdOrgao = lcolDespesa.FieldByName("cdOrgao").AsInteger
            parDespesa.cdUnidade = lcolDespesa.FieldByName("cdUnidade").AsInteger
            parDespesa.cdDepartamento = lcolDespesa.FieldByName("cdDepartamento").AsInteger
            parDespesa.cdProgramaTrabalho = lcolDespesa.FieldByName("cdProgramaTrabalho").AsString
            parDespesa.idTipoDotacao = lcolDespesa.FieldByName("idTipoDotacao").AsInteger
            parDespesa.cdFuncao = lcolDespesa.FieldByName("cdFuncao").AsInteger
            parDespesa.cdPrograma = lcolDespesa.FieldByName("cdPrograma").AsInteger
            parDespesa.cdSubprograma = lcolDespesa.FieldByName("cdSubprograma").AsInteger
            parDespesa.cdDestino = lcolDespesa.FieldByName("cdDestino").AsInteger
            parDespesa.cdProjetoAtividade = lcolDespesa.FieldByName("cdProjetoAtividade").AsInteger
            parDespesa.cdSubprojetoSubatividade = lcolDespesa.FieldByName("cdSubprojetoSubatividade").AsInteger
            parDespesa.NaturezaDespesa.idNatureza = lcolDespesa.FieldByName("idNaturezaDespesa").AsInteger
            parDespesa.NaturezaDespesa.CodigoNatureza = lcolDespesa.FieldByName("cdNaturezaDespesa").AsString
            parDespesa.NaturezaDespesa.Descricao = lcolDespesa.FieldByName("dsNaturezaDespesa").AsString
            ' The stored type "0" becomes "A" and any other value, including an empty one, becomes
            ' "S".
            parDespesa.NaturezaDespesa.Tipo = If(lcolDespesa.FieldByName("TipoNatureza").AsString = "0", "A", "S")
            ' The group code is taken from the second level of the nature code just read, so it
            ' must come after CodigoNatureza is set.
            parDespesa.cdGrupoDespesa = funRetornaNivel(parDespesa.NaturezaDespesa.CodigoNatureza, 2)

            ' parMensagem is passed on here, so a message set by the funding-source service stays
            ' in place, because the Catch block only fills an empty message.
            If Not FonteRecursoServico.Obter(lcolDespesa.FieldByName("cdFonteRecurso").AsInteger, lFonteRecursoDTO, parMensagem) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível retornar as informações da fonte de recurso.")
            End If
            parDespesa.FonteRecurso = lFonteRecursoDTO

            ' With no application code the DTO keeps the empty CodigoAplicacaoDTO it was created
            ' with, whose cdAplicacao is what MontaInformacoesAdicionais tests before printing.
            If lcolDespesa.FieldByName("cdAplicacao").AsInteger > 0 Then
                If Not lCodigoAplicacaoSRV.ObterCodigoAplicacaoPorIDCodigoAplicacao(lcolDespesa.FieldByName("cdAplicacao").AsInteger, lCodigoAplicacaoDTO) Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível retornar as informações da fonte de recurso.")
                End If
                parDespesa.CodigoAplicacao = lCodigoAplicacaoDTO
            End If

            ' When this rule is off, CD_COMPLEMENTO_FONTE stays 0 and DS_COMPLEMENTO_FONTE stays
            ' Nothing, and MontaInformacoesAdicionais skips the line that shows them.
            If glfComplementoFonteServico.UtilizaTipoTransferenciaDespesa(ParametrosSistema.UFPrefeitura, ParametrosSistema.Exercicio) Then
                parDespesa.CD_COMPLEMENTO_FONTE = lcolDespesa.FieldByName("CD_COMPLEMENTO").AsInteger
                lcomplementoFonte = glfComplementoFonteServico.ObterPorCodigo(parDespesa.CD_COMPLEMENTO_FONTE, glbDataBasePAODBC)
                If lcomplementoFonte Is Nothing Then
                    parDespesa.DS_COMPLEMENTO_FONTE = "Não se aplica"
                Else
                    parDespesa.DS_COMPLEMENTO_FONTE = lcomplementoFonte?.Descricao
                End If
            End If
            Return True

        Catch Ex As Exception

            ' An earlier message is kept as it is. Otherwise the text of the legacy Err object is
            ' used, falling back to a generic message when that text is empty.
            If parMensagem = "" Then
                If (Err.Description <> "") Then
                    parMensagem = Err.Description
                Else
                    parMensagem = "Não foi possível obter as informações da despesa."
                End If
            End If

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds a one-line label: an optional bracketed government action type, then nature code and
    ''' description, then the principal expense. For principal 12 it ends in " - (Principal: 12)".
    ''' </summary>
    Public Function MontaDescricaoPrincipal(ByVal parDespesa As DespesaDTO) As String

        Dim lstrTexto As String = ""
        Dim lclsTipoAcaoGovernoDAO As TipoAcaoGovernoDAO
        Dim lclsTipoAcaoGovernoDTO As TipoAcaoGovernoDTO

        ' The Integer code is read as a Boolean, so any nonzero code passes. With code 0 the
        ' result is never assigned and the function returns Nothing.
        If parDespesa.cdDespesa Then

            lclsTipoAcaoGovernoDAO = New TipoAcaoGovernoDAO
            lclsTipoAcaoGovernoDTO = lclsTipoAcaoGovernoDAO.ObterTipoAcaoPorAcao(parDespesa.cdDestino, parDespesa.cdProjetoAtividade,
                parDespesa.cdSubprojetoSubatividade)

            If lclsTipoAcaoGovernoDTO.DESCRICAO <> "" Then
                lstrTexto = "[" & lclsTipoAcaoGovernoDTO.DESCRICAO & "] "
            End If

            lstrTexto = lstrTexto & "Natureza: " & parDespesa.NaturezaDespesa.CodigoNatureza & " - " & parDespesa.NaturezaDespesa.Descricao
            If parDespesa.cdDespesaPrincipal > 0 Then
                lstrTexto = lstrTexto & " - (Principal: " & parDespesa.cdDespesaPrincipal & ")"
            End If

            MontaDescricaoPrincipal = lstrTexto

        End If

    End Function

    ''' <summary>
    ''' Builds a multi-line detail text with one line per classification level. Each code is
    ''' zero-padded and followed by a description looked up for it. Returns Nothing when the code is
    ''' 0 or when the department label query fails.
    ''' </summary>
    Public Function MontaInformacoesAdicionais(ByVal parDespesa As DespesaDTO) As String

        Dim lstrTexto As String = ""
        Dim lrstFonteRecurso As VBLibrary.DAORecordset
        Dim lstrFonteRecurso As String = ""
        Dim lclsDespesa As clsParametrosPL
        Dim lcolDespesaPrincipal As New SULibrary.clsContainer
        Dim lclsTipoAcaoGovernoDAO As TipoAcaoGovernoDAO
        Dim lclsTipoAcaoGovernoDTO As TipoAcaoGovernoDTO

        If parDespesa.cdDespesa Then

            lstrTexto = "Natureza: " & parDespesa.NaturezaDespesa.CodigoNatureza & " - " & parDespesa.NaturezaDespesa.Descricao
            If parDespesa.cdDespesaPrincipal > 0 Then
                lstrTexto = lstrTexto & " - (Principal: " & parDespesa.cdDespesaPrincipal & ")"
            End If
            lstrTexto = lstrTexto & vbCrLf

            lstrTexto = lstrTexto & vbCrLf & "Órgão: " & VBLibrary.VB6Methods.Format6(parDespesa.cdOrgao, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parDespesa.cdOrgao, 0, parDespesa.cdUnidadeGestora, False)
            lstrTexto = lstrTexto & vbCrLf & "Unidade: " & VBLibrary.VB6Methods.Format6(parDespesa.cdUnidade, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parDespesa.cdOrgao, parDespesa.cdUnidade, parDespesa.cdUnidadeGestora, False)

            If glbUsaDepartamento Then
                ' The department's display label is read from the budget parameters, and only the
                ' first row is used. If the query fails the function exits before assigning its
                ' result.
                If Not SULibrary.supConsultaSQL("SELECT dsDepartamento FROM ParametrosOrcamento", 0, glbDatabaseMvtoODBC, lrstFonteRecurso) Then
                    Exit Function
                End If
                If Not lrstFonteRecurso.EOF Then
                    lstrTexto = lstrTexto & vbCrLf & Trim(lrstFonteRecurso("dsDepartamento").Value) & ": "
                    ' The mask width follows glbTamMascaraDepartamento: 2 gives "00", 3 gives
                    ' "000" and any other size gives "0000", so department 7 with width 3 prints
                    ' "007".
                    lstrTexto = lstrTexto & VBLibrary.VB6Methods.Format6(parDespesa.cdDepartamento, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0) & " - " & modFuncoes.funBuscaDepartamento(parDespesa.cdOrgao,
                        parDespesa.cdUnidade, parDespesa.cdDepartamento, parDespesa.cdUnidadeGestora, False)
                End If
                lrstFonteRecurso.Close()
            End If

            lstrTexto = lstrTexto & vbCrLf & "Função: " & VBLibrary.VB6Methods.Format6(parDespesa.cdFuncao, "00", 0, 0) & " - " & modIAFinanceiro.funBuscaFuncao(parDespesa.cdFuncao, False)
            lstrTexto = lstrTexto & vbCrLf & "Subfunção: " & VBLibrary.VB6Methods.Format6(parDespesa.cdPrograma, "00", 0, 0) & " - " & modIAFinanceiro.funBuscaPrograma(parDespesa.cdPrograma, False, False)
            lstrTexto = lstrTexto & vbCrLf & "Programa: " & VBLibrary.VB6Methods.Format6(parDespesa.cdSubprograma, "0000", 0, 0) & " - " & modFuncoesGerais.funBuscaSubPrograma(parDespesa.cdSubprograma, False, 0)
            ' The destination is printed without padding and the project with three digits, and
            ' the subproject is added only when nonzero. Destination 2 with project 15 prints
            ' "2.015", or "2.015.004" with subproject 4. The trailing line break leaves a blank
            ' line before the next block.
            lstrTexto = lstrTexto & vbCrLf & "Ação: " & parDespesa.cdDestino & "." & VBLibrary.VB6Methods.Format6(parDespesa.cdProjetoAtividade, "000", 0, 0) & If(parDespesa.cdSubprojetoSubatividade = 0, "", "." & VBLibrary.VB6Methods.Format6(parDespesa.cdSubprojetoSubatividade, "000", 0, 0)) _
                              & " - " & modConsultas.funBuscaProjetoAtiv(parDespesa.cdDestino, parDespesa.cdProjetoAtividade, parDespesa.cdSubprojetoSubatividade, False) & vbCrLf

            lclsTipoAcaoGovernoDAO = New TipoAcaoGovernoDAO
            lclsTipoAcaoGovernoDTO = lclsTipoAcaoGovernoDAO.ObterTipoAcaoPorAcao(parDespesa.cdDestino, parDespesa.cdProjetoAtividade,
                parDespesa.cdSubprojetoSubatividade)

            If lclsTipoAcaoGovernoDTO.DESCRICAO <> "" Then
                lstrTexto = lstrTexto & vbCrLf & "Tipo de Ação de Governo: " & lclsTipoAcaoGovernoDTO.CODIGO & " - " & lclsTipoAcaoGovernoDTO.DESCRICAO
            End If

            ' The funding source line is skipped when its description is blank, for example when
            ' no source was loaded.
            If Trim(parDespesa.FonteRecurso.dsFonte) <> "" Then
                lstrTexto = lstrTexto & vbCrLf & "Fonte de Recursos: " & parDespesa.FonteRecurso.cdFonte & " - " & parDespesa.FonteRecurso.dsFonte
            End If

            lstrFonteRecurso = ""
            If parDespesa.CodigoAplicacao.cdAplicacao > 0 Then
                lstrFonteRecurso = parDespesa.CodigoAplicacao.cdCodigoAplicacaoFormatado
                lstrFonteRecurso = lstrFonteRecurso & " - " & parDespesa.CodigoAplicacao.nmAplicacao
                lclsDespesa = New clsParametrosPL
                ' Parameters in force on 1 January of the working year decide whether anything is
                ' shown and which label is used. Nothing is printed when vSistemaPropriaria is
                ' False.
                lclsDespesa.CarregaVigencia("01/01/" & glbExercicio)
                If lclsDespesa.vSistemaPropriaria Then
                    If lclsDespesa.UtilizaCodigoAplicacao Then
                        lstrTexto = lstrTexto & vbCrLf & "Código de Aplicação: " & lstrFonteRecurso
                    Else
                        lstrTexto = lstrTexto & vbCrLf & "Detalhamento da Fonte: " & lstrFonteRecurso
                    End If
                End If
            End If

            If glfComplementoFonteServico.UtilizaTipoTransferenciaDespesa(ParametrosSistema.UFPrefeitura, ParametrosSistema.Exercicio) Then
                ' The "0000" format pads the code, so complement 5 prints "0005".
                lstrTexto = lstrTexto + vbCrLf + $"Tipo de Transferência: {parDespesa.CD_COMPLEMENTO_FONTE:0000} - {parDespesa.DS_COMPLEMENTO_FONTE}"
            End If

            If parDespesa.cdDespesaPrincipal > 0 Then

                lstrTexto = lstrTexto & vbCrLf & vbCrLf & "Despesa Principal: " & parDespesa.cdDespesaPrincipal

                ' The principal expense is reloaded only to add its nature description after its
                ' code.
                lcolDespesaPrincipal = modConsultas.fugRetornaDespesa(parDespesa.cdDespesaPrincipal, _
                                    0, parDespesa.cdUnidadeGestora, True)
                lstrTexto = lstrTexto & " - " & lcolDespesaPrincipal.FieldByName("dsNaturezaDespesa").AsString
                lcolDespesaPrincipal = Nothing

            End If
            MontaInformacoesAdicionais = lstrTexto

        End If

    End Function

    ''' <summary>
    ''' Each of these wrappers creates a new DAO per call and returns its result unchanged.
    ''' </summary>
    Public Function funExcluirDespesaSinteticasRelacionadasSIOPSPorDespesa(ByVal parCdDespesa As Integer, ByVal parExercicio As Short) As Boolean
        Dim lclsDespesaDAO As New clsDespesaDAO
        Return lclsDespesaDAO.funExcluirDespesaSinteticasRelacionadasSIOPSPorDespesa(parCdDespesa, parExercicio)
    End Function

    Public Function ObterTipoDotacaoTCEDespesa(ByVal parCdDespesa As Integer) As Integer
        Dim lclsDespesaDAO As New clsDespesaDAO
        Return lclsDespesaDAO.ObterTipoDotacaoTCEDespesa(parCdDespesa)
    End Function

    Public Function funExcluirDespesaSinteticasRelacionadasSIOPS(ByVal parExercicio As Short) As Boolean
        Dim lclsDespesaDAO As New clsDespesaDAO
        Return lclsDespesaDAO.funExcluirDespesaSinteticasRelacionadasSIOPS(parExercicio)
    End Function

    ''' <summary>
    ''' Returns the DAO's recordset directly, so closing it is left to the caller.
    ''' </summary>
    Public Function OBterDespesasDuplicadas() As VBLibrary.DAORecordset
        Dim lclsDespesaDAO As New clsDespesaDAO
        Return lclsDespesaDAO.ObterDespesasDuplicadas
    End Function

End Class
