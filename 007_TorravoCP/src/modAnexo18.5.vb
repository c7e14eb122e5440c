' Builds the two tables "Quadro2" and "Quadro3" of Anexo 18. Each builder lays out a single-record
' container of currency columns in two blocks: the current exercise first, then the previous one
' (the "Ant" columns). It copies values from caller-supplied income and disbursement containers
' into those columns. It then passes the container to funColunasLinhas with the number of columns
' per block, which fills the lines container. Module-level settings shape the layout:
' glbUFPrefeitura "MS" adds a leading column to each block, and glbExercicio 2020 or later outside
' XML generation adds a public consortia column to Quadro3.
Imports SULibrary
Imports Microsoft.VisualBasic.FileIO
Imports CP.Dominio
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Partial Public Module modAnexo18
    ''' <summary>
    ''' Maps a column name, in its current or previous-year form, to a note code. A name not listed
    ''' falls through the Select and returns the empty string assigned on entry. For example,
    ''' "JurosEncargosDividaAnt" gives "4FC" and an unknown name gives "".
    ''' </summary>
    Private Function funBuscaNotaAnexo18(ByVal parnmColuna As String) As String
        funBuscaNotaAnexo18 = ""
        Select Case parnmColuna
            Case "ReceitasDerivadasOriginarias", "ReceitasDerivadasOriginariasAnt"
                Return "1FC"
            Case "TransferenciasCorrentesRecebidas", "TransferenciasCorrentesRecebidasAnt"
                Return "2FC"
            Case "PessoalDemaisDespesas", "PessoalDemaisDespesasAnt"
                Return "3FC"
            Case "JurosEncargosDivida", "JurosEncargosDividaAnt"
                Return "4FC"
            Case "TransferenciasConcedidas", "TransferenciasConcedidasAnt"
                Return "2FC"
        End Select
    End Function

    ''' <summary>
    ''' Builds Quadro3 with transfers received and granted for the current and previous exercises.
    ''' parQuadro3Colunas is replaced by a new container, and because it is ByRef the caller
    ''' receives that new container. parQuadro3Linhas is handed to funColunasLinhas to be filled and
    ''' is named only when that call succeeds.
    ''' </summary>
    Function funConfigQuadro3(ByRef parQuadro3Colunas As clsContainer, ByRef parQuadro3Linhas As clsContainer, _
                              ByVal parDadosIngressos As clsContainer, ByVal parDadosIngressosAnt As clsContainer, _
                              ByVal parIngressosIntragovernamentais As clsContainer, ByVal parIngressosIntragovernamentaisAnt As clsContainer, _
                              ByVal parDadosDesembolsos As clsContainer, ByVal parDadosDesembolsosAnt As clsContainer, _
                              ByVal parTipoGeracao As enuAnexosTipoGeracao) As Boolean
        ' The row length equals the number of columns in one exercise block below. The received
        ' block has 7 fields, plus TransfRecebidas for MS. The granted block has 7, plus
        ' TransfConcedidas for MS, plus the consortia field when glbExercicio >= 2020 and the
        ' generation type is not eGeracaoXML. Worked: MS, 2021, non-XML gives 8 + 9 = 17; non-MS
        ' with XML gives 7 + 7 = 14. IIf returns Object, which is converted to Int16 on
        ' assignment.
        Dim nuTamanhoLinha16 As Int16
        If glbUFPrefeitura = "MS" Then
            nuTamanhoLinha16 = IIf(glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, 17, 16)
        Else
            nuTamanhoLinha16 = IIf(glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, 15, 14)
        End If

        ' A new container is created on every call, so columns from an earlier call never carry
        ' over. The column and line containers both end up named "Quadro3".
        parQuadro3Colunas = New clsContainer
        parQuadro3Colunas.Name = "Quadro3"

        ' This MS-only column leads the received block and is filled at the end with the received
        ' total.
        If glbUFPrefeitura = "MS" Then
            parQuadro3Colunas.AddField("TransfRecebidas", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro3Colunas.AddField("TransfRecebidasIntergovernamentais", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasUniao", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasEstadosDistritoFederal", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasMunicipios", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasIntragovernamentais", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasOutrasTransferenciasCorrentesRecebidas", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasTotalTransferenciaRecebidas", enuContainerDataType.FieldValueCurrency)

        If glbUFPrefeitura = "MS" Then
            parQuadro3Colunas.AddField("TransfConcedidas", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro3Colunas.AddField("TransfConcedidasIntergovernamentais", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasUniao", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasEstadosDistritoFederal", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasMunicipios", enuContainerDataType.FieldValueCurrency)
        ' This column is added under the same condition that guards its assignment and its
        ' previous-year counterpart. If the conditions diverge, FieldByName would look up a column
        ' that was never added.
        If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro3Colunas.AddField("TransfConcedidasConsorciosPublicos", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro3Colunas.AddField("TransfConcedidasIntragovernamentais", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasOutrasTransferenciasCorrentesConcedidas", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasTotalTransferenciaConcedidas", enuContainerDataType.FieldValueCurrency)

        'Exercicio Anterior
        If glbUFPrefeitura = "MS" Then
            parQuadro3Colunas.AddField("TransfRecebidasAnt", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro3Colunas.AddField("TransfRecebidasIntergovernamentaisAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasUniaoAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasEstadosDistritoFederalAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasMunicipiosAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasIntragovernamentaisAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasOutrasTransferenciasCorrentesRecebidasAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfRecebidasTotalTransferenciaRecebidasAnt", enuContainerDataType.FieldValueCurrency)

        If glbUFPrefeitura = "MS" Then
            parQuadro3Colunas.AddField("TransfConcedidasAnt", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro3Colunas.AddField("TransfConcedidasIntergovernamentaisAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasUniaoAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasEstadosDistritoFederalAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasMunicipiosAnt", enuContainerDataType.FieldValueCurrency)
        If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro3Colunas.AddField("TransfConcedidasConsorciosPublicosAnt", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro3Colunas.AddField("TransfConcedidasIntragovernamentaisAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasOutrasTransferenciasCorrentesConcedidasAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro3Colunas.AddField("TransfConcedidasTotalTransferenciaConcedidasAnt", enuContainerDataType.FieldValueCurrency)

        ' Every column is declared before Insert and every value is assigned after it, so any new
        ' AddField call belongs above this line.
        parQuadro3Colunas.Insert()

        'set values for columns
        parQuadro3Colunas.FieldByName("TransfRecebidasIntergovernamentais").AsCurrency = parDadosIngressos.FieldByName("vlTotalIntergovernamentais").AsCurrency
        ' Current-year received transfers come from named fields of parDadosIngressos. The
        ' intergovernmental total is copied as supplied; it is not summed here from the Uniao,
        ' Estados and Municipios values.
        parQuadro3Colunas.FieldByName("TransfRecebidasUniao").AsCurrency = parDadosIngressos.FieldByName("vlTransInterUniao").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasEstadosDistritoFederal").AsCurrency = parDadosIngressos.FieldByName("vlTransInterEstados").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasMunicipios").AsCurrency = parDadosIngressos.FieldByName("vlTransInterMunicipios").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasIntragovernamentais").AsCurrency = parDadosIngressos.FieldByName("vlIntragovernamentais").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasOutrasTransferenciasCorrentesRecebidas").AsCurrency = parDadosIngressos.FieldByName("vlTransOutrasTransferencias").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasTotalTransferenciaRecebidas").AsCurrency = parDadosIngressos.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency

        ' Granted transfers come from the disbursement container's line-coded fields L55 to L60,
        ' with L62 for consortia and vlTotalTransferencias for the total. The mapping is not
        ' strictly sequential: L59 feeds intragovernmental and L62 feeds consortia, between L58
        ' and L59 in column order.
        parQuadro3Colunas.FieldByName("TransfConcedidasIntergovernamentais").AsCurrency = parDadosDesembolsos.FieldByName("L55").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasUniao").AsCurrency = parDadosDesembolsos.FieldByName("L56").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasEstadosDistritoFederal").AsCurrency = parDadosDesembolsos.FieldByName("L57").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasMunicipios").AsCurrency = parDadosDesembolsos.FieldByName("L58").AsCurrency
        If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro3Colunas.FieldByName("TransfConcedidasConsorciosPublicos").AsCurrency = parDadosDesembolsos.FieldByName("L62").AsCurrency
        End If
        parQuadro3Colunas.FieldByName("TransfConcedidasIntragovernamentais").AsCurrency = parDadosDesembolsos.FieldByName("L59").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasOutrasTransferenciasCorrentesConcedidas").AsCurrency = parDadosDesembolsos.FieldByName("L60").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasTotalTransferenciaConcedidas").AsCurrency = parDadosDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency

        'Exercicio Anterior
        parQuadro3Colunas.FieldByName("TransfRecebidasIntergovernamentaisAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTotalIntergovernamentais").AsCurrency
        ' The previous-year received block mirrors the current-year mapping field for field,
        ' reading the same source names from parDadosIngressosAnt.
        parQuadro3Colunas.FieldByName("TransfRecebidasUniaoAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTransInterUniao").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasEstadosDistritoFederalAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTransInterEstados").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasMunicipiosAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTransInterMunicipios").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasIntragovernamentaisAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlIntragovernamentais").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasOutrasTransferenciasCorrentesRecebidasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTransOutrasTransferencias").AsCurrency
        parQuadro3Colunas.FieldByName("TransfRecebidasTotalTransferenciaRecebidasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency

        ' Only when the current exercise is exactly 2020, the previous year's capital transfers
        ' received are added to both the other-transfers column and the total column. Adding the
        ' same amount to both keeps the difference between them unchanged. Worked: other 100,
        ' total 500 and capital 20 become 120 and 520. In every other year the step is skipped.
        If glbExercicio = 2020 Then
            parQuadro3Colunas.FieldByName("TransfRecebidasOutrasTransferenciasCorrentesRecebidasAnt").AsCurrency += parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency
            parQuadro3Colunas.FieldByName("TransfRecebidasTotalTransferenciaRecebidasAnt").AsCurrency += parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency
        End If

        ' These use the same line-coded mapping as the current year, read from
        ' parDadosDesembolsosAnt.
        parQuadro3Colunas.FieldByName("TransfConcedidasIntergovernamentaisAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L55").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasUniaoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L56").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasEstadosDistritoFederalAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L57").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasMunicipiosAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L58").AsCurrency
        ' The condition tests the current glbExercicio, not the previous year. So the
        ' previous-year consortia column appears exactly when the current one does, even though
        ' the previous exercise may be before 2020.
        If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro3Colunas.FieldByName("TransfConcedidasConsorciosPublicosAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L62").AsCurrency
        End If
        parQuadro3Colunas.FieldByName("TransfConcedidasIntragovernamentaisAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L59").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasOutrasTransferenciasCorrentesConcedidasAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L60").AsCurrency
        parQuadro3Colunas.FieldByName("TransfConcedidasTotalTransferenciaConcedidasAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("vlTotalTransferencias").AsCurrency

        ' The MS lead columns repeat their block totals, so these copies must run after the totals
        ' are assigned. If moved earlier, they would copy a total that had not yet been set.
        If glbUFPrefeitura = "MS" Then
            parQuadro3Colunas.FieldByName("TransfRecebidas").AsCurrency = parQuadro3Colunas.FieldByName("TransfRecebidasTotalTransferenciaRecebidas").AsCurrency
            parQuadro3Colunas.FieldByName("TransfRecebidasAnt").AsCurrency = parQuadro3Colunas.FieldByName("TransfRecebidasTotalTransferenciaRecebidasAnt").AsCurrency
            parQuadro3Colunas.FieldByName("TransfConcedidas").AsCurrency = parQuadro3Colunas.FieldByName("TransfConcedidasTotalTransferenciaConcedidas").AsCurrency
            parQuadro3Colunas.FieldByName("TransfConcedidasAnt").AsCurrency = parQuadro3Colunas.FieldByName("TransfConcedidasTotalTransferenciaConcedidasAnt").AsCurrency
        End If

        ' Returns False when funColunasLinhas reports failure, and parQuadro3Linhas is then left
        ' unnamed. On success the lines container takes the same "Quadro3" name as the columns.
        If Not funColunasLinhas(parQuadro3Linhas, parQuadro3Colunas, nuTamanhoLinha16) Then
            Return False
        Else
            parQuadro3Linhas.Name = "Quadro3"
            Return True
        End If

    End Function

    ''' <summary>
    ''' Builds Quadro2 with revenue lines for the current and previous exercises, in the same shape
    ''' as funConfigQuadro3. It creates a new column container with one record, copies values from
    ''' the two income containers, then calls funColunasLinhas. No disbursement data is involved.
    ''' </summary>
    Function funConfigQuadro2(ByRef parQuadro2Colunas As clsContainer, ByRef parQuadro2Linhas As clsContainer, _
                              ByVal parDadosIngressos As clsContainer, ByVal parDadosIngressosAnt As clsContainer) As Boolean
        ' Each exercise block holds 8 revenue lines plus the total, so 9 columns; MS adds
        ' ReceitasDerivadasOriginarias, giving 10. Adding or removing a column in one block needs
        ' this count and the other block changed to match.
        Dim nuTamanhoLinha16 As Int16
        If glbUFPrefeitura = "MS" Then
            nuTamanhoLinha16 = 10
        Else
            nuTamanhoLinha16 = 9
        End If

        ' As in Quadro3, a fresh container is assigned through the ByRef parameter on each call.
        parQuadro2Colunas = New clsContainer
        parQuadro2Colunas.Name = "Quadro2"

        ' This MS-only lead column is filled after the totals with the block total.
        If glbUFPrefeitura = "MS" Then
            parQuadro2Colunas.AddField("ReceitasDerivadasOriginarias", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro2Colunas.AddField("ReceitaTributaria", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaContribuicoes", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaPatrimonial", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaAgropecuaria", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaIndustrial", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaServicos", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("RemuneracaoDisponibilidades", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("OutrasReceitasDerivadasOriginarias", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("TotalReceitasDerivadasOriginarias", enuContainerDataType.FieldValueCurrency)
        ' The previous-year block lists the same columns in the same order as the current block,
        ' so both blocks contain nuTamanhoLinha16 fields.
        If glbUFPrefeitura = "MS" Then
            parQuadro2Colunas.AddField("ReceitasDerivadasOriginariasAnt", enuContainerDataType.FieldValueCurrency)
        End If
        parQuadro2Colunas.AddField("ReceitaTributariaAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaContribuicoesAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaPatrimonialAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaAgropecuariaAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaIndustrialAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("ReceitaServicosAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("RemuneracaoDisponibilidadesAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("OutrasReceitasDerivadasOriginariasAnt", enuContainerDataType.FieldValueCurrency)
        parQuadro2Colunas.AddField("TotalReceitasDerivadasOriginariasAnt", enuContainerDataType.FieldValueCurrency)
        ' All columns are declared above this call and all values assigned below it.
        parQuadro2Colunas.Insert()

        ' Values are assigned here in current/previous pairs per revenue line, with both members
        ' of a pair reading the same source field name. Each assignment targets a distinct column,
        ' so their relative order does not matter, apart from the MS copies below.
        parQuadro2Colunas.FieldByName("ReceitaTributaria").AsCurrency = parDadosIngressos.FieldByName("vlReceitaTributaria").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaTributariaAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaTributaria").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaContribuicoes").AsCurrency = parDadosIngressos.FieldByName("vlReceitaContribuicao").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaContribuicoesAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaContribuicao").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaPatrimonial").AsCurrency = parDadosIngressos.FieldByName("vlReceitaPatrimonial").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaPatrimonialAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaPatrimonial").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaAgropecuaria").AsCurrency = parDadosIngressos.FieldByName("vlReceitaAgropecuaria").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaAgropecuariaAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaAgropecuaria").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaIndustrial").AsCurrency = parDadosIngressos.FieldByName("vlReceitaIndustrial").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaIndustrialAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaIndustrial").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaServicos").AsCurrency = parDadosIngressos.FieldByName("vlReceitaServicos").AsCurrency
        parQuadro2Colunas.FieldByName("ReceitaServicosAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaServicos").AsCurrency
        parQuadro2Colunas.FieldByName("RemuneracaoDisponibilidades").AsCurrency = parDadosIngressos.FieldByName("vlRemuneracaoDisponibilidades").AsCurrency
        parQuadro2Colunas.FieldByName("RemuneracaoDisponibilidadesAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlRemuneracaoDisponibilidades").AsCurrency
        parQuadro2Colunas.FieldByName("OutrasReceitasDerivadasOriginarias").AsCurrency = parDadosIngressos.FieldByName("vlOutrasReceitasOriginarias").AsCurrency
        parQuadro2Colunas.FieldByName("OutrasReceitasDerivadasOriginariasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlOutrasReceitasOriginarias").AsCurrency
        parQuadro2Colunas.FieldByName("TotalReceitasDerivadasOriginarias").AsCurrency = parDadosIngressos.FieldByName("vlTotalDerivadasOriginarias").AsCurrency
        parQuadro2Colunas.FieldByName("TotalReceitasDerivadasOriginariasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTotalDerivadasOriginarias").AsCurrency

        ' The MS lead columns copy the totals assigned just above; placed before those assignments
        ' they would copy an unset value.
        If glbUFPrefeitura = "MS" Then
            parQuadro2Colunas.FieldByName("ReceitasDerivadasOriginarias").AsCurrency = parQuadro2Colunas.FieldByName("TotalReceitasDerivadasOriginarias").AsCurrency
            parQuadro2Colunas.FieldByName("ReceitasDerivadasOriginariasAnt").AsCurrency = parQuadro2Colunas.FieldByName("TotalReceitasDerivadasOriginariasAnt").AsCurrency
        End If

        ' Returns False when funColunasLinhas fails, leaving parQuadro2Linhas unnamed; on success
        ' it is named "Quadro2" to match its columns.
        If Not funColunasLinhas(parQuadro2Linhas, parQuadro2Colunas, nuTamanhoLinha16) Then
            Return False
        Else
            parQuadro2Linhas.Name = "Quadro2"
            Return True
        End If

    End Function

End Module
