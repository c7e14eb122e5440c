' Builds the expense recordset for the budget execution balance sheet of a group of management
' units over the whole fiscal year in glbExercicio.
' ObterRecordSetBalanceteExecucaoOrcamentariaDespesa turns the group code into a unit list, then
' CarregaValores loads that year's expense balances and fills a container. The balances are walked
' twice: the first pass writes appropriation rows (initial, added, reduced and updated amounts),
' the second writes execution rows (committed, liquidated and paid). Each unit's registry code is
' fetched once and kept in a local container. The finished container is converted into an ADODB
' recordset. InitDatabase prepares the shared database globals through clsIAGlobals.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports ADODB
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary.Utils.DataUtils

Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Classe para imprimir relatórios de Balanço Exorçamentário.
''' </summary>
''' <remarks>Migração do sistema SCP para o SCLV Financeiro (CLVS)
''' </remarks>
<ProgId("CPRel.ES_PCABalexodSRV")>
<VB6ObjectAttribute("CPRel.ES_PCABalexodSRV")>
<VB6Annotation(GlobalClass:=True)>
Public Class ES_PCABalexodSRV

    ''' <summary>
    ''' Helper whose InitDatabaseGlobal is called by InitDatabase; one instance per object of this
    ''' class.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Retorna o SaldoDespesaDTO com os valores de despesa por Unidade Gestora.
    ''' </summary>
    ''' <param name="parListaUGs">Lista de Unidades Gestoras</param>
    ''' <param name="parListaDespesas">Retornará um SULibrary.clsContainer com os valores de despesas</param>
    ''' <returns>Retorna True se carregou os valores com sucesso.</returns>
    ''' <remarks><para>Para a geração do Balancete de Execução Orçamentária atualmente utiliza-se o processamento 
    ''' de TB_SaldoDespesa (Tabela que no SCLV Contábil armazena valores por Unidade Gestora). 
    ''' Esta abordagem apresentou resultados divergentes do Balancete de VP e da Prestação de Contas. A alternativa seria usar
    ''' SALDO_UNIDADE_GESTORA (Procedure do SCP), porém os valores no SCLV Financeiro também apresentam
    ''' divergência.</para>
    ''' <para>Com o repasse dos dados do SCP para o SCLV Financeiro muitas unidades gestoras foram somadas e outras tiveram 
    ''' seu código alterados (SCP x SCLV Financeiro); este processo também impactou diretamente nas consultas de valores contábeis
    ''' e orçamentários para o SCLV Financeiro. O que estamos efetuando é filtrar os dados por Natureza de Despesa e retornar 
    ''' um Container com os valores de orçamento. <br/>Atenção, a abordagem exige maiores justificativas e deve ser usada com 
    ''' cautela.
    ''' </para></remarks>
    Private Function CarregaValores(parListaUGs As String,
                                    ByRef parListaDespesas As SULibrary.clsContainer) As Boolean
        Dim objDespesaServico As DespesaSRV
        Dim objUnidadeGestora As clsUnidadeGestora
        Dim objColecaoSaldoDespesa As SULibrary.JalbeniaInfra.IColecao
        Dim objSaldoDespesaDTO As SaldoDespesaDTO
        Dim objDespesaDTO As DespesaDTO
        Dim objUnidadeGestoraDTO As UnidadeGestoraDTO
        Dim objContainerUG As SULibrary.clsContainer
        ' A single counter runs across both passes and rises before the filters, so idNumRegistro
        ' has gaps and never repeats. With three balance rows the first pass uses 1 to 3 and the
        ' second 4 to 6, even when a row is skipped.
        Dim ultimoRegistro As Integer = 0
        Dim strMensagemErro As String = ""

        ' Any early exit below leaves the result False, and parListaDespesas may already hold some
        ' rows.
        CarregaValores = False

        objDespesaServico = New DespesaSRV
        objUnidadeGestora = New clsUnidadeGestora

        parListaDespesas = New SULibrary.clsContainer
        ' Cache of internal unit code to TC_NrRegistro, so each unit is looked up once across both
        ' passes.
        objContainerUG = New SULibrary.clsContainer
        objContainerUG.AddField("cdUnidadeGestora", enuContainerDataType.CD_Integer)
        objContainerUG.AddField("TC_NrRegistro", enuContainerDataType.CD_String)

        ' Both passes write rows with this one layout. Credit rows leave the execution values
        ' unset and execution rows leave the appropriation values unset.
        parListaDespesas.AddField("IdNumRegistro", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoUnidadeGestora", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoOrgao", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoUnidadeOrcamentaria", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoFuncao", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoSubFuncao", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoPrograma", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoAcao", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CategoriaEconomicaDespesa", enuContainerDataType.CD_String)
        parListaDespesas.AddField("GrupoNaturezaDespesa", enuContainerDataType.CD_String)
        parListaDespesas.AddField("ModalidadeAplicacao", enuContainerDataType.CD_String)
        parListaDespesas.AddField("ElementoDespesa", enuContainerDataType.CD_String)
        parListaDespesas.AddField("SubElementoDespesa", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoGrupoFonteDestinacaoRecursos", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoEspecificacaoFonteDestinacaoRecursos", enuContainerDataType.CD_String)
        parListaDespesas.AddField("CodigoDetalhamentoFonteDestinacaoRecursos", enuContainerDataType.CD_String)
        parListaDespesas.AddField("DotacaoInicial", enuContainerDataType.CD_Currency)
        parListaDespesas.AddField("Adicao", enuContainerDataType.CD_Currency)
        parListaDespesas.AddField("Subtracao", enuContainerDataType.CD_Currency)
        parListaDespesas.AddField("DotacaoAtualizada", enuContainerDataType.CD_Currency)
        parListaDespesas.AddField("ValorEmpenhado", enuContainerDataType.CD_Currency)
        parListaDespesas.AddField("ValorLiquidado", enuContainerDataType.CD_Currency)
        parListaDespesas.AddField("ValorPago", enuContainerDataType.CD_Currency)

        ' Requests the balances for the whole fiscal year, 1 January to 31 December of
        ' glbExercicio. If the call fails, the function returns False with an empty output
        ' container.
        With New SaldoDespesaServico
            If Not .CarregaValoresPorListaDespesas(String.Empty,
                                                   parListaUGs,
                                                   CDate("01/01/" & glbExercicio),
                                                   CDate("31/12/" & glbExercicio),
                                                   True,
                                                   objColecaoSaldoDespesa) Then
                Exit Function
            End If


        End With

        'carrega os valores de credito
        For Each objSaldoDespesaDTO In objColecaoSaldoDespesa
            ' First pass, appropriation values. Every row of the collection takes a number here,
            ' whether or not it is written.
            ultimoRegistro = ultimoRegistro + 1
            ' The expense is fetched again from its unit and code. A failed lookup ends the whole
            ' load with False.
            If Not objDespesaServico.ObterDespesa(objSaldoDespesaDTO.cdUnidadeGestora,
                                              objSaldoDespesaDTO.cdDespesa,
                                              objDespesaDTO,
                                              strMensagemErro) Then
                Exit Function
            End If

            'Incluindo UG
            If Not objContainerUG.Locate("cdUnidadeGestora", objDespesaDTO.cdUnidadeGestora) Then
                If Not objUnidadeGestora.ObterUnidadeGestora(objDespesaDTO.cdUnidadeGestora, objUnidadeGestoraDTO, strMensagemErro) Then
                    Exit Function
                End If
                objContainerUG.Insert()
                objContainerUG.FieldByName("cdUnidadeGestora").AsInteger = objUnidadeGestoraDTO.cdUnidadeGestora
                objContainerUG.FieldByName("TC_NrRegistro").AsString = objUnidadeGestoraDTO.TC_nrRegistro
            End If

            'Inclui a despesa somente se existir valor nas colunas carregadas
            If objDespesaDTO.cdDespesaPrincipal = 0 And
                (objSaldoDespesaDTO.vlOrcado <> 0 Or objSaldoDespesaDTO.vlCreditoSuplementar + objSaldoDespesaDTO.vlCreditoEspecial + objSaldoDespesaDTO.vlCreditoExtraordinario <> 0 Or
                objSaldoDespesaDTO.vlReducaoOrcamentaria <> 0 Or
                objSaldoDespesaDTO.vlTotalCreditos <> 0) Then

                ' Reached only for main expenses (cdDespesaPrincipal = 0) that have at least one
                ' nonzero value among the budgeted amount, the sum of the three credit types, the
                ' reduction and total credits. Credit values of 100 and -100 sum to zero, so that
                ' term alone does not qualify the row.
                parListaDespesas.Insert()

                parListaDespesas.FieldByName("idNumRegistro").AsInteger = ultimoRegistro
                parListaDespesas.FieldByName("CodigoUnidadeGestora").AsString = objContainerUG.FieldByName("TC_NrRegistro").AsString
                parListaDespesas.FieldByName("CodigoOrgao").AsInteger = objDespesaDTO.cdOrgao
                parListaDespesas.FieldByName("CodigoUnidadeOrcamentaria").AsInteger = objDespesaDTO.cdUnidade
                parListaDespesas.FieldByName("CodigoFuncao").AsInteger = objDespesaDTO.cdFuncao
                parListaDespesas.FieldByName("CodigoSubFuncao").AsInteger = objDespesaDTO.cdPrograma
                parListaDespesas.FieldByName("CodigoPrograma").AsInteger = objDespesaDTO.cdSubprograma
                ' Action code is the destination padded to two digits followed by the project or
                ' activity padded to three. For example, destination 1 and project 23 give
                ' "01023".
                parListaDespesas.FieldByName("CodigoAcao").AsString = VB6Methods.Format6(objDespesaDTO.cdDestino, "00", 0, 0) & VB6Methods.Format6(objDespesaDTO.cdProjetoAtividade, "000", 0, 0)

                ' Category, group, modality and element come from levels 1 to 4 of the nature code
                ' through funRetornaNivel. In this pass the sub-element is written as 0, while the
                ' execution pass reads level 5.
                parListaDespesas.FieldByName("CategoriaEconomicaDespesa").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 1))
                parListaDespesas.FieldByName("GrupoNaturezaDespesa").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 2))
                parListaDespesas.FieldByName("ModalidadeAplicacao").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 3))
                parListaDespesas.FieldByName("ElementoDespesa").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 4))
                parListaDespesas.FieldByName("SubElementoDespesa").AsInteger = 0

                parListaDespesas.FieldByName("CodigoGrupoFonteDestinacaoRecursos").AsInteger = objDespesaDTO.FonteRecurso.cdFonte
                ' The formatted application code is split into its first three characters
                ' (specification) and last four (detail). For example, "1234567" gives "123" and
                ' "4567".
                parListaDespesas.FieldByName("CodigoEspecificacaoFonteDestinacaoRecursos").AsString = Left(objDespesaDTO.CodigoAplicacao.cdCodigoAplicacaoFormatado, 3)
                parListaDespesas.FieldByName("CodigoDetalhamentoFonteDestinacaoRecursos").AsString = Right(objDespesaDTO.CodigoAplicacao.cdCodigoAplicacaoFormatado, 4)


                parListaDespesas.FieldByName("DotacaoInicial").AsCurrency = objSaldoDespesaDTO.vlOrcado
                ' Additions are supplementary plus special plus extraordinary credits, for example
                ' 50 + 20 + 0 = 70.
                parListaDespesas.FieldByName("Adicao").AsCurrency = objSaldoDespesaDTO.vlCreditoSuplementar + objSaldoDespesaDTO.vlCreditoEspecial + objSaldoDespesaDTO.vlCreditoExtraordinario
                parListaDespesas.FieldByName("Subtracao").AsCurrency = objSaldoDespesaDTO.vlReducaoOrcamentaria
                parListaDespesas.FieldByName("DotacaoAtualizada").AsCurrency = objSaldoDespesaDTO.vlTotalCreditos
            End If
        Next objSaldoDespesaDTO

        'Carrega os valores da despesa
        For Each objSaldoDespesaDTO In objColecaoSaldoDespesa
            ' Second pass over the same collection for execution values. The counter carries on
            ' from where the first pass stopped.
            ultimoRegistro = ultimoRegistro + 1

            If Not objDespesaServico.ObterDespesa(objSaldoDespesaDTO.cdUnidadeGestora,
                                              objSaldoDespesaDTO.cdDespesa,
                                              objDespesaDTO,
                                              strMensagemErro) Then
                Exit Function
            End If

            'Incluindo UG
            If Not objContainerUG.Locate("cdUnidadeGestora", objDespesaDTO.cdUnidadeGestora) Then
                If Not objUnidadeGestora.ObterUnidadeGestora(objDespesaDTO.cdUnidadeGestora, objUnidadeGestoraDTO, strMensagemErro) Then
                    Exit Function
                End If
                objContainerUG.Insert()
                objContainerUG.FieldByName("cdUnidadeGestora").AsInteger = objUnidadeGestoraDTO.cdUnidadeGestora
                objContainerUG.FieldByName("TC_NrRegistro").AsString = objUnidadeGestoraDTO.TC_nrRegistro
            End If

            'Inclui a despesa somente se existir valor nas colunas carregadas
            If (objDespesaDTO.NaturezaDespesa.Tipo = "A" Or objDespesaDTO.cdDespesaPrincipal <> 0) And
             (objSaldoDespesaDTO.vlEmpenhadoLiquido <> 0 Or objSaldoDespesaDTO.vlLiquidado <> 0 Or objSaldoDespesaDTO.vlPago <> 0) Then

                ' Rows here have an analytic nature (Tipo "A") or are sub-expenses
                ' (cdDespesaPrincipal <> 0), and have a nonzero net committed, liquidated or paid
                ' value. A main expense with an analytic nature can therefore yield one row in
                ' each pass.
                parListaDespesas.Insert()

                parListaDespesas.FieldByName("idNumRegistro").AsInteger = ultimoRegistro
                parListaDespesas.FieldByName("CodigoUnidadeGestora").AsString = objContainerUG.FieldByName("TC_NrRegistro").AsString
                parListaDespesas.FieldByName("CodigoOrgao").AsInteger = objDespesaDTO.cdOrgao
                parListaDespesas.FieldByName("CodigoUnidadeOrcamentaria").AsInteger = objDespesaDTO.cdUnidade
                parListaDespesas.FieldByName("CodigoFuncao").AsInteger = objDespesaDTO.cdFuncao
                parListaDespesas.FieldByName("CodigoSubFuncao").AsInteger = objDespesaDTO.cdPrograma
                parListaDespesas.FieldByName("CodigoPrograma").AsInteger = objDespesaDTO.cdSubprograma
                parListaDespesas.FieldByName("CodigoAcao").AsString = VB6Methods.Format6(objDespesaDTO.cdDestino, "00", 0, 0) & VB6Methods.Format6(objDespesaDTO.cdProjetoAtividade, "000", 0, 0)

                parListaDespesas.FieldByName("CategoriaEconomicaDespesa").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 1))
                parListaDespesas.FieldByName("GrupoNaturezaDespesa").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 2))
                parListaDespesas.FieldByName("ModalidadeAplicacao").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 3))
                parListaDespesas.FieldByName("ElementoDespesa").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 4))
                ' Unlike the credit pass, the sub-element is read from level 5 of the nature code.
                parListaDespesas.FieldByName("SubElementoDespesa").AsInteger = CInt(funRetornaNivel(objDespesaDTO.NaturezaDespesa.CodigoNatureza, 5))

                parListaDespesas.FieldByName("CodigoGrupoFonteDestinacaoRecursos").AsInteger = objDespesaDTO.FonteRecurso.cdFonte
                parListaDespesas.FieldByName("CodigoEspecificacaoFonteDestinacaoRecursos").AsString = Left(objDespesaDTO.CodigoAplicacao.cdCodigoAplicacaoFormatado, 3)
                parListaDespesas.FieldByName("CodigoDetalhamentoFonteDestinacaoRecursos").AsString = Right(objDespesaDTO.CodigoAplicacao.cdCodigoAplicacaoFormatado, 4)

                ' The net committed value fills ValorEmpenhado.
                parListaDespesas.FieldByName("ValorEmpenhado").AsCurrency = objSaldoDespesaDTO.vlEmpenhadoLiquido
                parListaDespesas.FieldByName("ValorLiquidado").AsCurrency = objSaldoDespesaDTO.vlLiquidado
                parListaDespesas.FieldByName("ValorPago").AsCurrency = objSaldoDespesaDTO.vlPago
            End If
        Next objSaldoDespesaDTO

        ' Set only when both passes complete without a failed expense or unit lookup.
        CarregaValores = True

    End Function

    ''' <summary>
    ''' Inicializa o banco de dados.
    ''' 
    ''' </summary>
    ''' <param name="parINI">Arquivo INI.</param>
    ''' <remarks>
    ''' </remarks>
    Public Function InitDatabase(parINI As String) As Object
        ' Delegates to the shared helper. Nothing is assigned to the return value, so callers
        ' receive Nothing.
        objIAGlobals.InitDatabaseGlobal(parINI, False, CType(0, enumSistema), True)
    End Function


    Public Function ObterRecordSetBalanceteExecucaoOrcamentariaDespesa(ByVal parUG As Integer,
                                                                ByRef parListaDespesas As ADODB.Recordset) As Boolean

        Dim objConversor As New clsContainerToADORecordSet
        Dim strListaUGs As String
        Dim objListaDespesa As SULibrary.clsContainer

        ' CShort throws an OverflowException for group codes outside the Short range.
        strListaUGs = New clsUnidadeGestora().ObterListaUnidadesGestorasGrupo(CShort(parUG))

        If CarregaValores(strListaUGs, objListaDespesa) Then
            ' A container at EOF gets one blank row before conversion, so an empty result still
            ' becomes a one-record recordset.
            If objListaDespesa.EOF Then objListaDespesa.Insert()
            parListaDespesas = objConversor.Convert(objListaDespesa, False)
            objConversor = Nothing

            ' On failure the result stays False and parListaDespesas is left untouched.
            ObterRecordSetBalanceteExecucaoOrcamentariaDespesa = True
        End If
    End Function

End Class
