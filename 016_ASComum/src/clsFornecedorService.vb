''' <summary>
''' Holds supplier-related screen logic. It opens a paged supplier lookup grid that writes the
''' chosen code back through the ByRef argument. It loads a legal representative and interrupts when
''' the record is missing, is not of the legal type or is not valid on the given date. It also
''' decides whether a CPF/CNPJ or foreign document number may be changed. Whether foreign documents
''' appear depends on glbPrefeitura.UF, both in the lookup's column title and in
''' UtilizaFornecedorEstrangeiro. When the document check refuses a change, it first writes the
''' stored number back into the caller's mask control, so a False result means the control has
''' already been restored.
''' </summary>
Public Class clsFornecedorService

    Public Shared Function ConsultaF2(ByRef cdFornecedor As Integer, Optional ByVal where As String = "") As Boolean

        Dim obj As New clsConsultaF2
        ' The fourth argument of AdicionaCampoLista is True for exactly one of the three name and
        ' number columns when this parameter is "2", "1" or "0". Any other value leaves it False
        ' for all of them.
        Dim parInTipoConsultaFornecedor As String = clsParametrosGeraisRepository.RetornaValorParametro("inTipoConsultaFornecedor")
        Dim tituloCpfCnpj As String = "CNPJ/CPF"

        ' Outside PR the title gains the foreign document label, which gives "CNPJ/CPF/Doc.
        ' Estrangeiro" and matches UtilizaFornecedorEstrangeiro.
        If glbPrefeitura.UF <> enuUF.PR Then

            tituloCpfCnpj = tituloCpfCnpj & "/Doc. Estrangeiro"

        End If

        With obj

            .TituloConsulta = "Fornecedor"
            ' The optional where text is handed unchanged to the repository, which builds the list
            ' query from it.
            .SQL = clsFornecedorRepository.MontaSQLConsulta(where)
            .Retorno = "cdFornecedor"
            .AdicionaCampoLista("cdFornecedor", "Código", 8, False, False)
            .AdicionaCampoLista("numCGCCPF", tituloCpfCnpj, 23, parInTipoConsultaFornecedor = "2", False)
            .AdicionaCampoLista("nmFornecedor", "Razão Social", 40, parInTipoConsultaFornecedor = "1", False)
            .AdicionaCampoLista("nmFantasia", "Nome Fantasia", 40, parInTipoConsultaFornecedor = "0", False)
            .AdicionaCampoLista("nmPorteEmpresa", "Porte da Empresa", 10, False, False)
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)

            ' An empty selection returns False and leaves cdFornecedor as it was. Otherwise the
            ' selected text is converted with CInt, so the return column must hold a whole number.
            If String.IsNullOrEmpty(.ItemSelect) Then
                ConsultaF2 = False
            Else
                cdFornecedor = CInt(.ItemSelect)
                ConsultaF2 = True
            End If

        End With

    End Function

    ''' <summary>
    ''' Valida as regras relacionadas a carga de um representante, incluindo validar as datas.
    ''' </summary>
    ''' <param name="codigoFornecedor">Código do fornecedor.</param>
    ''' <param name="data">Data que será validada.</param>
    ''' <param name="codigoRepresentante">Código do representante legal.</param>
    ''' <returns></returns>
    Public Shared Function CarregaRepresentanteLegal(codigoFornecedor As Integer, data As Date, codigoRepresentante As Integer) As clsFornecedorRepository.clsRepresentanteLegal

        Dim representante As clsFornecedorRepository.clsRepresentanteLegal
        representante = clsFornecedorRepository.CarregaRepresentanteFornecedor(codigoFornecedor, data, codigoRepresentante)

        If representante Is Nothing Then
            LancaMsgInterrupcao(My.Resources.MsgRepresentanteFornecedorNaoRelacionado, Nothing)
        End If

        If (representante.Tipo <> enuTipoRepresentanteFornecedor.Legal) Then
            LancaMsgInterrupcao("Este representante não é um Representante Legal.", Nothing)
        End If

        ' A representative is valid when DataInicio <= data and DataTermino is empty or >= data,
        ' with both ends inclusive. For example, a start on day 1 and an end on day 31 accepts day
        ' 31, but day 32 shows the period message. An open-ended representative starting after
        ' data shows the "valid from" message instead.
        If ((representante.DataInicio <= data) AndAlso
            (representante.DataTermino Is Nothing OrElse
             CDate(representante.DataTermino) >= data)) Then
            'OK
        ElseIf (representante.DataTermino IsNot Nothing) Then
            LancaMsgInterrupcao(String.Format("Representante é válido para o período de {0} até {1}.",
                                        representante.DataInicio, representante.DataTermino), Nothing)
        Else
            LancaMsgInterrupcao(String.Format("Representante válido a partir de {0}.",
                                        representante.DataInicio), Nothing)
        End If

        ' The loaded record itself is returned, once the type and date checks have run.
        Return representante

    End Function

    ''' <summary>
    ''' Utilizar fornecedor estrangeiro não é permitidos para prefeitura paraná
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UtilizaFornecedorEstrangeiro() As Boolean
        ' True in every state except PR; ConsultaF2 uses the same test for its column title.
        Return glbPrefeitura.UF <> enuUF.PR
    End Function

    ''' <summary>
    ''' reliza a validacao do numero de cnpj/cpf ou docomento estrangeiro.
    ''' </summary>
    ''' <param name="codigoFornecedor"></param>
    ''' <param name="tipoDocumento"></param>
    ''' <param name="numeroDocumentoAtual"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function PermiteAlterarCnpjCpfDocumentoEstrangeiro(codigoFornecedor As Integer, tipoDocumento As enuTipoDocumento, numeroDocumentoAtual As SUControls.ISUMask) As Boolean
        ' Somente é necessário se a integração com a LC estiver ativa
        If glbSistema.IntegracaoLC.Integrado AndAlso codigoFornecedor > 0 Then
            ' Reached only for an existing supplier (code above zero) while the integration is
            ' active; in every other case the method returns True at once.
            Dim foiAlterado As Boolean

            Dim numeroOriginal As String

            ' CPF and CNPJ are compared as decimals, so leading zeros never count as a change. An
            ' empty stored value counts as 0, so a stored "" and a typed "0" are equal. The typed
            ' text must be convertible by CDec.
            If tipoDocumento = enuTipoDocumento.FISICA OrElse tipoDocumento = enuTipoDocumento.JURIDICA Then
                numeroOriginal = clsSQL.LerValorAsString($" SELECT nrCGCCPF FROM Fornecedor WHERE cdFornecedor = {codigoFornecedor} ")
                foiAlterado = (CDec(numeroDocumentoAtual.Text) <> CDec(If(numeroOriginal = "", "0", numeroOriginal)))

            Else
                ' Foreign documents are compared as exact strings, so any difference in case or
                ' spacing counts as a change.
                numeroOriginal = clsSQL.LerValorAsString($" SELECT nrDocumentoEstrangeiro FROM Fornecedor WHERE cdFornecedor = {codigoFornecedor} ")
                foiAlterado = (numeroDocumentoAtual.Text <> numeroOriginal)

            End If

            If foiAlterado Then
                ' The message shows the stored (old) number, formatted by document type, for
                ' example a CPF through clsString.FmtCPF.
                Dim nomeCampo As String
                If tipoDocumento = enuTipoDocumento.FISICA Then
                    nomeCampo = $"Nº do CPF {clsString.FmtCPF(numeroOriginal)}"

                ElseIf tipoDocumento = enuTipoDocumento.JURIDICA Then
                    nomeCampo = $"Nº do CNPJ {clsString.FmtCNPJ(numeroOriginal)}"

                Else
                    nomeCampo = $"Nº do Documento Estrangeiro {numeroOriginal}"

                End If

                ' 1. Verifica se existe algum pedido de empenho integrado
                If clsPedidoEmpenhoRepository.ExistePedidoEmpenhoIntegradoCP(codigoFornecedor) Then
                    clsMsg.Exclamacao($"Alteração do {clsEnumValueUtils.BuscaDescricaoDetalhada(tipoDocumento)} não permitida.{vbNewLine}{vbNewLine}O {nomeCampo} possui um ou mais pedidos de empenho integrados com o {"GARMETIX CP"}.")

                    numeroDocumentoAtual.Text = numeroOriginal

                    Return False
                End If

                ' 1. Verifica se existe algum contrato integrado
                If clsContratoRepository.ExisteContratoIntegradoCP(codigoFornecedor) Then
                    clsMsg.Exclamacao($"Alteração do {clsEnumValueUtils.BuscaDescricaoDetalhada(tipoDocumento)} não permitida.{vbNewLine}{vbNewLine}O {nomeCampo} possui um ou mais contratos integrados com o {"GARMETIX CP"}.")

                    numeroDocumentoAtual.Text = numeroOriginal

                    Return False
                End If
            End If
        End If

        ' Also reached when the number is unchanged or when neither kind of integrated record
        ' exists.
        Return True

    End Function

End Class
