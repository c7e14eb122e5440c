' Builds the destination-of-resources totals for the annex 13 report data. Each total comes from
' filtering the source container to one group code and to the subgroups that clsDestinacaoRecursos
' links to a totalizer code, then summing ValorAtual, ValorAnterior and, for the six-column table,
' the two deduction columns. The sums are written as rows keyed by text nrColuna and nrLinha,
' either into a passed container or into the shared module container glfContainerAnx13PCA, and
' later helpers locate those rows and overwrite vlValor, so the insert helpers must run before the
' overwrite helpers. Other routines print Excel cells with a fixed font and a striped background,
' open the previous year's databases after checking its Parametros table, and check that funding
' sources or application codes are linked to destination groups. The checking routines show a
' message and return False at the first failed check.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.Odbc
Imports System.Xml
Imports SULibrary

Partial Public Module modAnexo13

    ''' <summary>
    ''' Returns a new container holding the rows of parContainerDados whose CdGrupo equals
    ''' parCdGrupo and whose CdSubGrupo is in the list that
    ''' GetSubGruposByTotalizadoresGrupoDestinacao returns for parCdSubGrupo. Callers load this
    ''' result into their own container and sum its value columns. When the group has no rows, or
    ''' none are in the subgroup list, the result is empty. Only the two Vinculadas helpers check
    ''' Count before they use it.
    ''' </summary>
    Private Function funGetValorTotalizadorByGrupoDestinacao(ByVal parCdGrupo As Short, ByVal parCdSubGrupo As Short, ByVal parContainerDados As clsContainer) As clsContainer
        Dim lcDestinacaoRecursos As Torravo.CP.clsDestinacaoRecursos
        Dim lcSubGrupos As SULibrary.clsContainer
        Dim lcSubGruposAux As clsContainer

        lcDestinacaoRecursos = New clsDestinacaoRecursos

        lcSubGrupos = New SULibrary.clsContainer

        ' The group filter is built by concatenating the numeric code, so it needs no quoting. For
        ' example, group 3 gives the expression "CdGrupo = 3".
        lcSubGrupos.LoadFromContainer(parContainerDados, "CdGrupo = " & parCdGrupo, False)

        ' Limits the filter to the CdSubGrupo field and makes it an IN comparison, so the string
        ' set below is matched as a list of subgroup codes rather than as one value.
        lcSubGrupos.FilterFields = "CdSubGrupo"
        lcSubGrupos.FilterComparisonOperator("CdSubGrupo") = SULibrary.enuContainerComparisonOperator.eIN

        ' The subgroups that make up totalizer parCdSubGrupo come from clsDestinacaoRecursos. Only
        ' rows in those subgroups stay visible after FilterApply.
        lcSubGrupos.Filter.FieldByName("CdSubGrupo").AsString = lcDestinacaoRecursos.GetSubGruposByTotalizadoresGrupoDestinacao(parCdSubGrupo)

        ' Applies the field, operator and value configured above. Sum calls on the returned
        ' container therefore cover only the matching subgroup rows.
        lcSubGrupos.FilterApply()

        ' The result goes through a second variable so that the local references can be cleared
        ' before returning. The container itself stays reachable through the function's return
        ' value.
        lcSubGruposAux = lcSubGrupos

        lcSubGrupos = Nothing
        lcDestinacaoRecursos = Nothing

        funGetValorTotalizadorByGrupoDestinacao = lcSubGruposAux

        lcSubGruposAux = Nothing
    End Function

    Private Sub subPreencheDadosAnexoQD2(ByVal parContainerDados As clsContainer, _
                                         ByVal parNrLinha As Short, _
                                         ByVal parTextoLinha As String, _
                                         ByVal parVlAtual As Decimal, _
                                         ByVal parVlAnterior As Decimal, _
                                         ByVal parVlQDDeducaoAtual As Decimal, _
                                         ByVal parVlQDDeducaoAnterior As Decimal)
        '-----------------------------------------------------------------------------------------------------------------------------
        '	OBJETIVO....: Preencher o container de dados do XML
        '-----------------------------------------------------------------------------------------------------------------------------

        'RECEITAS
        glfContainerAnx13PCA.Insert()
        ' Writes one six-column line into the shared glfContainerAnx13PCA as six rows with the
        ' same nrLinha and dsConta. Columns 0 to 2 hold the current value, the current deduction
        ' and their difference. nrColuna is stored as text because
        ' subPreencheTotalizadorVinculadasQD02 later finds these rows by comparing nrColuna with
        ' the quoted digits '0' to '5'.
        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "0"
        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parNrLinha
        ' The Decimal arguments are stored through AsCurrency, so every vlValor in these rows goes
        ' through the currency conversion.
        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = parVlAtual
        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
        glfContainerAnx13PCA.FieldByName("dsConta").AsString = parTextoLinha

        glfContainerAnx13PCA.Insert()
        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parNrLinha
        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = parVlQDDeducaoAtual
        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
        glfContainerAnx13PCA.FieldByName("dsConta").AsString = parTextoLinha

        glfContainerAnx13PCA.Insert()
        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parNrLinha
        ' The net current amount is computed here, not summed from data. For example, a current
        ' value of 1000 with a deduction of 150 stores 1000, 150 and 850 in columns 0, 1 and 2. A
        ' deduction larger than the value gives a negative net.
        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = parVlAtual - parVlQDDeducaoAtual
        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
        glfContainerAnx13PCA.FieldByName("dsConta").AsString = parTextoLinha

        'DESPESAS
        glfContainerAnx13PCA.Insert()
        ' Columns 3 to 5 repeat the pattern with the previous-period value and deduction. A
        ' previous value of 800 with a deduction of 50 gives 800, 50 and 750.
        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "3"
        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parNrLinha
        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = parVlAnterior
        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
        glfContainerAnx13PCA.FieldByName("dsConta").AsString = parTextoLinha

        glfContainerAnx13PCA.Insert()
        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "4"
        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parNrLinha
        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = parVlQDDeducaoAnterior
        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
        glfContainerAnx13PCA.FieldByName("dsConta").AsString = parTextoLinha

        glfContainerAnx13PCA.Insert()
        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "5"
        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parNrLinha
        ' Column 5 mirrors column 2 for the previous period. Any change to how the net is computed
        ' must also be made in subPreencheTotalizadorVinculadasQD02, which recomputes both nets.
        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = parVlAnterior - parVlQDDeducaoAnterior
        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
        glfContainerAnx13PCA.FieldByName("dsConta").AsString = parTextoLinha
    End Sub

    Private Sub subPreencheDadosAnexo(ByVal parContainerDadosXML As clsContainer, _
                                      ByVal parNrLinha As Short, _
                                      ByVal parTextoLinha As String, _
                                      ByVal parVlAtual As Decimal, _
                                      ByVal parVlAnterior As Decimal)
        '-----------------------------------------------------------------------------------------------------------------------------
        '	OBJETIVO....: Preencher o container de dados do XML
        '-----------------------------------------------------------------------------------------------------------------------------

        parContainerDadosXML.Insert()
        ' Adds one two-column line to the given container: column 1 holds the current-period total
        ' and column 2 the previous-period total, with the same nrLinha and dsConta.
        ' subPreencheTotalizadorVinculadasReceitaDespesa relies on this column numbering when it
        ' later overwrites a line.
        parContainerDadosXML.FieldByName("nrColuna").AsString = "1"
        parContainerDadosXML.FieldByName("nrLinha").AsString = parNrLinha
        parContainerDadosXML.FieldByName("vlValor").AsCurrency = parVlAtual
        parContainerDadosXML.FieldByName("cdNivelContabil").AsString = ""
        parContainerDadosXML.FieldByName("dsConta").AsString = parTextoLinha


        parContainerDadosXML.Insert()
        parContainerDadosXML.FieldByName("nrColuna").AsString = "2"
        parContainerDadosXML.FieldByName("nrLinha").AsString = parNrLinha
        parContainerDadosXML.FieldByName("vlValor").AsCurrency = parVlAnterior
        parContainerDadosXML.FieldByName("cdNivelContabil").AsString = ""
        parContainerDadosXML.FieldByName("dsConta").AsString = parTextoLinha
    End Sub

    Private Sub subPreencheTotalizadoresDaDestinacaoRecursos(ByVal parContainerDadosDoXML As clsContainer, ByVal parContainerDados As clsContainer)
        Dim lcSubGrupos As clsContainer

        ' Fills fifteen report lines, five each for group codes 1, 3 and 5, with one line for each
        ' of the totalizers 241 to 245. Groups 1 and 5 use the two-column helper and write into
        ' parContainerDadosDoXML. Group 3 uses the six-column helper, which writes into
        ' glfContainerAnx13PCA. The single lcSubGrupos container is reloaded from a fresh filtered
        ' result before each line. Empty results are not checked here, so a line whose totalizer
        ' has no rows is still inserted with whatever Sum gives on no rows.
        lcSubGrupos = New clsContainer
        '---------------------------------------------------------------------------------------------------------------------'
        'RECEITAS/INGRESSOS
        '---------------------------------------------------------------------------------------------------------------------'
        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 241, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 4, "Recursos Vinculados à Educação", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 242, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 25, "Recursos Vinculados à Saúde", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 243, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 33, "Recursos vinculados à Previdência Social - RPPS", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 244, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 39, "Recursos Vinculados à Seguridade Social", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 245, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 43, "Outras Destinações de Recursos", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        '---------------------------------------------------------------------------------------------------------------------'
        'RECEITAS/INGRESSOS Selecionar Qd 02
        '---------------------------------------------------------------------------------------------------------------------'
        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 241, parContainerDados), "", False)
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 152, "Recursos Vinculados à Educação", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAtual").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAnt").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 242, parContainerDados), "", False)
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 173, "Recursos Vinculados à Saúde", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAtual").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAnt").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 243, parContainerDados), "", False)
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 181, "Recursos vinculados à Previdência Social - RPPS", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAtual").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAnt").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 244, parContainerDados), "", False)
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 187, "Recursos Vinculados à Seguridade Social", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAtual").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAnt").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 245, parContainerDados), "", False)
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 191, "Outras Destinações de Recursos", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAtual").Sum, lcSubGrupos.FieldByName("VlQDDeducaoAnt").Sum)

        '---------------------------------------------------------------------------------------------------------------------'
        'RECEITAS
        '---------------------------------------------------------------------------------------------------------------------'
        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 241, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 78, "Recursos Destinados à Educação", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 242, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 99, "Recursos Destinados à Saúde", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 243, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 107, "Recursos Destinado à Previdência Social - RPPS", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 244, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 113, "Recursos Destinado à Seguridade Social", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        lcSubGrupos.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 245, parContainerDados), "", False)
        subPreencheDadosAnexo(parContainerDadosDoXML, 117, "Outras Destinações de Recursos", lcSubGrupos.FieldByName("ValorAtual").Sum, lcSubGrupos.FieldByName("ValorAnterior").Sum)

        ' Only the local reference is released. The rows already written stay in the target
        ' containers.
        lcSubGrupos = Nothing
    End Sub

    Private Sub subPreencheTotalizadorVinculadasReceitaDespesa(ByVal parContainerDadosXML As clsContainer, ByVal parContainerDados As clsContainer, ByVal parCdGrupo As Short, ByVal parNrLinha As Short)
        ' Overwrites the two-column line parNrLinha with the totals of totalizer 203 in group
        ' parCdGrupo. The line must therefore already exist, for example from
        ' subPreencheDadosAnexo. If no row exists for one of the columns, that column is left as
        ' it is.
        Dim clSubGrupoRecepDesp As New clsContainer

        '---------------------------------------------------------------------------------------------------------------------'
        'RECEITA VIGENTE/DESPESA VIGENTE
        '---------------------------------------------------------------------------------------------------------------------'
        clSubGrupoRecepDesp.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(parCdGrupo, 203, parContainerDados), "", False)

        ' When no rows match, the existing values are kept rather than zeroed. A group with
        ' nothing under totalizer 203 keeps whatever the earlier fill wrote for that line.
        If (clSubGrupoRecepDesp.Count > 0) Then
            ' The column is compared with a quoted literal because the insert helpers store
            ' nrColuna as text. The line number is passed through funSQLAjustaString. The
            ' assignment below updates the row that LocateWhere found.
            If parContainerDadosXML.LocateWhere("nrColuna = '1' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("ValorAtual").Sum
            End If

            If parContainerDadosXML.LocateWhere("nrColuna = '2' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                ' The previous-period column receives the ValorAnterior sum of the same filtered
                ' rows. Both columns therefore always come from one load of totalizer 203.
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("ValorAnterior").Sum
            End If

        End If

        clSubGrupoRecepDesp = Nothing

    End Sub

    Private Sub subPreencheTotalizadorVinculadasQD02(ByVal parContainerDadosXML As clsContainer, ByVal parContainerDados As clsContainer, ByVal parCdGrupo As Short, ByVal parNrLinha As Short)
        ' Does the same overwrite for the six columns that subPreencheDadosAnexoQD2 writes. It
        ' recomputes the two net columns from the new sums, so each line keeps the rule that net
        ' equals value minus deduction. The target line must already exist in
        ' parContainerDadosXML.
        Dim clSubGrupoRecepDesp As New clsContainer

        '---------------------------------------------------------------------------------------------------------------------'
        'RECEITA VIGENTE/DESPESA VIGENTE Anulada Exerc Anterior - Qd 02
        '---------------------------------------------------------------------------------------------------------------------'
        clSubGrupoRecepDesp.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(parCdGrupo, 203, parContainerDados), "", False)

        If (clSubGrupoRecepDesp.Count > 0) Then
            If parContainerDadosXML.LocateWhere("nrColuna = '0' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("ValorAtual").Sum
            End If

            If parContainerDadosXML.LocateWhere("nrColuna = '1' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("VlQDDeducaoAtual").Sum
            End If

            If parContainerDadosXML.LocateWhere("nrColuna = '2' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                ' The net is taken from the fresh sums, not from the stored columns 0 and 1. For
                ' example, ValorAtual 500 and VlQDDeducaoAtual 120 store 380.
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("ValorAtual").Sum - clSubGrupoRecepDesp.FieldByName("VlQDDeducaoAtual").Sum
            End If

            If parContainerDadosXML.LocateWhere("nrColuna = '3' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("ValorAnterior").Sum
            End If

            If parContainerDadosXML.LocateWhere("nrColuna = '4' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("VlQDDeducaoAnt").Sum
            End If

            If parContainerDadosXML.LocateWhere("nrColuna = '5' AND nrLinha = " & funSQLAjustaString(parNrLinha), True) Then
                ' The previous-period net is computed the same way: ValorAnterior 300 with
                ' VlQDDeducaoAnt 40 stores 260.
                parContainerDadosXML.FieldByName("vlValor").AsCurrency = clSubGrupoRecepDesp.FieldByName("ValorAnterior").Sum - clSubGrupoRecepDesp.FieldByName("VlQDDeducaoAnt").Sum
            End If

        End If

        clSubGrupoRecepDesp = Nothing

    End Sub

    Private Sub subInverterPosicaoLinhas(ByVal parContainerDados As clsContainer, ByVal parLinha1 As String,
                                         ByVal parLinha2 As String)
        ' Swaps two line numbers. Each pass locates, in parContainerDados, a row on parLinha1 or
        ' parLinha2 whose nrLinhaOriginal equals the adjusted single space. It then saves the line
        ' number into nrLinhaOriginal and moves nrLinha to the other line, writing both fields
        ' through glfContainerAnx13PCA. The loop ends only when no row matches, so it depends on
        ' each updated row no longer holding a single space in nrLinhaOriginal.
        Do While parContainerDados.LocateWhere("(nrLinha = " & funSQLAjustaString(parLinha1) & " OR nrLinha = " & funSQLAjustaString(parLinha2) & ") AND nrLinhaOriginal = " & funSQLAjustaString(" "), True)
            glfContainerAnx13PCA.FieldByName("nrLinhaOriginal").AsString = parContainerDados.FieldByName("nrLinha").AsString
            ' The current nrLinha decides the direction. With lines '20' and '21', a row on 20
            ' ends on 21 and a row on 21 ends on 20. A row matching neither line keeps its number.
            If glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha1 Then
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha2
            ElseIf glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha2 Then
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha1
            End If
        Loop
    End Sub
    'Função XLS:
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, _
                   Optional ByVal parAlinhamento As String = "", _
                   Optional ByVal parTamFonte As Short = Nothing, _
                   Optional ByVal parEstiloFonte As SULibrary.XL_ESTILO = Nothing, _
                   Optional ByVal parNomeFonte As String = "", _
                   Optional ByVal parCorFonte As SULibrary.enuIndiceCores = Nothing, _
                   Optional ByVal parCorFundo As SULibrary.enuIndiceCores = Nothing, _
                   Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As SULibrary.XL_FORMATO = Nothing, _
                   Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = False, _
                   Optional ByVal parRecuo As Short = Nothing, Optional ByVal parUpperCase As Boolean = False)

        ' Every cell is printed in Arial at size 6, with the background chosen by funGetCorFundo
        ' for that row and column. The two branches differ only in whether the content is
        ' upper-cased first.
        If parUpperCase Then
            ' UCase turns the Object content into upper-case text before it is printed. For
            ' example, the label 'Saúde' prints as 'SAÚDE'.
            SULibrary.modSUEXCEL.supXLSImprimeCelula(UCase(parConteudo), parLinha, parColuna, parAlinhamento, 6, _
                                        parEstiloFonte, "Arial", parCorFonte, funGetCorFundo(parLinha, parColuna), _
                                        parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, _
                                         parRecuo)
        Else
            SULibrary.modSUEXCEL.supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, 6, _
                                        parEstiloFonte, "Arial", parCorFonte, funGetCorFundo(parLinha, parColuna), _
                                        parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, _
                                         parRecuo)
        End If

    End Sub

    Private Function funGetCorFundo(ByVal parLinha As Integer, Optional ByVal parColuna As Short = 1, Optional ByVal parTitulo As Boolean = False) As SULibrary.enuIndiceCores
        '-----------------------------------------------------------------------------------------------------------------------------
        'Propósito....: define se irá colocar a cor de fundo de todas as linhas ou somente das linhas pares.
        '-----------------------------------------------------------------------------------------------------------------------------
        If parLinha > 7 Then
            If parLinha Mod 2 = 0 Or parTitulo = True Or glfPreencheFundo = True Then
                funGetCorFundo = enuIndiceCores.BRANCO_1
                ' Painting is a side effect of asking for the colour, so each eligible cell
                ' printed repaints its row from column 1 up to its own column. A column of 0 or
                ' less is treated as 1, so row 10 with column 0 paints only cell 1.
                SULibrary.modSUEXCEL.supXLSPintaCelulas(parLinha, 1, parLinha, If(parColuna <= 0, 1, parColuna), enuIndiceCores.BRANCO_1, 0)
            End If
        End If
    End Function


    Public Function sugVerificaBaseExercicioAnterior(ByRef parcDataBaseExercAntCPE As VBLibrary.DAODatabase) As Boolean
        '---------------------------------------------------------------------------------------------------------------------------------------
        'Objetivo: Verificar se existe base de Dados do Anexo 13 do exercicio anterior e retornar o objeto com a base aberta.
        '----------------------------------------------------------------------------------------------------------------------------------------
        Dim lcNomeBase As String
        ' Returns True only after these steps succeed in order: the previous year's base path is
        ' found, that base opens through ODBC, and its Parametros table has a row with
        ' idPlanoPadrao 3. Only then is the companion _CPE data source opened into
        ' parcDataBaseExercAntCPE. Each reported failure shows a warning and exits with the
        ' default False. A failed supCreateRecordset call also returns False, but without a
        ' message.
        Dim lcCaminhoArquivo As String
        Dim lcNomeDataSource As String
        Dim lcDataBaseVerificacao As VBLibrary.DAODatabase

        lcNomeBase = ""
        lcCaminhoArquivo = ""
        lcNomeDataSource = ""

        ' The year used is one less than the year of the movement date. lcNomeBase and
        ' lcCaminhoArquivo, which are used below, come back from this call.
        If (modFuncoes.fugBuscaCaminhoDiretorioBases(Val(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) - 1), lcNomeBase, lcCaminhoArquivo, "") = False) Then
            Call SULibrary.modSULIB.supSMsgBox("O caminho de acesso a base de dados do Exercício anterior não foi informado. Não será possível listar os valores do exercício anterior.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation + Microsoft.VisualBasic.MsgBoxStyle.OkOnly)
            Exit Function
        End If

        If (modFuncoesGerais.fugAbreBancoDadosODBC("cpODBC.ini", lcNomeBase, lcDataBaseVerificacao, lcNomeDataSource, "ODBC32") = False) Then
            Call SULibrary.modSULIB.supSMsgBox("Não foi possível obter acesso a base de dados do Exercício anterior. Não será possível listar os valores do exercício anterior.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation + Microsoft.VisualBasic.MsgBoxStyle.OkOnly)
            Exit Function
        End If

        ' The query runs against the previous-year connection just opened. An empty snapshot means
        ' no Parametros row has idPlanoPadrao 3, which the message reports as the
        ' chart-of-accounts condition.
        If (SULibrary.modSUSQL.supCreateRecordset("SELECT idPlanoPadrao FROM Parametros WHERE idPlanoPadrao=3", 0, modConstantesGerais.glbDatabaseCP, lcDataBaseVerificacao, TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma) = True) Then
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                Call SULibrary.modSULIB.supSMsgBox("O Exercício anterior não utiliza o Plano de Contas PCASP. Não será possível listar os valores do exercício anterior.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation + Microsoft.VisualBasic.MsgBoxStyle.OkOnly)
                Exit Function
            Else
                ' The verification connection is closed before the second open reuses lcNomeBase
                ' with a new data source name.
                lcDataBaseVerificacao.Close()
                ' The data source name is the path minus its last three characters, followed by
                ' the last two digits of the previous year, then '_CPE', then the full previous
                ' year. Right receives the numeric year and returns its last two characters as
                ' text.
                lcNomeDataSource = Left(lcCaminhoArquivo, VBLibrary.VB6Methods.Len6(lcCaminhoArquivo) - 3) & Right(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) - 1, 2) & "_CPE" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) - 1
                If (modFuncoesGerais.fugAbreBancoDadosODBC("cpODBC.ini", lcNomeBase, parcDataBaseExercAntCPE, lcNomeDataSource, "ODBC32") = False) Then
                    Call SULibrary.modSULIB.supSMsgBox("Não foi possível obter acesso a base de dados do Exercício anterior. Não será possível listar os valores do exercício anterior.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation + Microsoft.VisualBasic.MsgBoxStyle.OkOnly)
                    Exit Function
                Else
                    sugVerificaBaseExercicioAnterior = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Verifica se existem códigos de destinação de recursos cadastrados indevidamente
    ''' nos grupos de destinação por Fonte de Recurso (exercício 2016, MG).
    ''' </summary>
    Public Function funVerificaCadastroGrupoDestinacao(ByVal parTipoGeracao As Short) As Boolean

        ' The check applies only when the exercise is 2016 and the prefecture UF is MG; in every
        ' other case the function returns True at once. Inside that case it returns False when the
        ' query fails, or when it finds any RELGRUPODESTINACAO row for report 175 of this
        ' generation type with cdGrupoDestinacao above 27. The second case also shows a message
        ' describing how to relink the sources.
        If ((glbExercicio = 2016) And (glbUFPrefeitura = "MG")) Then
            'verificar se existem codigos de destinação de recursos cadastrados indevidamente para as contas de receita/despesa acima do nível 4
            If SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM RELGRUPODESTINACAO WHERE cdGrupoDestinacao > 27 and cdRelatorio = 175 and TipoGeracao = " & parTipoGeracao, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma) = True Then
                If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                    Call SULibrary.modSULIB.supSMsgBox("Foram encontradas inconsistências nos grupos de destinação por Fonte de Recurso." & vbNewLine & vbNewLine &
                            "Para realizar o ajuste é necessário acessar a funcionalidade 'Anexo 13 - Balanço Financeiro' disponível no GARMETIX CP (Relatórios\Anexos\Anexos da Lei 4.320/64) e realizar o relacionamento das Fontes de Recursos com as Destinações de Recursos através da opção 'Destinação de Recurso' (botão 'Sugestão Relacionamento').", vbExclamation)
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If

        funVerificaCadastroGrupoDestinacao = True

    End Function

    ''' <summary>
    ''' Verifica se existe relacionamento no CP x tipo de Destinação (Grupo de Destinação), 
    ''' contas pendentes de relacionamento da Fonte de Recurso x Destinação de Recurso, 
    ''' Códigos de aplicação para o Orçamento FIP Nova Estrutura, verifica se todas as Contas do Plano de Contas 
    ''' estão relacionadas com Fonte de Recursos x Destinação de Recursos no Anexo 13.
    ''' </summary>
    ''' <param name="parTipoGeracao">Tipo de geração do relatório</param>
    ''' <param name="pardtInicial">Data Inicial</param>
    ''' <param name="pardtFinal">Data Final</param>
    ''' <param name="parGrupoUnidadeGestora">Grupo de Unidades Gestoras</param>
    Public Function sugVerificaRelacionamentoPendente(ByVal parTipoGeracao As enuAnexosTipoGeracao, ByVal pardtInicial As Date,
                                                      ByVal pardtFinal As Date, Optional ByVal parGrupoUnidadeGestora As String = "",
                                                      Optional ByVal parCaminhoRelatorio As String = "") As Boolean
        ' Runs the checks in order and returns False at the first failure. First comes the
        ' destination-group check, then the first RelGrupoDestinacao row of the generation type is
        ' read to get cdTipoVinculacao. Type 1 then checks unlinked funding sources and type 2
        ' checks unlinked application codes. Both offer to print the unlinked items, and the run
        ' is refused whichever answer the user gives.
        Dim lcTipoVinculacao As Short
        Dim lcclsDestinacaoRecursos As clsDestinacaoRecursos
        Dim lcTipoGeracao As enuAnexosTipoGeracao

        lcclsDestinacaoRecursos = New clsDestinacaoRecursos
        ' A PDF request is checked against the configuration stored under the screen generation
        ' type, so PDF and screen share the same RelGrupoDestinacao rows.
        If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF Then
            lcTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela
        Else
            lcTipoGeracao = parTipoGeracao
        End If

        If funVerificaCadastroGrupoDestinacao(lcTipoGeracao) = False Then
            sugVerificaRelacionamentoPendente = False
            Exit Function
        End If

        'verifica se o tipo de grupo de destinação está preenchido corretamente no cadastro dos relacionamentos.
        SULibrary.modSULIB.glbSQL = "SELECT TOP 1 COALESCE(cdTipoVinculacao,0) AS cdTipoVinculacao FROM RelGrupoDestinacao"
        ' A zero generation type falls back to screen before the WHERE clause is built. This
        ' happens after funVerificaCadastroGrupoDestinacao has already received the unadjusted
        ' value.
        If lcTipoGeracao = 0 Then
            lcTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela
        End If

        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE TipoGeracao = " & lcTipoGeracao
        If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma) = True Then
            ' An empty result always warns the user, but only screen generation stops here. For
            ' other types, execution continues with lcTipoVinculacao still 0, which skips both
            ' relationship checks and returns True.
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSULIB.supSMsgBox("Não existe Destinação de Recursos configurados para as receitas e despesas do Balanço Financeiro.", vbExclamation)
                If lcTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
                    SULibrary.modSUSQL.glbSnapShot.Close()
                    sugVerificaRelacionamentoPendente = False
                    Exit Function
                End If
            End If

            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                ' The COALESCE in the query makes a null cdTipoVinculacao arrive as 0, so CShort
                ' never sees a null here.
                lcTipoVinculacao = CShort(SULibrary.modSUSQL.glbSnapShot("cdtipoVinculacao").Value)
            End If

            SULibrary.modSUSQL.glbSnapShot.Close()
        Else
            sugVerificaRelacionamentoPendente = False
            Exit Function
        End If

        If lcTipoVinculacao = 1 Then
            'Cadastro por Grupo de Fontes
            lcclsDestinacaoRecursos.CodigoRelatorio = enumCdRelatoriosLei4320.Todos
            lcclsDestinacaoRecursos.TipoGeracao = lcTipoGeracao
            ' Finding unlinked sources refuses the run. Answering Yes only prints the list first.
            ' In both cases the mouse pointer is reset to default before returning False.
            If lcclsDestinacaoRecursos.ExistsFRNaoVinculados(parGrupoUnidadeGestora, pardtInicial, pardtFinal) Then
                If SULibrary.modSULIB.supFMsgBox("Existem Fontes de Recursos sem relacionamento nos grupos de destinação de recursos. Deseja emitir o relatório com as Fontes de Recursos que não possuem relacionamento?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                    'relatório de fontes de recursos não vinculadas
                    lcclsDestinacaoRecursos.ImprimirFonteRecursosNaoVinculados(parGrupoUnidadeGestora, pardtInicial, pardtFinal, False)
                End If
                lcclsDestinacaoRecursos = Nothing
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                sugVerificaRelacionamentoPendente = False
                Exit Function
            End If

        ElseIf lcTipoVinculacao = 2 Then
            'Cadastro por Grupo de Códigos
            If lcTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                ' XML generation checks application codes for all reports and passes the report
                ' path to the class. Every other type checks only Anexo13. In both branches, the
                ' print call receives the caller's original parTipoGeracao rather than the
                ' adjusted lcTipoGeracao.
                lcclsDestinacaoRecursos.CodigoRelatorio = enumCdRelatoriosLei4320.Todos
                lcclsDestinacaoRecursos.TipoGeracao = enuAnexosTipoGeracao.eGeracaoXML
                lcclsDestinacaoRecursos.SetCaminhoRelatorio = parCaminhoRelatorio
                If lcclsDestinacaoRecursos.ExistsCodigosAplicacaoNaoVinculados() Then
                    If SULibrary.modSULIB.supFMsgBox("Existem Códigos de Aplicação sem relacionamento nos grupos de destinação de recursos. Deseja emitir o relatório com os códigos que não possuem relacionamento?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                        lcclsDestinacaoRecursos.ImprimirCodigosAplicacaoNaoVinculados(parTipoGeracao, False)
                    End If
                    lcclsDestinacaoRecursos = Nothing
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    SULibrary.modSULIB.supLimpaForm(Nothing)
                    sugVerificaRelacionamentoPendente = False
                    Exit Function
                End If
            Else
                ' Non-XML types, including PDF after being mapped to screen, check only the
                ' Anexo13 relationships using the adjusted generation type.
                lcclsDestinacaoRecursos.CodigoRelatorio = enumCdRelatoriosLei4320.Anexo13
                lcclsDestinacaoRecursos.TipoGeracao = lcTipoGeracao
                If lcclsDestinacaoRecursos.ExistsCodigosAplicacaoNaoVinculados() Then
                    If SULibrary.modSULIB.supFMsgBox("Existem Códigos de Aplicação sem relacionamento nos grupos de destinação de recursos. Deseja emitir o relatório com os códigos que não possuem relacionamento?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                        lcclsDestinacaoRecursos.ImprimirCodigosAplicacaoNaoVinculados(parTipoGeracao, False)
                    End If
                    lcclsDestinacaoRecursos = Nothing
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    SULibrary.modSULIB.supLimpaForm(Nothing)
                    sugVerificaRelacionamentoPendente = False
                    Exit Function
                End If
            End If
        End If
        ' Reached when all applicable checks pass, or when cdTipoVinculacao is neither 1 nor 2.
        sugVerificaRelacionamentoPendente = True

    End Function

End Module
