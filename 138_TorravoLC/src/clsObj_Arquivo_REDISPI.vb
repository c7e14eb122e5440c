' Defines four record types of one file, each a clsPC_ArqRegistro subclass that reports its record
' code ("10", "11", "12" or "99") through RetornaDetalhamentoArquivo and declares its fields as
' properties tagged with PC_Attribute layout attributes. Records 10, 11 and 12 open with the same
' five fields, codOrgaoResp through nroProcesso, and records 11 and 12 both carry codObraLocal.
' Only record 10 has checks: each function tagged PC_AttributeValidacao tests one condition and,
' on failure, appends one Erro occurrence to glfListaOcorrencias, headed by the text
' RetornaMensagemPadrao builds from SicomModulo, and returns False. No check reads the list or
' another check's result, so the checks can run in any order.
Imports Torravo.SU.Extensoes
''' <summary>
''' Declares no members besides the nested record classes; everything else it has comes from
''' clsPC_BaseArquivo.
''' </summary>
Public Class clsObj_Arquivo_REDISPI
	Inherits clsPC_BaseArquivo

#Region "Detalhamento - 10"
    ''' <summary>
    ''' Record 10 holds one row of process data and is the only record here with validation
    ''' functions, all of which read its own properties plus SicomModulo.
    ''' </summary>
    Public Class Detalhamento_10
        Inherits clsPC_ArqRegistro

#Region "Propriedades do objeto"
        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, Nothing, Nothing)>
        Public Property codOrgaoResp As String

        <PC_AttributeTexto(8, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property codUnidadeSubResp As String

        <PC_AttributeTexto(4, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property codUnidadeSubRespEstadual As String

        ''' <summary>
        ''' The second attribute argument is False here, while records 11 and 12 pass True for the
        ''' same exercicioProcesso field.
        ''' </summary>
        <PC_AttributeInteiro(4, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property exercicioProcesso As Short

        <PC_AttributeTexto(12, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, "01/01/2021", Nothing)>
        Public Property nroProcesso As String

        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property tipoProcesso As Short


        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property tipoCadastradoDispensaInexigibilidade As Short

        <PC_AttributeTexto(150, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property dscCadastroLicitatorio As String

        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, "01/01/2022", Nothing)>
        Public Property leiLicitacaoTCE As Integer

        ''' <summary>
        ''' Being Nullable, an absent opening date stays Nothing instead of falling back to Date's
        ''' default value, and its attribute gives no width.
        ''' </summary>
        <PC_AttributeData(Nothing, Nothing)>
        Public Property dtAbertura As Nullable(Of Date)

        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property naturezaObjeto As Short

        <PC_AttributeTexto(500, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property objeto As String

        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property regimeExecucaoObras As Short


        <PC_AttributeTexto(250, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property justificativa As String

        <PC_AttributeTexto(250, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property razao As String

        <PC_AttributeValor(14, 2, Nothing, Nothing)>
        Public Property vlRecurso As Decimal

        ''' <summary>
        ''' Unlike vlRecurso, bdi is Nullable, so it can be left unset, and no check in this class
        ''' looks at it.
        ''' </summary>
        <PC_AttributeValor(4, 2, Nothing, Nothing)>
        Public Property bdi As Nullable(Of Decimal)

        <PC_AttributeTexto(200, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais, "01/01/2021", Nothing)>
        Public Property Link As String

        ''' <summary>
        ''' These two properties carry no layout attribute; within this class they serve only to
        ''' choose which menu locations the cancellation message names.
        ''' </summary>
        Public Property leiLicitacaoLC As Global.[AS].Comum.enuLeiLicitacao
        Public Property utilizaRitoProcessualLei14133 As Boolean
#End Region ' FIM - Propriedades do objeto

        ''' <summary>
        ''' The code is a two-character string, in the same form as the codes of records 11, 12 and
        ''' 99.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "10"
        End Function

        ''' <summary>
        ''' Builds the common header of every occurrence raised in this class from SicomModulo's
        ''' unit code, process year and process number, so every error of one process starts with
        ''' the same text.
        ''' </summary>
        Private Function RetornaMensagemPadrao() As String
            Return clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(SicomModulo.CodigoUnidadeGestora,
                                                                        SicomModulo.AnoProcesso,
                                                                        SicomModulo.NumeroProcesso)
        End Function

        ''' <summary>
        ''' Both fields are tested with Or, which in Visual Basic evaluates both sides; Trim and Len
        ''' treat Nothing as an empty string, so a missing value, "" or "   " all count as absent.
        ''' </summary>
        <PC_AttributeValidacao(Nothing, Nothing)>
        Public Function ValidaVinculoOrgaoComFinalidade() As Boolean
            '05/05/2017 - Bug #46513 - Seguir validação da Unidade Mensal para processo. Não é necessário validar o tipo de processo.
            If Len(Trim(codOrgaoResp)) = 0 Or
                Len(Trim(codUnidadeSubResp)) = 0 Then
                ' The single placeholder is filled with SicomModulo.DescricaoFinalidade, so the
                ' message names the purpose taken from the module rather than any field of this
                ' record.
                Const mensagem As String = "Não há vinculação do Órgão, Unidade e Departamento com a Finalidade {0}. " +
                                           "Para preencher a informação, acesse a funcionalidade: Parâmetros/Adm.Suprimentos/Vinculação " +
                                           "Órgão - Unidade - Departamento x Finalidade, disponível no IAMG."
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                             RetornaMensagemPadrao(),
                                                             String.Format(mensagem, SicomModulo.DescricaoFinalidade)))
                ' Returns after adding one occurrence, so a row missing both codOrgaoResp and
                ' codUnidadeSubResp still produces a single error.
                Return False
            End If
            Return True
        End Function

        <PC_AttributeValidacao(Nothing, Nothing)>
        Public Function ValidaMotivoAnulacaoRevogacaoProcesso() As Boolean
            ' Visual Basic's = on strings treats Nothing as equal to String.Empty, so a Nothing
            ' description also fails here; unlike the Trim-based checks, a description of only
            ' spaces counts as given. Example: type 3 with "" fails, type 3 with "x" passes, type
            ' 2 with "" passes.
            If tipoCadastradoDispensaInexigibilidade = 3 And
           Me.dscCadastroLicitatorio = String.Empty Then
                Const mensagem As String = "Motivo da anulação ou revogação do processo não informado. " +
                                           "Para preencher a informação, acesse a funcionalidade {0} ou {1}."

                ' The two placeholders are filled by clsLocalMenuService from leiLicitacaoLC and
                ' utilizaRitoProcessualLei14133, so the menu paths shown depend on those two
                ' unattributed properties.
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                             RetornaMensagemPadrao(),
                                                             String.Format(mensagem,
                                                                           clsLocalMenuService.RetornaLocalMenuAnulacao(leiLicitacaoLC,
                                                                                                                        utilizaRitoProcessualLei14133),
                                                                           clsLocalMenuService.RetornaLocalMenuRevogacaoProcesso(leiLicitacaoLC,
                                                                                                                                 utilizaRitoProcessualLei14133))))
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Only naturezaObjeto values 1, 2, 3 and 7 pass; the Short default of 0 fails, and so do
        ''' 4, 5 and 6, for example.
        ''' </summary>
        <PC_AttributeValidacao(Nothing, Nothing)>
        Public Function ValidaFinalidadeProcesso() As Boolean
            'naturezaObjeto (1-Compras, 2-Serviços, 3-Obras, 7-Serviços de Engenharia.
            If naturezaObjeto <> 1 And
                naturezaObjeto <> 2 And
                naturezaObjeto <> 3 And
                naturezaObjeto <> 7 Then
                Const mensagem As String = "Finalidade do Processo inválido. Para preencher a informação, " +
                                           "acesse a funcionalidade: Menu Auxiliar/Manutenção do Processo - TCE/MG, " +
                                           "disponível no módulo processo do LC."
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                             RetornaMensagemPadrao(),
                                                             mensagem))
                Return False
            End If
            Return True
        End Function

        <PC_AttributeValidacao(Nothing, Nothing)>
        Public Function ValidaDescricaoObjeto() As Boolean
            ' Len(Trim(objeto)) is 0 for Nothing, "" and whitespace alone, so each of those raises
            ' the error.
            If Len(Trim(objeto)) = 0 Then
                Const mensagem As String = "Descrição do Objeto não informado. " +
                                           "Para preencher a informação, acesse a funcionalidade: " +
                                           "Menu Auxiliar/Manutenção do Processo - TCE/MG, disponível no módulo processo do LC."
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                             RetornaMensagemPadrao(),
                                                             mensagem))
                Return False
            End If
            Return True
        End Function

        <PC_AttributeValidacao(Nothing, Nothing)>
        Public Function ValidaJustificativaContratacao() As Boolean
            ' Uses the same Len(Trim(...)) rule as the object description, so a justification made
            ' only of spaces is rejected.
            If Len(Trim(justificativa)) = 0 Then
                Const mensagem As String = "Justificativa da Contratação não informado. " +
                                           "Para preencher a informação, acesse a funcionalidade: " +
                                           "Menu Auxiliar/Manutenção do Processo - TCE/MG, disponível no módulo processo do LC."
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                             RetornaMensagemPadrao(),
                                                             mensagem))
                Return False
            End If
            Return True
        End Function

        <PC_AttributeValidacao(Nothing, Nothing)>
        Public Function ValidaValorEstimado() As Boolean
            ' The test is <= 0, so the Decimal default of 0 and any negative value fail, while
            ' 0.01 passes. The message points to item quotations as where this value is entered.
            If vlRecurso <= 0 Then
                Const mensagem As String = "Valor Estimado não informado. " +
                                           "Para preencher a informação, acesse a funcionalidade: " +
                                           "Menu Auxiliar/Manutenção do Processo - TCE/MG, disponível no módulo processo do LC, " +
                                           "e informe os valores de cotação para cada item (acesso através do botão Itens do Edital)."
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                             RetornaMensagemPadrao(),
                                                             mensagem))
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' This is the one validation whose attribute passes a date argument instead of Nothing,
        ''' the same argument position that nroProcesso and Link use in their own attributes.
        ''' </summary>
        <PC_AttributeValidacao("01/01/2021", Nothing)>
        Public Function ValidaLinkPublicacaoDocumentosLicitacao() As Boolean
            ' Applies the same blank rule as the description and justification checks, so a Link
            ' of spaces alone is reported as missing.
            If Len(Trim(Link)) = 0 Then
                Const mensagem As String = "Link de publicação dos documentos que compõe a licitação não informado. " +
                                           "Para preencher a informação, acesse a funcionalidade: " +
                                           "Menu Auxiliar/Manutenção do Processo - TCE/MG, disponível no módulo processo do LC."
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                             RetornaMensagemPadrao(),
                                                             mensagem))
                Return False
            End If
            Return True
        End Function

    End Class
#End Region

#Region "Detalhamento - 11"
    ''' <summary>
    ''' Record 11 repeats the key fields of record 10 and adds codObraLocal with classification
    ''' codes; it has no validation functions, so it only declares fields.
    ''' </summary>
    Public Class Detalhamento_11
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, Nothing, Nothing)>
        Public Property codOrgaoResp As String

        <PC_AttributeTexto(8, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property codUnidadeSubResp As String

        <PC_AttributeTexto(4, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property codUnidadeSubRespEstadual As String

        <PC_AttributeInteiro(4, True, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property exercicioProcesso As Short

        <PC_AttributeTexto(12, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, "01/01/2021", Nothing)>
        Public Property nroProcesso As String

        ''' <summary>
        ''' Record 12 declares a field with the same name, type and attribute arguments.
        ''' </summary>
        <PC_AttributeInteiro(15, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property codObraLocal As Integer

        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property tipoProcesso As Short

        <PC_AttributeInteiro(1, True, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property classeObjeto As Short

        ''' <summary>
        ''' Like the other fields flagged InsereZerosEsquerda, this value is numeric, and an Integer
        ''' or Short keeps no leading zeros, so any such zeros must come from formatting when the
        ''' line is written.
        ''' </summary>
        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False, Nothing, Nothing)>
        Public Property tipoAtividadeObra As Short

        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False, Nothing, Nothing)>
        Public Property tipoAtividadeServico As Short

        <PC_AttributeTexto(150, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property dscatividadeServico As String

        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False, Nothing, Nothing)>
        Public Property tipoAtividadeServEspecializado As Short

        <PC_AttributeTexto(150, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property dscatividadeServEspecializado As String

        <PC_AttributeTexto(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, Nothing, Nothing)>
        Public Property codFuncao As String

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, Nothing, Nothing)>
        Public Property codSubFuncao As String

        ''' <summary>
        ''' In record 12 the same field's attribute also carries a date argument, which this one
        ''' lacks.
        ''' </summary>
        <PC_AttributeInteiro(4, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False, Nothing, Nothing)>
        Public Property codBemPublico As Integer

        'Campo não apresentado na geração do arquivo: "REDISPI_{AA}_{MM}.txt".
        Public Property idBemPublico As Integer

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "11"
        End Function

    End Class
#End Region

#Region "Detalhamento - 12"
    ''' <summary>
    ''' Record 12 holds address and coordinate data under the same key fields as records 10 and 11,
    ''' plus codObraLocal; like record 11 it has no checks.
    ''' </summary>
    Public Class Detalhamento_12
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, Nothing, Nothing)>
        Public Property codOrgaoResp As String

        <PC_AttributeTexto(8, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property codUnidadeSubResp As String

        <PC_AttributeTexto(4, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property codUnidadeSubRespEstadual As String

        <PC_AttributeInteiro(4, True, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property exercicioProcesso As Short

        <PC_AttributeTexto(12, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, "01/01/2021", Nothing)>
        Public Property nroProcesso As String

        <PC_AttributeInteiro(15, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property codObraLocal As Integer

        <PC_AttributeTexto(100, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property logradouro As String

        <PC_AttributeInteiro(4, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, Nothing)>
        Public Property numero As Integer

        <PC_AttributeTexto(100, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property bairro As String

        <PC_AttributeTexto(100, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property distrito As String

        <PC_AttributeTexto(100, False, clsTceMg.enuFormataCampo.Nenhum, Nothing, Nothing)>
        Public Property cidade As String

        ''' <summary>
        ''' An 8-digit value held in an Integer drops leading zeros; for example 1234567 has seven
        ''' digits, so any leading zero comes only from the attribute's formatting.
        ''' </summary>
        <PC_AttributeInteiro(8, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False, Nothing, Nothing)>
        Public Property cep As Integer

        ''' <summary>
        ''' The degree, minute and second fields for latitude and longitude all carry their date in
        ''' the last attribute argument, while the decimal latitude and longitude below carry theirs
        ''' in the first, so the two coordinate forms use opposite date positions.
        ''' </summary>
        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property grauLatitude As Integer

        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property minutoLatitude As Integer

        ''' <summary>
        ''' Seconds are Decimal with the arguments 5 and 2, whereas the degree and minute fields are
        ''' whole numbers of width 2.
        ''' </summary>
        <PC_AttributeValor(5, 2, Nothing, "31/12/2020")>
        Public Property segundoLatitude As Decimal

        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property grauLongitude As Integer

        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property minutoLongitude As Integer

        <PC_AttributeValor(5, 2, Nothing, "31/12/2020")>
        Public Property segundoLongitude As Decimal

        ''' <summary>
        ''' Each decimal coordinate uses the arguments 9 and 6 and keeps any sign in the Decimal
        ''' value itself, unlike the separate degree, minute and second fields.
        ''' </summary>
        <PC_AttributeValor(9, 6, "01/01/2021", Nothing)>
        Public Property latitude As Decimal

        <PC_AttributeValor(9, 6, "01/01/2021", Nothing)>
        Public Property longitude As Decimal

        <PC_AttributeInteiro(4, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False, "01/01/2021", Nothing)>
        Public Property codBemPublico As Integer

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "12"
        End Function

    End Class
#End Region

#Region "Detalhamento - 99"
    ''' <summary>
    ''' Record 99 declares no fields; its only member returns the code "99".
    ''' </summary>
    Public Class Detalhamento_99
        Inherits clsPC_ArqRegistro

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "99"
        End Function

    End Class
#End Region

End Class
