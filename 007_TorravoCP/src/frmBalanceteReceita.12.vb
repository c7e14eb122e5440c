' Prints the header, the column titles and the closing comments of the revenue trial-balance
' report as fixed 132-column text lines, each built with supMontaLinha and sent with
' supImprimeLinha. The two title routines, one for the daily layout and one for the monthly or
' period layout, share form-level state: the line buffer locLinha, the flags locImprimeValores and
' locImprimiuAnalitica, the current rows of snpRelatorio and snpAcumulado, and the totals to
' print. Whenever glbSaltouPagina is set around a print, they call ImprimeCabecalho so the new
' page gets the header again. ImprimeComentarioFinal checks glbLinhasRestantes and emits a form
' feed when too few lines remain for the comments.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the page header: the managing unit, column titles chosen by report type and period,
    ''' an optional restitution subtitle and, when grouping by resource source, the current source
    ''' and application code.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        ' Blank 132-character buffer; text is placed into it by column, so every header line keeps
        ' the report's fixed width.
        Dim locLinha As String = String6(132, " ")
        Dim locLinhaTitulo As String

        'imprimindo o codigo e a descricao da unidade gestora
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 50, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        ' The daily layout has columns for the day, up to the day and the year; any other option
        ' gets the month or period layout, which ends in a difference column.
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            locLinhaTitulo = "      Receita                     Descrição           Previsto Liquído    Arrecadado no Dia           ate o Dia              no Ano"
            supImprimeLinha(locLinhaTitulo, "<N>")
        Else
            ' When the two masked date fields hold the same number the titles say "no Mês",
            ' otherwise "Período": 3 and 3 gives the month title, 1 and 3 the period one.
            If Val(mskdtMes.Text) = Val(mskdtDia.Text) Then
                locLinhaTitulo = "      Receita                     Descrição           Previsto Liquído    Arrecadado no Mês   Arrecadado no Ano           Diferenca"
                supImprimeLinha(locLinhaTitulo, "<N>")
            Else
                locLinhaTitulo = "      Receita                     Descrição           Previsto Liquído    Arrecadado Período   Arrecadado no Ano           Diferenca"
                supImprimeLinha(locLinhaTitulo, "<N>")
            End If
        End If

        ' This second title row lines up with the restitution values that imprimeLinhaTituloMensal
        ' places at columns 72, 92 and 112.
        If DirectCast(chkListarRestituicao, VB6CheckBox).Value = CheckBoxConstants.vbChecked Then
            If Val(mskdtMes.Text) = Val(mskdtDia.Text) Then
                locLinhaTitulo = "                                                                          Restituído no Mês   Restituído no Ano    Rec. Líq. no Ano"
                supImprimeLinha(locLinhaTitulo, "<N>")
            Else
                locLinhaTitulo = "                                                                         Restituído Período   Restituído no Ano    Rec. Líq. no Ano"
                supImprimeLinha(locLinhaTitulo, "<N>")
            End If
        End If

        supImprimeLinha(locLinha, "")

        ' The source code is right-aligned in 6 columns and its description word-wrapped from
        ' column 7; with application grouping, the code for AplicacaoAnterior follows, or "Não
        ' Informado" when it is zero.
        If PorFonteRecurso = True Then
            supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso, 0, 0), 6, "D", 1)
            supImprimeLinha(locLinha, "<CR>")
            funWordWrapString((funBuscaFonteRecurso(locFonteRecurso, False, False, 0, "")), 7, True, True)
            If PorCodigoAplicacao = True Then
                If AplicacaoAnterior <> 0 Then
                    subMontaColunaCodAplicacao(locLinha, New Decimal(fugRetornaCdAplicacaoID(AplicacaoAnterior)), 7, 100, 1, 2, 0, 132)
                Else
                    locLinhaTitulo = "              Não Informado"
                    supImprimeLinha(locLinhaTitulo, "")
                End If
                supImprimeLinha(locLinha, "<N>")
            End If
            supImprimeLinha(locLinha, "")
        End If

    End Sub

    ''' <summary>
    ''' Prints up to three configured comment lines after the report body, all starting at one
    ''' column chosen from the longest comment; nothing is printed when all three are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locNumeroMaxCaract As Short
        Dim locInicio As Short
        Dim linha As String
        Dim locPular As Short

        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then
            ' NumeroLinhasSalto blank lines separate the comments from the body; zero skips none.
            For locPular = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                linha = " "
                supImprimeLinha(linha)
            Next

            'vendo qual eh o comentario maior, uma vez q o numero de linhas para o comenatrio eh de acordo com o maior 
            locNumeroMaxCaract = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            ' The longest right-trimmed comment decides the start column, so all three lines begin
            ' at the same position.
            locNumeroMaxCaract = If(locNumeroMaxCaract > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locNumeroMaxCaract, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locNumeroMaxCaract = If(locNumeroMaxCaract > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locNumeroMaxCaract, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

            'verificando em que posicao tera q comecar a imprimir o comentario para centraliza-lo
            locInicio = 1 + (6 - Int(locNumeroMaxCaract / 20)) * 10


            ' The start column moves left by 10 for every 20 characters of the longest comment: 45
            ' characters gives Int(2.25)=2 and column 1+(6-2)*10=41, 120 or more gives column 1,
            ' under 20 gives column 61.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                'Portanto, caso estejam 3 linhas todas preenchidas
                If glbLinhasRestantes < 3 Then 'quebrar pagina
                    ' Character 12 is a form feed, starting a new page when fewer lines remain
                    ' than needed: three when comments 2 and 3 are both filled, two when only
                    ' comment 2 is.
                    linha = Chr6(CShort(12))
                    supImprimeLinha(linha)
                End If
            Else
                If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then 'precisa de 2 linhas no minimo
                    If glbLinhasRestantes < 2 Then 'quebrar pagina
                        linha = Chr6(CShort(12))
                        supImprimeLinha(linha)
                    End If
                End If
            End If


            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                'imprimindo o comentario 1
                locLinha = String6(132, " ")
                ' Leading spaces kept by RTrim but removed by Trim become an offset: "  Obs" has
                ' RTrim length 5 and Trim length 3, so it starts two columns after locInicio and
                ' keeps its own indentation.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locInicio + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha)
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                'imprimindo o comentario 2
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locInicio + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha)
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                'imprimindo o comentario 3
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locInicio + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the natureza code and description title for the current snpRelatorio row in the daily
    ''' layout and, when locImprimeValores is set, the previsto, day, month and year values on the
    ''' line of the last description piece.
    ''' </summary>
    Private Sub imprimeLinhaTituloDiario()

        Dim locLinhaTituloNatureza As String = ""
        Dim locLinhaTituloDescricao As String = ""

        Dim locBuscar As Short
        Dim posicaoFinal As Short
        Dim o As Short
        Dim locNivel8ContaRedutora As Short

        ' When both flags are set, the line already built in locLinha is printed before the title
        ' is placed into it.
        If locImprimiuAnalitica And locImprimeValores Then
            supImprimeLinha(locLinha)
        End If

        locImprimiuAnalitica = False

        ' -1 is True for this Short flag; it drops to 0 when the accumulated row's natureza
        ' differs from the report row, turning off the reduced-account handling below. At EOF it
        ' stays -1.
        locNivel8ContaRedutora = -1

        'Verifica se é a mesma natureza de receita para não imprimir duas vezes  
        If Not snpAcumulado.EOF Then
            If Not (snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value) Then
                locNivel8ContaRedutora = 0
            End If
        End If


        ' With FUNDEF not separated and ContaRedutora equal to 2, the code shown is the one
        ' returned by fugTrocaNivelCdNaturezaReceitaDespesa with arguments 1 and 9.
        If DirectCast(chkFUNDEFSeparado, VB6CheckBox).Value = CheckBoxConstants.vbUnchecked And snpAcumulado("ContaRedutora").Value = 2 And locNivel8ContaRedutora Then
            locLinhaTituloNatureza = fugTrocaNivelCdNaturezaReceitaDespesa(snpRelatorio("cdNaturezaReceita").Value, 1, 9)
        Else
            locLinhaTituloNatureza = snpRelatorio("cdNaturezaReceita").Value
        End If

        If IsNull(snpRelatorio("dsCatEconomica").Value) Then
            locLinhaTituloDescricao = "Categoria Não Cadastrada"
        Else
            locLinhaTituloDescricao = Trim(snpRelatorio("dsCatEconomica").Value)
        End If


        If DirectCast(chkFUNDEFSeparado, VB6CheckBox).Value = CheckBoxConstants.vbUnchecked And snpAcumulado("ContaRedutora").Value = 2 And locNivel8ContaRedutora Then
            ' A failed query resets the mouse pointer and leaves without printing the title. A
            ' found row replaces the description with the detailed one and puts the raw code back,
            ' so the converted code survives only when the view returns no row.
            glbSQL = "select *  from DATAVIEW_NATUREZA_RECEITA WHERE QCE.cdNaturezaReceita = " & snpRelatorio("cdNaturezaReceita").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Recordset, glbPlataforma, snpCategoria) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Else
                If snpCategoria.EOF = False Then
                    locLinhaTituloDescricao = Trim(snpCategoria("dsDetalhadaNaturezaReceita").Value)
                    locLinhaTituloNatureza = snpRelatorio("cdNaturezaReceita").Value
                End If
            End If
            snpCategoria.Close()
        End If

        supMontaLinha(locLinha, locLinhaTituloNatureza, 36, "E", 1)
        'a comparacao esta tendo q ser feita aqui pq na mascara da funcao nao existe como tirar os separdores se eles estiverem desse jeito
        If (locNivel8 And Len6(locLinhaTituloDescricao) < 10) Or (Not locNivel8 And Len6(locLinhaTituloDescricao) < 10) Then
            supMontaLinha(locLinha, Microsoft.VisualBasic.Left(Trim(locLinhaTituloDescricao), 26), 26, "E", 45)
        Else
            locBuscar = 1
            posicaoFinal = 0
            ' Each pass looks at a 38-character window from locBuscar and scans back from its end
            ' for a space, a period or the end of the text. Example: 50 characters with a space at
            ' 30 gives a first piece of 29, which is printed; from 31 the scan stops at once past
            ' the end, and the last 20 characters stay in locLinha.
            Do While posicaoFinal <= Len6(locLinhaTituloDescricao)
                posicaoFinal = locBuscar + 38
                For o = posicaoFinal To 1 Step -1
                    If Mid(locLinhaTituloDescricao, o, 1) = " " Or Mid(locLinhaTituloDescricao, o, 1) = "" Or Mid(locLinhaTituloDescricao, o, 1) = "." Then
                        Exit For
                    End If
                Next
                ' When no break lies at or after locBuscar, a fixed 38-character cut from the
                ' start of the description is placed and wrapping stops.
                If o - locBuscar < 0 Then
                    supMontaLinha(locLinha, Microsoft.VisualBasic.Left(locLinhaTituloDescricao, 38), 38, "E", 35)
                    Exit Do
                Else
                    supMontaLinha(locLinha, Mid(locLinhaTituloDescricao, locBuscar, o - locBuscar), o - locBuscar, "E", 35)
                End If
                ' Only pieces with more text after them are printed here; the last one stays in
                ' locLinha so the values can share its line.
                If posicaoFinal <= Len6(locLinhaTituloDescricao) Then
                    supImprimeLinha(locLinha)
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    locLinha = String6(132, " ")
                End If
                locBuscar = o + 1
            Loop
        End If

        ' Values are right-aligned in 20-column fields at 51, 72, 92 and 112; clearing the flag
        ' keeps them from printing again under the next title.
        If locImprimeValores Then
            supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)

            locImprimeValores = False

        End If

        ' An earlier print in this routine may already have jumped the page, so the header goes
        ' out before this line.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        supImprimeLinha(locLinha)

        'tem q folgar a verificacao aqui novamente senao ela nao imprime o cabecalho para o caso de nao ter mais analiticas a imprimir
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

    End Sub

    ''' <summary>
    ''' Monthly or period counterpart of imprimeLinhaTituloDiario: code in 29 columns, description
    ''' in 26-column pieces, then previsto, month, year and the difference, plus an optional
    ''' restitution row.
    ''' </summary>
    Private Sub imprimeLinhaTituloMensal()

        Dim locLinhaTituloNatureza As String = ""
        Dim locLinhaTituloDescricao As String = ""
        Dim locDif As Decimal

        Dim locDescricaoMenor As clsContainer

        If locImprimiuAnalitica = True And locImprimeValores = True Then
            supImprimeLinha(locLinha)
        End If

        locImprimiuAnalitica = False

        ' Stays True when snpAcumulado is at EOF or on the same natureza; when False, the
        ' converted code and the view lookup are skipped.
        Dim NaoExisteNivel8 As Boolean = True

        If Not snpAcumulado.EOF Then
            If Not (snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value) Then
                NaoExisteNivel8 = False
            End If
        End If

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If


        If DirectCast(chkFUNDEFSeparado, VB6CheckBox).Value = CheckBoxConstants.vbUnchecked And snpAcumulado("ContaRedutora").Value = 2 And NaoExisteNivel8 = True Then
            locLinhaTituloNatureza = fugTrocaNivelCdNaturezaReceitaDespesa(snpRelatorio("cdNaturezaReceita").Value, 1, 9)
        Else
            locLinhaTituloNatureza = snpRelatorio("cdNaturezaReceita").Value
        End If


        If IsNull(snpRelatorio("dsCatEconomica").Value) Then
            locLinhaTituloDescricao = "Categoria Não Cadastrada"
        Else
            locLinhaTituloDescricao = Trim(snpRelatorio("dsCatEconomica").Value)

        End If


        ' This lookup tests ContaRedutora on snpRelatorio, while the code choice above tests it on
        ' snpAcumulado. A found row replaces only the description, so the converted code stays.
        If DirectCast(chkFUNDEFSeparado, VB6CheckBox).Value = CheckBoxConstants.vbUnchecked And snpRelatorio("ContaRedutora").Value = 2 And NaoExisteNivel8 = True Then
            glbSQL = "select *  from DATAVIEW_NATUREZA_RECEITA WHERE QCE.cdNaturezaReceita = " & snpRelatorio("cdNaturezaReceita").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Recordset, glbPlataforma, snpCategoria) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Else
                If snpCategoria.EOF = False Then
                    locLinhaTituloDescricao = Trim(snpCategoria("dsNaturezaReceita").Value)
                End If
            End If
            snpCategoria.Close()
        End If

        supMontaLinha(locLinha, locLinhaTituloNatureza, 29, "E", 1)

        ' fugQuebraTextoLinhas fills a container with one 26-column piece per record in the
        ' "Linha" field. Each piece starts two columns after the code's length, so a 10-character
        ' code puts them at column 12.
        fugQuebraTextoLinhas(locLinhaTituloDescricao, 26, locDescricaoMenor)
        locDescricaoMenor.MoveFirst()
        supMontaLinha(locLinha, locDescricaoMenor.FieldByName("Linha").AsString, 26, "E", Len6(locLinhaTituloNatureza) + 2)
        If locDescricaoMenor.Count > 1 Then   'usado para reduzir linhas brancas
            supImprimeLinha(locLinha)
            locDescricaoMenor.MoveNext()
            While locDescricaoMenor.EOF = False
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, locDescricaoMenor.FieldByName("Linha").AsString, 26, "E", Len6(locLinhaTituloNatureza) + 2)
                locDescricaoMenor.MoveNext()
                ' The last piece is held back when values are pending, so it shares a line with
                ' them; otherwise it is printed here.
                If Not locDescricaoMenor.EOF Then
                    supImprimeLinha(locLinha)
                ElseIf Not locImprimeValores Then
                    supImprimeLinha(locLinha)
                End If

            End While

        End If

        locDescricaoMenor = Nothing

        If locImprimeValores = True Then
            supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
            supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            ' The difference is the year value minus previsto: previsto 1000 and year 1200 gives
            ' 200, and a shortfall comes out negative.
            locDif = locVlAno - locvlPrevisto
            supMontaLinha(locLinha, Format6(locDif, "####,###,###,##0.00", 0, 0), 20, "D", 112)


            If DirectCast(chkListarRestituicao, VB6CheckBox).Value = CheckBoxConstants.vbChecked Then
                'Rotina para quebrar as paginas
                If glbLinhasRestantes < 2 Then
                    Dim linha As String = Chr6(CShort(12))
                    supImprimeLinha(linha)
                    ImprimeCabecalho()
                End If
            End If

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If


            ' The value line is printed first; the restitution values for month, year and net
            ' revenue then go at 72, 92 and 112 for the line below.
            If DirectCast(chkListarRestituicao, VB6CheckBox).Value = CheckBoxConstants.vbChecked Then
                supImprimeLinha(locLinha)
                supMontaLinha(locLinha, Format6(locVlRestituidoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                supMontaLinha(locLinha, Format6(locVlRestituidoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                supMontaLinha(locLinha, Format6(locVlReceitaLiquida, "####,###,###,##0.00", 0, 0), 20, "D", 112)
            End If

            locImprimeValores = False

        End If

        ' A line holding only spaces is not printed.
        If Len6(Trim(locLinha)) > 0 Then
            supImprimeLinha(locLinha)
        End If
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

    End Sub


End Class
