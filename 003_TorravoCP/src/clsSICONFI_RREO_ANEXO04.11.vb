' Builds report tables as clsContainer rows, one row per configured line, each holding values from
' the records whose account number matches that line's pattern and whose source code passes a
' filter. fun_Plano_Previdenciario_Despesa and fun_Plano_Previdenciario_Receita choose a
' year-specific set of constants from glbExercicio and call funConstroiQuadroNatureza. That
' builder copies the line-to-rule dictionaries and lets subPreencheLinhasAnaliticas derive rules
' for analytic lines from their child lines. It then inserts one row per line and hands the
' matched records and the records to subtract to subCalculaValoresColuna.
' funContraoiLinhaResultado makes a one-row result from two built tables by subtracting their
' columns.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.VisualBasic.CompilerServices
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports System.Math

Partial Public Class clsSICONFI_RREO_ANEXO04


    ''' <summary>
    ''' Builds the expense table for glbExercicio. For 2021 and later, two tables are built with the
    ''' same column list and line layout but with different source lists, complement lists and rule
    ''' dictionaries. Both go to SomaValorContainers and cnt is returned. Before 2021 only cnt is
    ''' built and cntExPP is never assigned.
    ''' </summary>
    Private Function fun_Plano_Previdenciario_Despesa(parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer
        Dim cnt, cntExPP As clsContainer
        ' The checks run from the newest year down, so 2022 and every later year share the 22
        ' constants, and any year below 2021 uses the unsuffixed set.
        If (glbExercicio >= 2022) Then
            ' Which funConstroiQuadroNatureza overload runs depends on the declared type of the
            ' complement constant. A List(Of Integer) selects the overload that filters only by
            ' source prefix. A Tuple(Of Boolean, Integer()) selects the one that uses
            ' fnVerificaConta.
            cnt = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroDespesa22, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroDespesaPP22, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroDespesaPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroDespesaPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP_Subtrair22)
            cntExPP = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroDespesa22, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroDespesaExPP22, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroDespesaExPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroDespesaPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaExPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP_SubtrairEx22)
            ' SomaValorContainers runs only after both tables are fully built. It gets the shared
            ' column list, so both containers are read by the same column names.
            SomaValorContainers(cnt, cntExPP, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroDespesa22)
        ElseIf (glbExercicio = 2021) Then
            cnt = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroDespesa21, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroDespesaPP21, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroDespesaPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroDespesaPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP_Subtrair21)
            cntExPP = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroDespesa21, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroDespesaExPP21, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroDespesaExPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroDespesaPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaExPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP_SubtrairEx21)
            SomaValorContainers(cnt, cntExPP, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroDespesa21)

        Else
            cnt = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroDespesa, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroDespesaPP, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroDespesaPP, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroDespesaPP, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroDespesaPP_Subtrair)

        End If
        Return cnt
    End Function
    ''' <summary>
    ''' Revenue counterpart of the expense builder, using the same year split. Only one table is
    ''' built per year group and nothing is merged into it.
    ''' </summary>
    Private Function fun_Plano_Previdenciario_Receita(parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer
        Dim cnt As clsContainer
        If (glbExercicio >= 2022) Then
            cnt = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroReceita22, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroReceitaPP22, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroReceitaPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroReceitaPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroReceitaPP22, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroReceitaPP_Subtrair22)
        ElseIf (glbExercicio = 2021) Then
            cnt = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroReceita21, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroReceitaPP21, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroReceitaPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroReceitaPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroReceitaPP21, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroReceitaPP_Subtrair21)
        Else
            cnt = funConstroiQuadroNatureza(parListaValores, ConstantesSICONFI_RREO_ANEXO04.cntListaRelColComContaQuadroReceita, ConstantesSICONFI_RREO_ANEXO04.cntListaFonteRecursoQuadroReceitaPP, ConstantesSICONFI_RREO_ANEXO04.cntListaComplementoFonteQuadroReceitaPP, ConstantesSICONFI_RREO_ANEXO04.cntDicLinhaQuadroReceitaPP, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroReceitaPP, ConstantesSICONFI_RREO_ANEXO04.cntDicListaNaturezaQuadroReceitaPP_Subtrair)

        End If
        Return cnt
    End Function

    ''' <summary>
    ''' Returns a one-row table whose columns are the keys of parDicListaColunaFormula. Each key
    ''' maps to a pair: a revenue column name and an expense column name. Example: a key mapping to
    ''' ("A", "B"), with the revenue row holding A = 500 and the expense row holding B = 300, gives
    ''' 200 in that column.
    ''' </summary>
    Private Function funContraoiLinhaResultado(parListaValoresReceita As clsContainer, parListaValoresDespesa As clsContainer, parLinhaResultado As Integer, parDescricaoLinha As String, parLinhaReceita As Integer, parLinhaDespesa As Integer, parDicListaColunaFormula As Dictionary(Of String, Tuple(Of String, String))) As clsContainer
        Dim cntRetorno As clsContainer
        ' The result columns come from the dictionary keys, in the dictionary's enumeration order.
        Dim locListaColunas = (From colKey In parDicListaColunaFormula.Keys Select colKey).ToList


        cntRetorno = funCriaContainerParaQuadro(locListaColunas)
        ' Insert creates the single row that every following field write goes to.
        cntRetorno.Insert()
        cntRetorno.FieldByName("nrLinha").Value = parLinhaResultado
        cntRetorno.FieldByName("dsLinha").Value = parDescricaoLinha
        cntRetorno.FieldByName("tipoLinha").Value = ConstantesSICONFI_RREO_ANEXO04.TIpoLinhaQuadro.LinhaResultados
        ' Locate moves each source container to the row whose nrLinha matches. The subtraction
        ' reads whatever rows the two cursors are on, so both Locate calls must run before the
        ' loop.
        parListaValoresReceita.Locate("nrLinha", parLinhaReceita)
        parListaValoresDespesa.Locate("nrLinha", parLinhaDespesa)
        For Each locParColuna In parDicListaColunaFormula
            ' Option Strict Off lets these two field values be subtracted late-bound.
            cntRetorno.FieldByName(locParColuna.Key).Value = parListaValoresReceita.FieldByName(locParColuna.Value.Item1).Value - parListaValoresDespesa.FieldByName(locParColuna.Value.Item2).Value
        Next
        Return cntRetorno
    End Function


    ''' <summary>
    ''' Builds a table like funConstroiQuadroNatureza, except that the source filter always applies
    ''' here and ignores parFonteRecurso.Item1.
    ''' </summary>
    Private Function funConstroiQuadroConta(parListaValores As List(Of RegistroConsultaAnexo4), parListalRelCol As ConstantesSICONFI_RREO_ANEXO04.DetColQuadroNatureza(), parFonteRecurso As Tuple(Of Boolean, String()),
                                         parDicLinhaQuadro As Dictionary(Of Integer, ConstantesSICONFI_RREO_ANEXO04.DetLinhaQuadro), parDicListaConta As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)),
                                         parDicListaConta_Subtrair As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))) As clsContainer
        Dim cntRetorno As clsContainer
        Dim locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))
        'copia a lista de natureza da despsae para acrecentar as suas subcontas
        locDicListaAtualizadaNatureza = New Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))(parDicListaConta)
        ' The New Dictionary copy lets subPreencheLinhasAnaliticas add derived analytic entries
        ' without changing the constant dictionaries. The rule lists themselves are the same
        ' objects as in the constants.
        locDicListaAtualizadaNatureza_Subtrair = New Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))(parDicListaConta_Subtrair)
        'seta essas contas que vão ser subtraidas no dicionario das contas pai 
        subPreencheLinhasAnaliticas(parDicLinhaQuadro, locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair)
        ' Column names are the Nome of each descriptor, in array order.
        cntRetorno = funCriaContainerParaQuadro((From nomeColuna In parListalRelCol Select nomeColuna.Nome).ToList)
        'Filtra as contas com base na lista definida por natureza
        For Each linhaQuadro In parDicLinhaQuadro
            ' One row is added per entry of parDicLinhaQuadro, in enumeration order. The new row
            ' is the current one when subCalculaValoresColuna fills it.
            cntRetorno.Insert()
            cntRetorno.FieldByName("nrLinha").Value = linhaQuadro.Key
            ' Indentation is two spaces per level, so a line with NivelLinha 2 gets four leading
            ' spaces before its description.
            cntRetorno.FieldByName("dsLinha").Value = Space(linhaQuadro.Value.NivelLinha * 2) & linhaQuadro.Value.Descricao
            cntRetorno.FieldByName("tipoLinha").Value = linhaQuadro.Value.FormatacaoLinha
            Dim locListaValores, locListaValores_Subtrair As List(Of RegistroConsultaAnexo4)
            If (locDicListaAtualizadaNatureza.ContainsKey(linhaQuadro.Key)) Then
                ' Only the first rule's NomeEntidade is used as the VB Like pattern. The source
                ' check compares a prefix of codFonte whose length equals the length of the first
                ' code in Item2. For example, if that code has three characters, only the first
                ' three characters of codFonte are looked up in Item2.
                locListaValores = (From c In parListaValores Where c.nrConta Like locDicListaAtualizadaNatureza(linhaQuadro.Key)(0).NomeEntidade And parFonteRecurso.Item2.Contains(c.codFonte.Substring(0, parFonteRecurso.Item2.First.Length))).ToList()
            Else
                ' A line with no rules still gets an empty list, so subCalculaValoresColuna runs
                ' for every row.
                locListaValores = New List(Of RegistroConsultaAnexo4)
            End If

            If (locDicListaAtualizadaNatureza_Subtrair.ContainsKey(linhaQuadro.Key)) Then
                ' Records for the subtract side are selected with the same pattern and source
                ' rules, taken from the line's entry in the subtract dictionary.
                locListaValores_Subtrair = (From c In parListaValores Where c.nrConta Like locDicListaAtualizadaNatureza_Subtrair(linhaQuadro.Key)(0).NomeEntidade And parFonteRecurso.Item2.Contains(c.codFonte.Substring(0, parFonteRecurso.Item2.First.Length))).ToList()
            Else
                locListaValores_Subtrair = New List(Of RegistroConsultaAnexo4)
            End If

            ' Receives the current row together with both record lists and the column descriptors
            ' that define what each column takes from the records.
            subCalculaValoresColuna(cntRetorno, locListaValores, locListaValores_Subtrair, parListalRelCol)
        Next
        Return cntRetorno
    End Function



    ''' <summary>
    ''' Overload that filters records by the account pattern and, only when parFonteRecurso.Item1 is
    ''' True, by source prefix. Apart from that, it follows the same copy, derive and
    ''' one-row-per-line steps as funConstroiQuadroConta.
    ''' </summary>
    Private Function funConstroiQuadroNatureza(parListaValores As List(Of RegistroConsultaAnexo4), parListalRelColComConta As ConstantesSICONFI_RREO_ANEXO04.DetColQuadroNatureza(), parFonteRecurso As Tuple(Of Boolean, String()), parListaComplementoFonte As List(Of Integer),
                                         parDicLinhaQuadro As Dictionary(Of Integer, ConstantesSICONFI_RREO_ANEXO04.DetLinhaQuadro), parDicListaNatureza As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)),
                                         parDicListaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))) As clsContainer
        Dim cntRetorno As clsContainer
        Dim locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))
        'copia a lista de natureza da despsae para acrecentar as suas subcontas
        locDicListaAtualizadaNatureza = New Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))(parDicListaNatureza)
        locDicListaAtualizadaNatureza_Subtrair = New Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))(parDicListaNatureza_Subtrair)
        'seta essas naturezas que vão ser subtraidas no dicionario das contas pai 
        subPreencheLinhasAnaliticas(parDicLinhaQuadro, locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair)

        ' The container's columns are the Nome values of parListalRelColComConta, in array order.
        cntRetorno = funCriaContainerParaQuadro((From nomeColuna In parListalRelColComConta Select nomeColuna.Nome).ToList)

        'Filtra as contas com base na lista definida por natureza
        For Each linhaQuadro In parDicLinhaQuadro
            ' Each line gets its row before the records are filtered, so the row exists even when
            ' nothing matches.
            cntRetorno.Insert()
            cntRetorno.FieldByName("nrLinha").Value = linhaQuadro.Key
            cntRetorno.FieldByName("dsLinha").Value = Space(linhaQuadro.Value.NivelLinha * 2) & linhaQuadro.Value.Descricao
            cntRetorno.FieldByName("tipoLinha").Value = linhaQuadro.Value.FormatacaoLinha
            Dim locListaValores, locListaValores_Subtrair As List(Of RegistroConsultaAnexo4)

            If (locDicListaAtualizadaNatureza.ContainsKey(linhaQuadro.Key)) Then
                ' When Item1 is False, the OrElse short-circuits and every record matching the
                ' pattern is kept regardless of codFonte. When it is True, the prefix of codFonte,
                ' as long as Item2(0), must appear in Item2.
                locListaValores = (From c In parListaValores Where c.nrConta Like locDicListaAtualizadaNatureza(linhaQuadro.Key)(0).NomeEntidade And (Not parFonteRecurso.Item1 OrElse parFonteRecurso.Item2.Contains(c.codFonte.Substring(0, parFonteRecurso.Item2(0).Length)))).ToList()
            Else
                locListaValores = New List(Of RegistroConsultaAnexo4)
            End If

            If (locDicListaAtualizadaNatureza_Subtrair.ContainsKey(linhaQuadro.Key)) Then
                ' Subtract records use the identical filter against the line's subtract rule, so
                ' both sides of a row always see the same source selection.
                locListaValores_Subtrair = (From c In parListaValores Where c.nrConta Like locDicListaAtualizadaNatureza_Subtrair(linhaQuadro.Key)(0).NomeEntidade And (Not parFonteRecurso.Item1 OrElse parFonteRecurso.Item2.Contains(c.codFonte.Substring(0, parFonteRecurso.Item2(0).Length)))).ToList()
            Else
                locListaValores_Subtrair = New List(Of RegistroConsultaAnexo4)
            End If
            ' Runs once per line, right after that line's row is inserted.
            subCalculaValoresColuna(cntRetorno, locListaValores, locListaValores_Subtrair, parListalRelColComConta)
        Next
        Return cntRetorno
    End Function

    ''' <summary>
    ''' Overload that passes the source and complement checks to fnVerificaConta, together with the
    ''' rule's NrInicial and NrFinal.
    ''' </summary>
    Private Function funConstroiQuadroNatureza(parListaValores As List(Of RegistroConsultaAnexo4), parListalRelColComConta As ConstantesSICONFI_RREO_ANEXO04.DetColQuadroNatureza(), parFonteRecurso As Tuple(Of Boolean, String()), parComplementoFonte As Tuple(Of Boolean, Integer()),
                                         parDicLinhaQuadro As Dictionary(Of Integer, ConstantesSICONFI_RREO_ANEXO04.DetLinhaQuadro), parDicListaNatureza As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)),
                                         parDicListaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))) As clsContainer
        Dim cntRetorno As clsContainer
        Dim locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))
        'copia a lista de natureza da despsae para acrecentar as suas subcontas
        locDicListaAtualizadaNatureza = New Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))(parDicListaNatureza)
        locDicListaAtualizadaNatureza_Subtrair = New Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha))(parDicListaNatureza_Subtrair)
        'seta essas naturezas que vão ser subtraidas no dicionario das contas pai 
        subPreencheLinhasAnaliticas(parDicLinhaQuadro, locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair)

        cntRetorno = funCriaContainerParaQuadro((From nomeColuna In parListalRelColComConta Select nomeColuna.Nome).ToList)
        'Filtra as contas com base na lista definida por natureza
        For Each linhaQuadro In parDicLinhaQuadro
            cntRetorno.Insert()
            cntRetorno.FieldByName("nrLinha").Value = linhaQuadro.Key
            ' Same two-spaces-per-level indentation as in the other builders.
            cntRetorno.FieldByName("dsLinha").Value = Space(linhaQuadro.Value.NivelLinha * 2) & linhaQuadro.Value.Descricao
            cntRetorno.FieldByName("tipoLinha").Value = linhaQuadro.Value.FormatacaoLinha
            Dim locListaValores, locListaValores_Subtrair As List(Of RegistroConsultaAnexo4)
            If (locDicListaAtualizadaNatureza.ContainsKey(linhaQuadro.Key)) Then
                ' Substring(7) passes the account number from its eighth character on. Any nrConta
                ' with fewer than seven characters makes Substring throw. The range used is the
                ' first rule's NrInicial and NrFinal.
                locListaValores = (From c In parListaValores Where c.nrConta Like locDicListaAtualizadaNatureza(linhaQuadro.Key)(0).NomeEntidade And
                                            fnVerificaConta(c.nrConta.Substring(7), locDicListaAtualizadaNatureza(linhaQuadro.Key)(0).NrInicial, locDicListaAtualizadaNatureza(linhaQuadro.Key)(0).NrFinal, parFonteRecurso, c.codFonte, parComplementoFonte)).ToList()

            Else
                locListaValores = New List(Of RegistroConsultaAnexo4)
            End If
            If (locDicListaAtualizadaNatureza_Subtrair.ContainsKey(linhaQuadro.Key)) Then
                ' The subtract side runs the same fnVerificaConta check, using the first subtract
                ' rule's range.
                locListaValores_Subtrair = (From c In parListaValores Where c.nrConta Like locDicListaAtualizadaNatureza_Subtrair(linhaQuadro.Key)(0).NomeEntidade And
                                                                fnVerificaConta(c.nrConta.Substring(7), locDicListaAtualizadaNatureza_Subtrair(linhaQuadro.Key)(0).NrInicial, locDicListaAtualizadaNatureza_Subtrair(linhaQuadro.Key)(0).NrFinal, parFonteRecurso, c.codFonte, parComplementoFonte)).ToList()
            Else
                locListaValores_Subtrair = New List(Of RegistroConsultaAnexo4)
            End If
            ' Fills the current row from the two filtered lists.
            subCalculaValoresColuna(cntRetorno, locListaValores, locListaValores_Subtrair, parListalRelColComConta)
        Next
        Return cntRetorno
    End Function

    ''' <summary>
    ''' Gives every analytic line an entry in the rule dictionary by combining the entries of its
    ''' child lines. Only new lists are created and added, so the child lists already in the
    ''' dictionaries are read but not changed.
    ''' </summary>
    Private Shared Sub subPreencheLinhasAnaliticas(parDicLinhaQuadro As Dictionary(Of Integer, ConstantesSICONFI_RREO_ANEXO04.DetLinhaQuadro), locDicListaAtualizadaNatureza As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)), locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)))
        Dim locLisNatLinhaQuadroFinal, locLisNatLinhaQuadroFinal_Subtrair As List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)
        Dim locCodNatureza As Integer
        ' Each pass adds every analytic line still missing. The loop ends only when the rule
        ' dictionary has at least as many entries as the line dictionary, so non-analytic lines
        ' must already have entries.
        While parDicLinhaQuadro.Count > locDicListaAtualizadaNatureza.Count
            ' The Where is evaluated lazily while entries are added. A line takes its children's
            ' rules as they stand when it is visited, so children must come before their parents
            ' in the line dictionary for the sums to be complete.
            For Each locDetLinhaQuadro In parDicLinhaQuadro.Where(Function(x) x.Value.FormatacaoLinha = ConstantesSICONFI_RREO_ANEXO04.TIpoLinhaQuadro.LinhaAnalitica AndAlso Not locDicListaAtualizadaNatureza.ContainsKey(x.Key))
                locLisNatLinhaQuadroFinal = New List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)
                locLisNatLinhaQuadroFinal_Subtrair = New List(Of ConstantesSICONFI_RREO_ANEXO04.DetRegraLinha)
                'Faz a soma das linhas filhas que assão naturezas
                For Each numLinha In locDetLinhaQuadro.Value.ListaLinhaFilha
                    ' A positive child number adds the child's rules to the parent's add list and
                    ' the child's subtract rules to the parent's subtract list.
                    If numLinha > 0 Then
                        If locDicListaAtualizadaNatureza.ContainsKey(numLinha) Then
                            locLisNatLinhaQuadroFinal.AddRange(locDicListaAtualizadaNatureza(numLinha))
                        End If

                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(numLinha) Then
                            locLisNatLinhaQuadroFinal_Subtrair.AddRange(locDicListaAtualizadaNatureza_Subtrair(numLinha))
                        End If
                    Else
                        locCodNatureza = Abs(numLinha)
                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locCodNatureza) Then
                            locLisNatLinhaQuadroFinal.AddRange(locDicListaAtualizadaNatureza_Subtrair(locCodNatureza))
                        End If

                        If locDicListaAtualizadaNatureza.ContainsKey(locCodNatureza) Then
                            locLisNatLinhaQuadroFinal_Subtrair.AddRange(locDicListaAtualizadaNatureza(locCodNatureza))
                        End If
                    End If
                Next
                ' A rule whose Sinal is "-" is removed by reference from both lists and never
                ' reaches the parent. Example: if a child contributes A (+) and B (-), the parent
                ' keeps only A.
                For Each natureza In locLisNatLinhaQuadroFinal.Where(Function(x) x.Sinal = "-").ToList
                    locLisNatLinhaQuadroFinal.RemoveAll(Function(y) y Is natureza)
                    locLisNatLinhaQuadroFinal_Subtrair.RemoveAll(Function(y) y Is natureza)
                Next

                ' Every analytic line visited gets an add entry, even an empty one, which is what
                ' lets the while loop's count reach its end condition.
                locDicListaAtualizadaNatureza.Add(locDetLinhaQuadro.Key, locLisNatLinhaQuadroFinal)
                ' An empty subtract list is not stored, so the builders' ContainsKey check gives
                ' such a line an empty subtract list.
                If locLisNatLinhaQuadroFinal_Subtrair.Count > 0 Then
                    locDicListaAtualizadaNatureza_Subtrair.Add(locDetLinhaQuadro.Key, locLisNatLinhaQuadroFinal_Subtrair)
                End If
            Next
        End While

    End Sub


End Class
