' Builds and prints a lotação summary report for the integration month and year taken from
' mskdtDe, followed by a summary per verba (event). It first loads lookup text: class subtitles
' indexed by code and, per record type, "@"-joined group level descriptions. It then opens two
' recordsets ordered by cdLotacao. snpControleQuebra lists the organogram lotações used for level
' breaks, and snpWork holds summed vlLotacao values per lotação, event, category and expense type.
' The main loop advances snpControleQuebra in step with snpWork. It feeds level totals into
' locTabNiveis through Analisar_Quebra_De_Nivel and event totals into locTabEventos, which drive
' the final page. glbSQL, glbSnapShot, glbParametro and glbParametro1 are shared scratch values
' that each step overwrites.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUERROS
Imports GP.Comum.modComum
Imports GP.Comum.modGPLIB

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase

#Region " Rotinas Não Geradas "

    ''' <summary>
    ''' Every early stop except a failed main query jumps to Final, so the hourglass set at the
    ''' start is restored on those paths.
    ''' </summary>
    Private Sub ImprimeRelatorio1()

        Dim locEvento As Short
        Dim locSubTituloClasse() As String
        Dim locSubTituloClasse1() As String
        Dim locSubTituloClasse2() As String
        ' Only its Value is read, when the report header is built: "N" adds the "<SR>" tag.
        Dim locCodigoQuebra As New VB6FixedString(2)
        Dim locWhere As String = ""
        Dim locUltimaTotalizacao As String = ""
        Dim locTipoDespesaAnterior As String = ""
        Dim locCategoriaEconomicaAnterior As String = ""
        ' -1 marks a new lotação or category, so the next printed row gets the full
        ' category-plus-lotação-name line. It is set to 0 once that line is written.
        Dim locInicioTipoD As Short
        ' Declared Short but used as a flag for whether any lotação condition was appended to the
        ' OR group.
        Dim locSinal As Short
        Dim locIndice As Short
        Dim locIndice2 As Short
        Dim locTamanhoMascaraNivel As Short

        ' Grand totals are used twice: first for rows matching no obligation type in the lotação
        ' section, then reset and rebuilt from locTabEventos for the verba summary.
        Dim locTotalGeralLancCredito As Double
        Dim locTotalGeralLancDebito As Double

        ' Indexed by cdTpRegistro (0 to 10). Each slot holds level descriptions joined with "@" in
        ' level order.
        Dim locSubTitulosGrupos() As String
        Dim locCodigoObjGrupos As Short

        ' The pointer is set back to default at Final.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Codigos de Classe de despesa
        glbSQL = "Select * from ICEstruturaLancamentoCodigo"
        ' Level 2 codes of the lançamento structure for integration type 1, limited to the period
        ' typed in mskdtDe.
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 2"
        glbSQL = glbSQL & "   and nrMesExercicio =" & Month(CDate(mskdtDe.FormattedText))
        glbSQL = glbSQL & "   and nrAnoExercicio =" & Year(CDate(mskdtDe.FormattedText))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
        End If
        ' The array is sized to the record count and indexed directly by cdCodigoNivel. For
        ' example, three rows coded 1, 2 and 3 fill indices 1 to 3 and leave index 0 empty, so
        ' codes must not exceed the count.
        ReDim locSubTituloClasse(0)
        If glbSnapShot.RecordCount > 0 Then ReDim locSubTituloClasse(glbSnapShot.RecordCount)
        Do While Not glbSnapShot.EOF
            locSubTituloClasse(glbSnapShot.Fields("cdCodigoNivel").Value) = glbSnapShot.Fields("dsCodigoNivel").Value

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        'Subtitulo do Grupo
        ReDim locSubTitulosGrupos(10)
        ' Joins each registration type to the description of each of its levels. The ORDER BY
        ' makes descriptions concatenate in level order per type.
        glbSQL = "SELECT cdtpRegistro, ICESTRUTURALANCAMENTORegistro.cdNivelEstruturaLancamento, dsNivelEstruturaLancamento FROM ICESTRUTURALANCAMENTORegistro, ICESTRUTURALANCAMENTO"
        'Para integração Credito Pessoal QUANDO ENTRE COM OS PRIMEIROS NIVEIS, TROCAR 1 POR 2
        glbSQL = glbSQL & " Where ICESTRUTURALANCAMENTORegistro.cdTipoIntegracao = 1"
        glbSQL = glbSQL & " And ICESTRUTURALANCAMENTORegistro.nrAnoExercicio = " & Year(CDate(mskdtDe.FormattedText))
        glbSQL = glbSQL & " And ICESTRUTURALANCAMENTORegistro.nrMesExercicio = " & Month(CDate(mskdtDe.FormattedText))

        glbSQL = glbSQL & " And ICESTRUTURALANCAMENTO.cdTipoIntegracao = ICESTRUTURALANCAMENTORegistro.cdTipoIntegracao"
        glbSQL = glbSQL & " And ICESTRUTURALANCAMENTO.nrAnoExercicio = ICESTRUTURALANCAMENTORegistro.nrAnoExercicio"
        glbSQL = glbSQL & " And ICESTRUTURALANCAMENTO.nrMesExercicio = ICESTRUTURALANCAMENTORegistro.nrMesExercicio"
        glbSQL = glbSQL & " And ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento = ICESTRUTURALANCAMENTORegistro.cdNivelEstruturaLancamento"
        glbSQL = glbSQL & " ORDER BY cdtpRegistro,ICESTRUTURALANCAMENTORegistro.cdNivelEstruturaLancamento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then GoTo Final
        Do While Not glbSnapShot.EOF
            glbParametro = glbSnapShot.Fields("dsNivelEstruturaLancamento").Value
            ' For level 4, record types 3 and 4 get the fixed label "Despesa Extra" and type 5
            ' gets "Receita" instead of the stored description.
            If glbSnapShot.Fields("cdNivelEstruturaLancamento").Value = 4 Then
                Select Case glbSnapShot.Fields("cdTpRegistro").Value
                    Case 3
                        glbParametro = "Despesa Extra"
                    Case 4
                        glbParametro = "Despesa Extra"
                    Case 5
                        glbParametro = "Receita"
                End Select
            End If
            ' Each description is followed by "@". A type with levels "A" and "B" becomes "A@B@",
            ' which later splits into "A", "B" and a trailing empty element.
            locSubTitulosGrupos(glbSnapShot.Fields("cdTpRegistro").Value) &= glbParametro & "@"
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        locCodigoObjGrupos = -1

        'SELEÇÃO
        glbSQL = "SELECT * FROM ICLotacaoOrganograma WHERE ICLotacaoOrganograma.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
        glbSQL = glbSQL & " and nrAnoExercicio =" & Year(CDate(mskdtDe.FormattedText))
        glbSQL = glbSQL & " and nrMesExercicio =" & Month(CDate(mskdtDe.FormattedText))
        glbSQL = glbSQL & " AND ICLotacaoOrganograma.nrNivel <= " & dadosSelecaoFuncionario.nrNivelTotalizacao
        glbSQL = glbSQL & " ORDER BY cdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpControleQuebra) Then GoTo Final

        ' With no lotação to classify against, the report stops after a warning.
        If snpControleQuebra.EOF Then
            Call snpControleQuebra.Close()
            Call supSMsgBox("Não existe Lotação para classificação.", vbExclamation)
            GoTo Final
        End If

        ' locTamanhoMascaraNivel is the character count of the lotação code at the selection
        ' level: the mask trimmed to N levels with its mask characters removed. For filter "I"
        ' below the totalization level it uses nrNivelOrganograma; otherwise it uses one level
        ' deeper. A zero organogram level falls back to the totalization level.
        If dadosSelecaoFuncionario.nrNivelOrganograma < dadosSelecaoFuncionario.nrNivelTotalizacao And dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "I" Then
            locTamanhoMascaraNivel = Len6(supTiraMascara(supRetornaNNiveisMascara(locContainerICTipo.FieldByName("dsMascaraOrganograma").Value, If(dadosSelecaoFuncionario.nrNivelOrganograma = 0, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelOrganograma)), glbSQL))
        Else
            locTamanhoMascaraNivel = Len6(supTiraMascara(supRetornaNNiveisMascara(locContainerICTipo.FieldByName("dsMascaraOrganograma").Value, If(dadosSelecaoFuncionario.nrNivelOrganograma = 0, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelOrganograma + 1)), glbSQL))
        End If

        'Caso seja uma lotacao
        Me.LocTamanhoMascara = Len6(supTiraMascara(supRetornaNNiveisMascara(locContainerICTipo.FieldByName("dsMascaraOrganograma").Value, dadosSelecaoFuncionario.nrNivelTotalizacao), glbSQL))

        LocMascara = locContainerICTipo.FieldByName("dsMascaraOrganograma").Value

        Dim locNomeTabelaFunc As String = ""

        ' Both branches produce the same columns and ordering. This branch reads LocNomeTabela
        ' directly; the other first builds a work table of selected employees.
        If chkEmitePeloLocalContabilOrigem.Value = VBRUN.CheckBoxConstants.vbChecked Then

            glbSQL = "Select distinct ICLotacaoOrganograma.cdLotacao, nmLotacao, ICEvento.cdEvento, dsEvento," & LocNomeTabela & ".cdCategoriaEconomica,"
            glbSQL = glbSQL & " dsConta, " & LocNomeTabela & ".cdTipoDespesa, inRetificacao, tpNatureza, sum(vlLotacao) as vlLotacao "
            glbSQL = glbSQL & " FROM " & LocNomeTabela & ", ICLotacaoOrganograma, ICEvento "
            'Caso seja lotacao
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = False Then
                If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
                    glbSQL = glbSQL & " where ("
                    locSinal = False
                    For locIndice = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                        If dadosSelecaoFuncionario.SelecaoLotacao(locIndice) <> "" Then
                            'caso esteja totalizando filial
                            If LocInTotalFilial And dadosSelecaoFuncionario.nrNivelTotalizacao = 1 Then
                                glbSQL = glbSQL & " cdLotacao ='" & Replace(Format6(dadosSelecaoFuncionario.SelecaoLotacao(locIndice), "000", 0, 0), "'", "''") & "' or "
                                glbSQL = glbSQL & " substring(cdLotacao,1, " & locTamanhoMascaraNivel & ") ='" & Replace(Mid$(dadosSelecaoFuncionario.SelecaoLotacao(locIndice), 1, locTamanhoMascaraNivel), "'", "''") & "' or "
                            Else
                                glbSQL = glbSQL & " substring(ICLotacaoOrganograma.cdLotacao,1, " & locTamanhoMascaraNivel & ") ='" & Replace(Mid$(dadosSelecaoFuncionario.SelecaoLotacao(locIndice), 1, locTamanhoMascaraNivel), "'", "''") & "' or "
                            End If
                            locSinal = True
                        End If
                    Next
                    ' The closing term absorbs the trailing " or " left by the loop, so the group
                    ' stays valid SQL.
                    If locSinal Then
                        glbSQL = glbSQL & " ICLotacaoOrganograma.cdLotacao = '0')"
                    Else
                        glbSQL = Mid$(glbSQL, 1, Len6(glbSQL) - 7)
                    End If
                End If
            End If

            ' The lowercase "where" appended above decides whether the next condition starts the
            ' WHERE clause or extends it.
            If InStr(glbSQL, "where") = 0 Then
                glbSQL = glbSQL & " where"
            Else
                glbSQL = glbSQL & " and"
            End If
            glbSQL = glbSQL & " ICEvento.cdEvento = " & LocNomeTabela & ".cdVerba"
            glbSQL = glbSQL & " and ICLotacaoOrganograma.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
            ' A plain "O" selection lists rows at the chosen organogram level. Other options use
            ' the totalization level when the organogram level is 0.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = False Then
                glbSQL = glbSQL & " and nrNivel = " & dadosSelecaoFuncionario.nrNivelOrganograma
            Else
                glbSQL = glbSQL & " and nrNivel = " & If(dadosSelecaoFuncionario.nrNivelOrganograma = 0, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelOrganograma)
            End If
            ' Data rows are tied to organogram lotações by their first locTamanhoMascaraNivel code
            ' characters, not by equal codes.
            glbSQL = glbSQL & " and mid(ICLotacaoOrganograma.cdLotacao,1," & locTamanhoMascaraNivel & ") = mid(" & LocNomeTabela & ".cdLotacao,1," & locTamanhoMascaraNivel & ")"
            glbSQL = glbSQL & "   and ICEvento.nrAnoExercicio =" & Year(CDate(mskdtDe.FormattedText))
            glbSQL = glbSQL & "   and ICEvento.nrMesExercicio =" & Month(CDate(mskdtDe.FormattedText))
            glbSQL = glbSQL & "   and ICEvento.cdReferencia = 0"
            glbSQL = glbSQL & "   and ICLotacaoOrganograma.nrAnoExercicio =" & Year(CDate(mskdtDe.FormattedText))
            glbSQL = glbSQL & "   and ICLotacaoOrganograma.nrMesExercicio =" & Month(CDate(mskdtDe.FormattedText))
            ' Grouping sums vlLotacao per lotação, event, category, expense type, account,
            ' retificação and natureza. The main loop's change detection depends on the ORDER BY
            ' (lotação, expense type, category, event).
            glbSQL = glbSQL & " group BY "
            glbSQL = glbSQL & " ICLotacaoOrganograma.cdLotacao, nmLotacao, ICEvento.cdEvento, dsEvento," & LocNomeTabela & ".cdCategoriaEconomica,"
            glbSQL = glbSQL & " dsConta, " & LocNomeTabela & ".cdTipoDespesa, inRetificacao, tpNatureza"
            glbSQL = glbSQL & " ORDER BY ICLotacaoOrganograma.cdLotacao," & LocNomeTabela & ".cdTipoDespesa," & LocNomeTabela & ".cdCategoriaEconomica, ICEvento.cdEvento "

        Else
            ' The work table name carries the Timer6 value as six digits, for example 45123.4
            ' becomes "WorkSeleciona045123".
            locNomeTabelaFunc = "WorkSeleciona" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(locNomeTabelaFunc, dadosSelecaoFuncionario, False, False, False)
            glbSQL = "Select distinct ICLotacaoOrganograma.cdLotacao, "
            glbSQL = glbSQL & "  nmLotacao, ICEvento.cdEvento, dsEvento," & LocNomeTabela & ".cdCategoriaEconomica,"
            glbSQL = glbSQL & " dsConta, " & LocNomeTabela & ".cdTipoDespesa, inRetificacao, tpNatureza, sum(vlLotacao) as vlLotacao "
            glbSQL = glbSQL & " FROM " & LocNomeTabela & ", ICLotacaoOrganograma, ICEvento "
            ' Here the "except" option wraps the whole OR group in NOT instead of skipping the
            ' filter.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
                    glbSQL = glbSQL & " where "
                    If dadosSelecaoFuncionario.inSelecionaExceto = True Then
                        glbSQL = glbSQL & " NOT "
                    End If
                    glbSQL = glbSQL & " ( "
                    locSinal = False
                    For locIndice = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                        If dadosSelecaoFuncionario.SelecaoLotacao(locIndice) <> "" Then
                            'caso esteja totalizando filial
                            If LocInTotalFilial And dadosSelecaoFuncionario.nrNivelTotalizacao = 1 Then
                                glbSQL = glbSQL & " cdLotacao ='" & Replace(Format6(dadosSelecaoFuncionario.SelecaoLotacao(locIndice), "000", 0, 0), "'", "''") & "' or "
                                glbSQL = glbSQL & " substring(cdLotacao,1, " & locTamanhoMascaraNivel & ") ='" & Replace(Mid$(dadosSelecaoFuncionario.SelecaoLotacao(locIndice), 1, locTamanhoMascaraNivel), "'", "''") & "' or "
                            Else
                                glbSQL = glbSQL & " substring(ICLotacaoOrganograma.cdLotacao,1, " & locTamanhoMascaraNivel & ") ='" & Replace(Mid$(dadosSelecaoFuncionario.SelecaoLotacao(locIndice), 1, locTamanhoMascaraNivel), "'", "''") & "' or "
                            End If
                            locSinal = True
                        End If
                    Next
                    If locSinal Then
                        glbSQL = glbSQL & " ICLotacaoOrganograma.cdLotacao = '0')"
                    Else
                        glbSQL = glbSQL & "  Mid(glbSQL, 1, Len(glbSQL) - 7)"
                    End If
                End If
            End If
            If InStr(glbSQL, "where") = 0 Then
                glbSQL = glbSQL & " where"
            Else
                glbSQL = glbSQL & " and"
            End If
            glbSQL = glbSQL & " ICEvento.cdEvento = " & LocNomeTabela & ".cdVerba"
            glbSQL = glbSQL & " and ICLotacaoOrganograma.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = False Then
                glbSQL = glbSQL & " and nrNivel = " & dadosSelecaoFuncionario.nrNivelOrganograma
            Else
                glbSQL = glbSQL & " and nrNivel = " & If(dadosSelecaoFuncionario.nrNivelOrganograma = 0, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelOrganograma)
            End If
            glbSQL = glbSQL & " and mid(ICLotacaoOrganograma.cdLotacao,1," & locTamanhoMascaraNivel & ") = mid(" & LocNomeTabela & ".cdLotacao,1," & locTamanhoMascaraNivel & ")"
            glbSQL = glbSQL & "   and ICEvento.nrAnoExercicio =" & Year(CDate(mskdtDe.FormattedText))
            glbSQL = glbSQL & "   and ICEvento.nrMesExercicio =" & Month(CDate(mskdtDe.FormattedText))
            glbSQL = glbSQL & "   and ICEvento.cdReferencia = 0"
            glbSQL = glbSQL & "   and ICLotacaoOrganograma.nrAnoExercicio =" & Year(CDate(mskdtDe.FormattedText))
            glbSQL = glbSQL & "   and ICLotacaoOrganograma.nrMesExercicio =" & Month(CDate(mskdtDe.FormattedText))
            ' A non-except "M" selection appends the clause from funSQLSelecao. Its
            ' TMPSELECAOMATRICULA subquery is rewritten to also list the work table, so the clause
            ' can refer to it.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And dadosSelecaoFuncionario.inSelecionaExceto = False Then
                locWhere = modSELECAO.funSQLSelecao(locNomeTabelaFunc, dadosSelecaoFuncionario)
                locWhere = Replace(Mid(locWhere, 1), " cdMatricula FROM TMPSELECAOMATRICULA WHERE ", " TMPSELECAOMATRICULA.cdMatricula FROM TMPSELECAOMATRICULA," & locNomeTabelaFunc & " WHERE ", 1)
                glbSQL = glbSQL & locWhere
                locWhere = ""
            ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                glbSQL = glbSQL & " AND " & LocNomeTabela & ".cdLocalContabil = ICLotacaoOrganograma.CDLOCALCONTABIL "
            End If
            glbSQL = glbSQL & " group BY "
            glbSQL = glbSQL & " ICLotacaoOrganograma.cdLotacao, nmLotacao, ICEvento.cdEvento, dsEvento," & LocNomeTabela & ".cdCategoriaEconomica,"
            glbSQL = glbSQL & " dsConta, " & LocNomeTabela & ".cdTipoDespesa, inRetificacao, tpNatureza"
            glbSQL = glbSQL & " ORDER BY cdLotacao," & LocNomeTabela & ".cdTipoDespesa," & LocNomeTabela & ".cdCategoriaEconomica, ICEvento.cdEvento "
            ' The employee-table substitution is applied only for the non-except "M" selection
            ' that used the work table.
            If locNomeTabelaFunc <> "Funcionario" And Trim(locNomeTabelaFunc) <> "" And dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And dadosSelecaoFuncionario.inSelecionaExceto = False Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTabelaFunc, glbSQL)
            End If
        End If

        ' snpWork is the detail source walked by the main loop below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF Then
            Call supSMsgBox("Não existem dados para impressão!", vbExclamation)
            GoTo Final
        End If

        ' A 132-column line buffer. The "R" (retificação) flag sits at column 99/100, debit is
        ' right-aligned in 15 columns from 101, and credit in 15 columns from 118.
        locLinha = String6(132, " ")
        ' The header carries the company name, the typed period and the reference month. The
        ' angle-bracket tags are layout directives for supInicializaRelatorio.
        If Not supInicializaRelatorio(117, "<@ " & glbNomeEmpresa & "@>" & _
                                           "<@ Movimento: " & mskdtDe.Text & " - " & mskdtAte.Text & "@>" & _
                                           "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                           "<1/6>" & If(locCodigoQuebra.Value = "N", "<SR>", ""), Nothing) Then
            GoTo Final
        End If
        ' Chr(12) is a form feed, starting the lotação summary on a new page.
        Call supImprimeLinha(Chr6(CShort(12)), "")
        Call supMontaLinha(locLinha, "Resumo por Lotação", 50, "D", 1)
        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "R", 1, "D", 99)
        Call supMontaLinha(locLinha, "Débito", 15, "D", 101)
        Call supMontaLinha(locLinha, "Crédito", 15, "D", 118)
        Call supMontaLinha(locLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
        Call supImprimeLinha(locLinha, "")

        locTotalGeralLancCredito = 0
        locTotalGeralLancDebito = 0

        ' One slot per level from 0 to nrNivelTotalizacao. Slot 0 ("Geral") receives rows whose
        ' lotação is "0" and acts as the overall level.
        Call Redim6(locTabNiveis, 0, dadosSelecaoFuncionario.nrNivelTotalizacao)
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Geral"
        locTabNiveis(0).ValAnt = 0
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).Valor(1) = 0
        locTabNiveis(0).Valor(2) = 0
        locTabNiveis(0).reglidos = 0
        locImprimeCabecalho = True
        ' Primes break handling with the level of the first control lotação before any detail row
        ' is read.
        Call Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)

        ' Rows 1 to 5 of each column hold event code, accumulated value (as text), natureza,
        ' description and retificação. Column 0 is never used.
        Dim locTabEventos(5, 1) As Object

        Do While Not snpWork.EOF

            If Trim(snpWork.Fields("cdLotacao").Value) <> "0" Then
                ' Moves the control list forward until its code prefix equals the current row's,
                ' letting Analisar_Quebra_De_Nivel close each level passed. A totalization level
                ' of 0 skips the move, and so do rows with lotação "0".
                Do While Not (Strings.Left(Trim(snpControleQuebra.Fields("cdLotacao").Value), LocTamanhoMascara) = Strings.Left(Trim(snpWork.Fields("cdLotacao").Value), LocTamanhoMascara) _
                    Or dadosSelecaoFuncionario.nrNivelTotalizacao = 0)
                    snpControleQuebra.MoveNext()
                    Call Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)
                Loop
            End If

            ' Coming back from lotação "0" rows to a real lotação forces a fresh header.
            If Trim(locUltimaTotalizacao) = "0" And Trim(snpWork.Fields("cdLotacao").Value) <> "0" Then
                locImprimeCabecalho = True
            End If

            ' The first 13 code characters identify the last lotação seen. A longer code than the
            ' previous one forces a header, and any change resets locInicioTipoD so the full line
            ' is printed.
            If Mid(snpWork.Fields("cdLotacao").Value, 1, 13) <> locUltimaTotalizacao And Trim(snpWork.Fields("cdLotacao").Value) <> "0" Then
                If Len6(locUltimaTotalizacao) < Len6(snpWork.Fields("cdLotacao").Value) Then
                    locImprimeCabecalho = True
                End If
                locUltimaTotalizacao = Mid(snpWork.Fields("cdLotacao").Value, 1, 13)
                locInicioTipoD = -1

            End If

            ' A page break is issued only when a skip level is configured and LocSaltarPagina is
            ' set. The flag is cleared so the break happens once.
            If dadosSelecaoFuncionario.nrNivelSaltoPagina > 0 AndAlso LocSaltarPagina Then
                Call supImprimeLinha(Chr6(CShort(12)), "")
                LocSaltarPagina = False
                locImprimeCabecalho = True
            End If

            ' The header check runs around every printed line so a header can be emitted wherever
            ' output might cross a page.
            Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)

            ' On a new expense type, prints its subtitle from locSubTituloClasse, indexed by the
            ' type code, then a line of group labels.
            If locTipoDespesaAnterior <> snpWork.Fields("cdTipoDespesa").Value Then
                Call supImprimeLinha(locLinha, "")

                Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)

                If Trim(snpWork.Fields("cdTipoDespesa").Value) <> "" Then
                    Call supMontaLinha(locLinha, Mid(snpWork.Fields("cdTipoDespesa").Value, 1, 2) & "-" & locSubTituloClasse(snpWork.Fields("cdTipoDespesa").Value), 132, "E", 1)
                    Call supImprimeLinha(locLinha, "")
                End If
                ' A blank expense type skips the row completely, including its totals.
                If Trim(snpWork.Fields("cdTipoDespesa").Value) = "" Then GoTo proximo_registro

                ' Labels and account parts are paired by position, and a position is kept only
                ' when its account part is neither blank nor "0". With labels "Órgão@Unidade@" and
                ' dsConta "02@0@", only "Órgão " and "02 " remain. dsConta must split into at
                ' least as many parts as the labels.
                locSubTituloClasse1 = Split6(locSubTitulosGrupos(snpWork.Fields("cdTipoDespesa").Value), "@", -1, CompareMethod.Binary)
                locSubTituloClasse2 = Split6(snpWork.Fields("dsConta").Value, "@", -1, CompareMethod.Binary)

                glbParametro = ""
                glbParametro1 = ""
                For locIndice = 0 To UBound6(locSubTituloClasse1, 1)
                    If Trim(locSubTituloClasse2(locIndice)) <> "" And locSubTituloClasse2(locIndice) <> "0" Then
                        glbParametro = glbParametro & locSubTituloClasse1(locIndice) & " "
                        glbParametro1 = glbParametro1 & locSubTituloClasse2(locIndice) & " "
                    End If
                Next

                Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)

                ' The label line is cut to 98 characters so it stays left of the "R" column.
                Call supMontaLinha(locLinha, Mid(Trim(glbParametro), 1, 98), 98, "E", 1)

                If Trim(locLinha) <> "" Then Call supImprimeLinha(locLinha, "")

                Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)

                locTipoDespesaAnterior = snpWork.Fields("cdTipoDespesa").Value

            End If

            Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)

            ' A new category resets locInicioTipoD so the full line prints, and a blank category
            ' skips the row. The all-zero category code also forces the full line for every row.
            If locCategoriaEconomicaAnterior <> snpWork.Fields("cdCategoriaEconomica").Value Then
                Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)
                If Trim(snpWork.Fields("cdCategoriaEconomica").Value) <> "" Then
                    Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)
                End If
                If Trim(snpWork.Fields("cdCategoriaEconomica").Value) = "" Then GoTo proximo_registro

                locInicioTipoD = -1
                locCategoriaEconomicaAnterior = snpWork.Fields("cdCategoriaEconomica").Value
            ElseIf snpWork.Fields("cdCategoriaEconomica").Value = "000000000000" Then
                locInicioTipoD = -1
            End If

            ' glbParametro is reused as a found flag. An event entry matches on code, natureza and
            ' retificação together, and its value grows by the row amount rounded to 2 decimals.
            glbParametro = False
            For locIndice2 = 1 To UBound6(locTabEventos, 2)
                If locTabEventos(1, locIndice2) = snpWork.Fields("cdEvento").Value And _
                   locTabEventos(3, locIndice2) = snpWork.Fields("tpNatureza").Value And _
                   locTabEventos(5, locIndice2) = snpWork.Fields("inRetificacao").Value Then
                    locTabEventos(2, locIndice2) = CStr(CDbl(locTabEventos(2, locIndice2)) + funFormataValor(snpWork.Fields("vlLotacao").Value, 2))
                    glbParametro = True
                    Exit For
                End If
            Next

            If Not CBool(glbParametro) Then
                ' After a full search locIndice2 is one past the old upper bound, so the new entry
                ' fills the previously empty last column and the freshly added column stays empty.
                ' For example, with bound 1 the entry goes to column 1 and column 2 is left blank;
                ' the verba summary stops at that blank.
                ReDim Preserve locTabEventos(5, UBound6(locTabEventos, 2) + 1)
                locTabEventos(1, locIndice2 - 1) = snpWork.Fields("cdEvento").Value
                locTabEventos(2, locIndice2 - 1) = CStr(snpWork.Fields("vlLotacao").Value)
                locTabEventos(3, locIndice2 - 1) = CStr(snpWork.Fields("tpNatureza").Value)
                locTabEventos(4, locIndice2 - 1) = snpWork.Fields("dsEvento").Value
                locTabEventos(5, locIndice2 - 1) = CStr(snpWork.Fields("inRetificacao").Value)
            End If

            ' The first row after a reset prints the masked category with the lotação name and the
            ' event, except for expense type "6". It then remembers the event.
            If Not locInicioTipoD = 0 Then
                If Trim(snpWork.Fields("cdTipoDespesa").Value) <> "6" Then
                    Call supMontaLinha(locLinha, Mid(supEditaMascara(snpWork.Fields("cdCategoriaEconomica").Value, CStr(locContainerICTipo.FieldByName("dsMascaraCatEconomica").Value)) & "-" & snpWork.Fields("nmLotacao").Value, 1, 65), 65, "E", 1)
                    Call supMontaLinha(locLinha, Mid(Format6(snpWork.Fields("cdEvento").Value, "0000", 0, 0) & "-" & snpWork.Fields("dsEvento").Value, 1, 65), 65, "E", 67)
                    Call supImprimeLinha(locLinha, "")
                End If
                locInicioTipoD = 0
                locEvento = snpWork.Fields("cdEvento").Value
            End If

            ' Because locInicioTipoD was just zeroed, in practice only a change of event prints
            ' this shorter category-plus-event line.
            If locEvento <> snpWork.Fields("cdEvento").Value Or locInicioTipoD Then
                If Trim(snpWork.Fields("cdTipoDespesa").Value) <> "6" Then
                    Call supMontaLinha(locLinha, Mid(supEditaMascara(snpWork.Fields("cdCategoriaEconomica").Value, CStr(locContainerICTipo.FieldByName("dsMascaraCatEconomica").Value)), 1, 65), 65, "E", 1)
                    Call supMontaLinha(locLinha, Mid(Format6(snpWork.Fields("cdEvento").Value, "0000", 0, 0) & "-" & snpWork.Fields("dsEvento").Value, 1, 65), 65, "E", 67)
                    Call supImprimeLinha(locLinha, "")
                End If
                Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)
                locEvento = snpWork.Fields("cdEvento").Value
            End If

            ' Account values are each padded to their label's width so the detail line lines up
            ' under the label line built at the expense-type change.
            locSubTituloClasse2 = Split6(snpWork.Fields("dsConta").Value, "@", -1, CompareMethod.Binary)
            glbParametro1 = ""
            For locIndice = 0 To UBound6(locSubTituloClasse1, 1)
                If Trim(locSubTituloClasse2(locIndice)) <> "" And locSubTituloClasse2(locIndice) <> "0" Then
                    glbParametro1 = glbParametro1 & locSubTituloClasse2(locIndice) & " " & Space(Len6(locSubTituloClasse1(locIndice)) - Len6(locSubTituloClasse2(locIndice)))
                End If
            Next
            Call supMontaLinha(locLinha, Mid(glbParametro1, 1, 98), 98, "E", 1)
            ' The retificação flag goes under the "R" heading.
            Call supMontaLinha(locLinha, snpWork.Fields("inRetificacao").Value, 1, "E", 100)

            glbParametro = False
            ' LocTipoObrigacao row 1 holds an expense type and row 3 an index into Valor. For
            ' index "1", debits add to Valor(1) and credits to Valor(2) of the current control
            ' level. Every matching column adds again.
            For LocContadorInt = 1 To UBound6(LocTipoObrigacao, 2)
                If Trim(snpWork.Fields("cdTipoDespesa").Value) = Trim(LocTipoObrigacao(1, LocContadorInt)) Then
                    If snpWork.Fields("tpNatureza").Value = "D" Then
                        Call supMontaLinha(locLinha, funFormataValor(snpWork.Fields("vlLotacao").Value, 2), 15, "D", 101)
                        locTabNiveis(snpControleQuebra.Fields("nrNivel").Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt))) = locTabNiveis(snpControleQuebra.Fields("nrNivel").Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt))) + funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                    Else
                        Call supMontaLinha(locLinha, funFormataValor(snpWork.Fields("vlLotacao").Value, 2), 15, "D", 118)
                        locTabNiveis(snpControleQuebra.Fields("nrNivel").Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1) = locTabNiveis(snpControleQuebra.Fields("nrNivel").Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1) + funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                    End If
                    glbParametro = True
                End If
            Next

            ' Rows whose expense type matches no obligation go to the grand totals and to ValAnt
            ' (debit) or ValAtu (credit) of the current level, or of slot 0 for lotação "0".
            ' reglidos counts those rows. Any natureza other than "D" is treated as credit.
            If Not CBool(glbParametro) Then

                If snpWork.Fields("tpNatureza").Value = "D" Then
                    Call supMontaLinha(locLinha, funFormataValor(snpWork.Fields("vlLotacao").Value, 2), 15, "D", 101)
                    locTotalGeralLancDebito = locTotalGeralLancDebito + funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                Else
                    Call supMontaLinha(locLinha, funFormataValor(snpWork.Fields("vlLotacao").Value, 2), 15, "D", 118)
                    locTotalGeralLancCredito = locTotalGeralLancCredito + funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                End If

                If Trim(snpWork.Fields("cdLotacao").Value) <> "0" Then
                    If snpWork.Fields("tpNatureza").Value = "D" Then
                        locTabNiveis(snpControleQuebra.Fields("nrNivel").Value).ValAnt += funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                    Else
                        locTabNiveis(snpControleQuebra.Fields("nrNivel").Value).ValAtu += funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                    End If
                    locTabNiveis(snpControleQuebra.Fields("nrNivel").Value).reglidos += 1
                Else
                    If snpWork.Fields("tpNatureza").Value = "D" Then
                        locTabNiveis(0).ValAnt += funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                    Else
                        locTabNiveis(0).ValAtu += funFormataValor(snpWork.Fields("vlLotacao").Value, 2)
                    End If
                    locTabNiveis(0).reglidos += 1
                End If

            End If

            Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)
            Call supImprimeLinha(locLinha, "")
            Call ImprimeRelatorio1_VerificaCabecalho(locCodigoObjGrupos)

' Target for rows skipped by a blank expense type or category; it only advances the data cursor.
proximo_registro:
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' Closes level 1 and then level 0 so the remaining lotação totals and the "Geral" total
        ' are handled after the last row.
        Call Analisar_Quebra_De_Nivel(1)
        Call Analisar_Quebra_De_Nivel(0)

        ' ********* TOTALIZANDO POR VERBA *****************
        Call supImprimeLinha(Chr6(CShort(12)), "")
        Call supMontaLinha(locLinha, "Resumo Geral por Verba", 50, "D", 1)
        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "R", 1, "D", 99)
        Call supMontaLinha(locLinha, "Débito", 15, "D", 101)
        Call supMontaLinha(locLinha, "Crédito", 15, "D", 118)
        Call supMontaLinha(locLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

        ' Totals are rebuilt here only from locTabEventos, independently of the lotação section.
        locTotalGeralLancCredito = 0
        locTotalGeralLancDebito = 0

        ' The scan ends at the first column with no event code, which is the empty trailing column
        ' left by the append logic.
        For locIndice2 = 1 To UBound(locTabEventos, 2)
            If locIndice2 > UBound(locTabEventos, 2) Then Exit For
            If locTabEventos(1, locIndice2) = Nothing Then Exit For
            If locTabEventos(1, locIndice2).ToString() <> "" Then
                Call supMontaLinha(locLinha, Format6(locTabEventos(1, locIndice2), "0000", 0, 0) & "-" & Mid$(locTabEventos(4, locIndice2), 1, 30), 35, "E", 1)
                Call supMontaLinha(locLinha, locTabEventos(5, locIndice2), 1, "E", 100)
                If CStr(locTabEventos(3, locIndice2)) = "D" Then
                    Call supMontaLinha(locLinha, funFormataValor(locTabEventos(2, locIndice2), 2), 15, "D", 101)
                Else
                    Call supMontaLinha(locLinha, funFormataValor(locTabEventos(2, locIndice2), 2), 15, "D", 118)
                End If
                Call supImprimeLinha(locLinha, "")
            End If
            If CStr(locTabEventos(3, locIndice2)) = "D" Then
                locTotalGeralLancDebito = locTotalGeralLancDebito + funFormataValor(CDbl(locTabEventos(2, locIndice2)), 2)
            Else
                locTotalGeralLancCredito = locTotalGeralLancCredito + funFormataValor(CDbl(locTabEventos(2, locIndice2)), 2)
            End If
        Next

        ' The total fields are 16 wide starting at 100 and 117, so they end at columns 115 and
        ' 132, the same right edges as the 15-wide debit and credit columns.
        Call supMontaLinha(locLinha, "", 132, "E", 1)
        Call supMontaLinha(locLinha, "TOTAL ", 132, "E", 1)
        Call supMontaLinha(locLinha, funFormataValor(locTotalGeralLancDebito, 2), 16, "D", 100)
        Call supMontaLinha(locLinha, funFormataValor(locTotalGeralLancCredito, 2), 16, "D", 117)
        Call supImprimeLinha(locLinha, "")

        pnlCriticas.Caption = ""
        pnlCriticas.Refresh()
        ' The hourglass stays while the report is finalized; Final restores the default pointer.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call supFinalizaRelatorio(Nothing)
Final:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

#End Region
End Class
