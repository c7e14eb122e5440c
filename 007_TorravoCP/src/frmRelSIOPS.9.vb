' Two report routines of the frmRelSIOPS form write expense sections to an Excel sheet from
' category-coded rows. Each one follows the same order: reset the running totals, create and load
' a temporary table, open a forward-only recordset into snpAcumulado from fugRetornaSQL, stop on
' an open failure or an empty result, start printing and size the columns, write the rows, then
' print the closing totals through subImprimeTotalLiquido. They share form-level state:
' snpAcumulado, the row cursor glfLinhaXLS, and the flags glbRelatorioCancelado and
' glbSaltouPagina, which are checked so a cancelled run or a page break is handled between rows.
Imports GARMETIX.Financeira.Dominio.Servicos
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Servicos.Dados
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao


Imports DefinicoesIntegradora = GARMETIX.Financeira.CP.Aplicacao.Contador.Integradora.Common.Definicoes
Imports GARMETIX.Financeira.PL.Aplicacao.Contador.Integradora.SIEXr2018
Imports GARMETIX.Financeira.FM.Dominio
Imports System.Runtime.CompilerServices
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Writes one sheet row per category record, with eight columns: the formatted code, the
    ''' description and six amounts. Top-level rows are bold and grey, and their amounts are summed
    ''' into the section totals.
    ''' </summary>
    Private Sub subImprimeDespesasSaneamento()

        'Declaração de Variáveis
        Dim locCategoriaDetalhada As String
        Dim locCategoriaAnalitica As String
        ' Used only as a flag. It stays 0 unless the stripped expense mask is longer than 10
        ' characters, in which case it is set to -1. CBool later turns it into the choice between
        ' the two code layouts.
        Dim locQualificador As Decimal
        Dim locIncluirLinha As Boolean

        locCategoriaAnalitica = ""
        locCategoriaDetalhada = ""

        'Inicializa variáveis    
        locTotalPrevisto = 0
        locTotalPrevistoAtualizado = 0
        locTotalRealizado = 0

        Dim lcMascaraDespesa As String = supTiraMascara(glbMascaraDespesa)
        If Len6(lcMascaraDespesa) > 10 Then
            locQualificador = -1
        End If

        'Cria tabela temporária nas contas contábeis selecionadas
        If (funCriaTabelaTemp(False)) Then
            'Carrega tabela temporária nas contas contábeis selecionadas
            subCarregaTabelaTempProximo(True, False, False)

        Else
            ' A failure here only shows a message. Execution still goes on to open the query.
            supSMsgBox("Ocorreu um erro ao criar tabela temporária!", vbInformation)

        End If

        ' If the recordset can't be opened, the busy cursor is restored and the routine returns
        ' without printing anything.
        If Not supCreateRecordset(fugRetornaSQL(3, False), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.skTPForwardOnly, glbPlataforma, snpAcumulado) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpAcumulado.EOF Then
            ' An empty result is reported and marks the report as cancelled, so nothing further is
            ' printed for it.
            supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        subInicializaImpressao()

        ' subInicializaImpressao may set the cancel flag, so it is checked again before any column
        ' is touched.
        If glbRelatorioCancelado Then Exit Sub

        'Formata as colunas do excel
        supXLSAjustaColuna(1, 15)
        ' Column 1 holds the code, column 2 the description, and columns 3 to 8 the six amounts in
        ' the order they are written below.
        supXLSAjustaColuna(2, 25)
        supXLSAjustaColuna(3, 18)
        supXLSAjustaColuna(4, 18)
        supXLSAjustaColuna(5, 18)
        supXLSAjustaColuna(6, 18)
        supXLSAjustaColuna(7, 18)
        supXLSAjustaColuna(8, 18)

        Do While Not snpAcumulado.EOF
            ' The cancel flag is checked on each row, so a cancellation stops output between
            ' records.
            If glbRelatorioCancelado Then Exit Do

            'Se saltou página
            If glbSaltouPagina Then
                subImprimeCabecalho
            End If

            ' Armazena quebras administrativas
            If snpAcumulado.EOF Then Exit Do

            ' Levels 1 to 4 are concatenated as they come, while levels 5 to 8 are padded to two
            ' digits by Format6 with "00".
            locCategoriaPrincipal = snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & snpAcumulado("cdCategoriaNivel3").Value & snpAcumulado("cdCategoriaNivel4").Value & _
                Format6(snpAcumulado("cdCategoriaNivel5").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel8").Value, "00")

            locCategoria = snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & snpAcumulado("cdCategoriaNivel3").Value & snpAcumulado("cdCategoriaNivel4").Value & _
               Format6(snpAcumulado("cdCategoriaNivel5").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel8").Value, "00")

            If glbSaltouPagina Then
                subImprimeCabecalho
            End If

            If CBool(locQualificador) Then
                ' This is the long-mask layout. It reuses the same concatenation as locCategoria
                ' and masks it into groups of 4, 2, 2 and 4 characters.
                locCategoriaAnalitica = Format6(snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & snpAcumulado("cdCategoriaNivel3").Value & snpAcumulado("cdCategoriaNivel4").Value & _
                     Format6(snpAcumulado("cdCategoriaNivel5").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel8").Value, "00"), "&&&&.&&.&&.&&&&")

            Else
                ' This is the short layout, with levels 1 and 2 raw and levels 3 to 7 padded to
                ' two digits. For example, levels 3, 3, 90, 0, 0, 0, 0 give the 12 characters
                ' "339000000000". These fill the 12 placeholders as "3.3.90.00.00.00.00".
                locCategoriaAnalitica = Format6(snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & Format6(snpAcumulado("cdCategoriaNivel3").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel4").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel5").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00") & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00"), "&.&.&&.&&.&&.&&.&&")

            End If

            ' A missing description is replaced by a fixed text, so the cell is never left empty.
            If IsNull(snpAcumulado("dsCatDetalhada").Value) Then
                locCategoriaDetalhada = "Categoria não cadastrada"
            Else
                locCategoriaDetalhada = Trim(snpAcumulado("dsCatDetalhada").Value)
            End If

            locIncluirLinha = False
            ' A row counts as top level when level 1 is set and every lower level is zero. For
            ' example, levels 3, 0, 0, 0, 0, 0, 0, 0 qualify, but 3, 3, 0, 0, 0, 0, 0, 0 do not.
            If snpAcumulado("cdCategoriaNivel1").Value <> 0 And _
                snpAcumulado("cdCategoriaNivel2").Value = 0 And _
                snpAcumulado("cdCategoriaNivel3").Value = 0 And _
                snpAcumulado("cdCategoriaNivel4").Value = 0 And _
                snpAcumulado("cdCategoriaNivel5").Value = 0 And _
                snpAcumulado("cdCategoriaNivel6").Value = 0 And _
                snpAcumulado("cdCategoriaNivel7").Value = 0 And _
                snpAcumulado("cdCategoriaNivel8").Value = 0 Then
                locIncluirLinha = True
            End If

            ' The same test picks both the style and the fill. Top-level rows get bold text with a
            ' light grey fill, and every other row is plain with no fill.
            supXLSImprimeCelula(locCategoriaAnalitica, glfLinhaXLS, 1, "E", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S")
            supXLSImprimeCelula(locCategoriaDetalhada, glfLinhaXLS, 2, "E", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S")
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            ' Each amount cell is right-aligned with a variable numeric format, and then gets its
            ' own border from its column to glfNrColunaFinalXLS.
            supXLSImprimeCelula(snpAcumulado("vlDotacaoInicial"), glfLinhaXLS, 3, "D", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S", XL_FORMATO.skVLnVariavel)
            supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, glfNrColunaFinalXLS)

            supXLSImprimeCelula(snpAcumulado("vlDotacaoAtualizada"), glfLinhaXLS, 4, "D", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S", XL_FORMATO.skVLnVariavel)
            supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, glfNrColunaFinalXLS)

            supXLSImprimeCelula(snpAcumulado("vlDespesaEmpenhada"), glfLinhaXLS, 5, "D", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S", XL_FORMATO.skVLnVariavel)
            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, glfNrColunaFinalXLS)

            supXLSImprimeCelula(snpAcumulado("vlDespesaLiquidada"), glfLinhaXLS, 6, "D", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S", XL_FORMATO.skVLnVariavel)
            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, glfNrColunaFinalXLS)

            supXLSImprimeCelula(snpAcumulado("vlDespesaPaga"), glfLinhaXLS, 7, "D", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S", XL_FORMATO.skVLnVariavel)
            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, glfNrColunaFinalXLS)

            supXLSImprimeCelula(snpAcumulado("vlDespesaProximoExercicio"), glfLinhaXLS, 8, "D", , If(locIncluirLinha = True, XL_ESTILO.skTPNegrito, XL_ESTILO.skTPSemNegrito), , , If(locIncluirLinha = True, enuIndiceCores.vbCodCinzaClaro, enuIndiceCores.vbCodSemCor), "S", XL_FORMATO.skVLnVariavel)
            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, glfNrColunaFinalXLS)


            ' PulaLinha advances the sheet row. Without it, the next record would overwrite this
            ' one.
            PulaLinha(1)

            ' Only top-level rows feed the section totals, so the totals are the sums of the
            ' top-level rows alone. A null amount counts as 0.
            If snpAcumulado("cdCategoriaNivel1").Value > 0 And _
                    snpAcumulado("cdCategoriaNivel2").Value = 0 And _
                    snpAcumulado("cdCategoriaNivel3").Value = 0 And _
                    snpAcumulado("cdCategoriaNivel4").Value = 0 And _
                    snpAcumulado("cdCategoriaNivel5").Value = 0 And _
                    snpAcumulado("cdCategoriaNivel6").Value = 0 And _
                    snpAcumulado("cdCategoriaNivel7").Value = 0 And _
                    snpAcumulado("cdCategoriaNivel8").Value = 0 Then
                locTotalDotacaoInicial += If(IsNull(snpAcumulado("vlDotacaoInicial").Value), 0, snpAcumulado("vlDotacaoInicial").Value)
                locTotalDotacaoAtualizada += If(IsNull(snpAcumulado("vlDotacaoAtualizada").Value), 0, snpAcumulado("vlDotacaoAtualizada").Value)
                locTotalDespesaEmpenhada += If(IsNull(snpAcumulado("vlDespesaEmpenhada").Value), 0, snpAcumulado("vlDespesaEmpenhada").Value)
                locTotalDespesaLiquidada += If(IsNull(snpAcumulado("vlDespesaLiquidada").Value), 0, snpAcumulado("vlDespesaLiquidada").Value)
                locTotalDespesaPaga += If(IsNull(snpAcumulado("vlDespesaPaga").Value), 0, snpAcumulado("vlDespesaPaga").Value)
                locTotalDespesaOrcadaAnoMais1 += If(IsNull(snpAcumulado("vlDespesaProximoExercicio").Value), 0, snpAcumulado("vlDespesaProximoExercicio").Value)
            End If

            ' The recordset is forward-only, and this is the only place the loop advances it.
            snpAcumulado.MoveNext()
        Loop

        PulaLinha(1)

        ' Se saltou página
        If glbSaltouPagina Then
            subImprimeCabecalho
        End If

        ' The closing totals are printed after the loop and after any pending page header.
        subImprimeTotalLiquido(True, False)

        ' The busy cursor is restored here only when the run was not cancelled.
        If Not glbRelatorioCancelado Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

    End Sub

    ''' <summary>
    ''' Writes the municipal expense section in groups by subfunction. For each code from 1 to 3, it
    ''' first totals that subfunction and then prints its rows, with a final pass for code 9.
    ''' </summary>
    Private Sub subImprimeDespesasMunicipaisSubfuncao()

        'Declaração de Variáveis
        Dim locCodSubfuncao As Short

        'Inicializa variáveis    
        locTotalPrevisto = 0
        locTotalPrevistoAtualizado = 0
        locTotalRealizado = 0

        Dim lcMascaraDespesa As String = supTiraMascara(glbMascaraDespesa)
        Dim lcQualificador As Integer = 1
        ' The mask length replaces the initial value of 1.
        lcQualificador = Len6(lcMascaraDespesa)

        'Cria tabela temporária nas contas contábeis selecionadas
        If (funCriaTabelaTemp(True)) Then
            'Carrega tabela temporária nas contas contábeis selecionadas
            subCarregaTabelaTempProximo(True, True, False)

        Else
            supSMsgBox("Ocorreu um erro ao criar tabela temporária!", vbInformation)

        End If

        ' This section uses query 1. The temporary table it reads from was created with True
        ' rather than False.
        If Not supCreateRecordset(fugRetornaSQL(1, False), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.skTPForwardOnly, glbPlataforma, snpAcumulado) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpAcumulado.EOF Then
            supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        subInicializaImpressao()

        If glbRelatorioCancelado Then Exit Sub

        'Formata as colunas do excel
        supXLSAjustaColuna(1, 8)
        ' Column 1 is narrower and column 2 wider than in the sanitation section. Columns 3 to 8
        ' keep the same width of 18.
        supXLSAjustaColuna(2, 32)
        supXLSAjustaColuna(3, 18)
        supXLSAjustaColuna(4, 18)
        supXLSAjustaColuna(5, 18)
        supXLSAjustaColuna(6, 18)
        supXLSAjustaColuna(7, 18)
        supXLSAjustaColuna(8, 18)

        If glbRelatorioCancelado Then Exit Sub

        'Se saltou página
        If glbSaltouPagina Then
            subImprimeCabecalho
        End If

        ' This check stops an empty recordset from reaching the subfunction passes.
        If snpAcumulado.EOF Then Exit Sub

        'Realiza a quebra por subfuncao
        For locCodSubfuncao = 1 To 3

            ' The recordset is rewound before each pass. Every subfunction then starts from the
            ' first record, wherever the previous pass left the cursor.
            snpAcumulado.MoveFirst()

            If Not snpAcumulado.EOF Then

                ' The totals for a subfunction are computed before its rows are printed.
                subTotalizaSubFuncao(locCodSubfuncao)

                ' The recordset is rewound again because the totalling pass may have moved the
                ' cursor.
                snpAcumulado.MoveFirst()

                If Not snpAcumulado.EOF Then
                    subImprimeLinhasSubFuncao(locCodSubfuncao)
                End If

            End If

        Next

        snpAcumulado.MoveFirst()
        ' After the three passes, the recordset is rewound once more for a final pass with code 9.
        subImprimeLinhasSubFuncao(9)

        ' Se saltou página
        If glbSaltouPagina Then
            subImprimeCabecalho
        End If

        ' The second argument is True here, while the sanitation section passes False.
        subImprimeTotalLiquido(True, True)

        If Not glbRelatorioCancelado Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

    End Sub

End Class
