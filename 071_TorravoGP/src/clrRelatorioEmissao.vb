' Prints the evaluation documents of employees whose evaluations fall within the chosen date
' range, one formatted document per record. Records are grouped by evaluation code. Each record's
' emission date is stamped the first time it is printed. The print routine builds one SQL
' statement from the shared selection object, walks the resulting recordset and drives the
' formatting engine through its start, query, show and finish calls in that order. The button-bar
' handlers and Form_Load feed the date masks and selection options that the print routine reads. A
' set of class-level fields backs the lotação-level and cargo break helpers, which print indented
' headers and per-level headcount totals.
#Region "TELA"
Imports Torravo.GP.GPForms
Imports TORRAVO.GP.GPBack
Imports TORRAVO.SUBack
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports System.Math
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class clrRelatorioEmissao
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared by the selection dialog and the print routine: organograma, date
    ''' range, break levels and the cedência/função flags all come from here.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Dim snpFuncionario As DAORecordset
    Dim snpControleQuebra As DAORecordset

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDataEmissao As SUControls.ISUMask
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask
    Public WithEvents chkReemitir As SUControls.ISUCheckBox

    ''' <summary>
    ''' Builds the query, opens it into snpFuncionarioGlobal and prints every row. It restarts the
    ''' formatting session whenever the evaluation code changes, so rows must arrive sorted by
    ''' cdAvaliacao.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locSelect As String = ""
        Dim locErro As Short
        Dim locTabelaWork As String = ""

        Try
            locErro = -1

            ' An invalid or empty emission date falls back to the current moment, so stamping
            ' dtEmissao later always has a value.
            If Not IsDate6(mskDataEmissao.Text) Then
                mskDataEmissao.Text = Now
            End If

            ' An organograma code of zero means none was chosen, so the main organograma is used
            ' for the mask lookup and the Lotacao join.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
            End If

            Call ProcuraMascaraLotacao((dadosSelecaoFuncionario.cdOrganograma))

            Dim locTamanhoNivel As Short
            Dim locNivel As Short
            ' The deeper of the totalisation level and the page-break level decides how long a
            ' lotação code prefix is. For example, totalisation 2 with page break 3 gives level 3.
            locNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            If locNivel > 0 Then
                Dim locNivelLotacao As String
                locNivelLotacao = Monta_Lotacao((dadosSelecaoFuncionario.cdOrganograma), locNivel)
                locTamanhoNivel = Len6(locNivelLotacao)
            End If

            locTabelaWork = "Funcionario"

            ' The plain Funcionario table is enough only when the range starts in the reference
            ' month and neither cedência nor função filtering is asked for. Otherwise a per-run
            ' work table is built, named from the seconds-since-midnight timer so that concurrent
            ' runs get distinct names.
            If format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & format6(Timer6, "000000")
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario)
            End If

            locSelect = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            locSelect = locSelect & " AV_Funcionario.cdAvaliacao,AV_Funcionario.dtAvaliacao,AV_Funcionario.inRevisao,AV_Funcionario.dtEmissao,"
            locSelect = locSelect & " AV_Avaliacao.cdTipoDocumentoReduzido, AV_Avaliacao.nrDocumento, AV_Avaliacao.nrSequencia," 'não precisa de variáveis de leitura
            locSelect = locSelect & " Funcionario.*, Funcionario.cdCargo as cargo, "
            locSelect = locSelect & " Lotacao.cdOrganograma, " 'não precisa de variáveis de leitura
            locSelect = locSelect & " Lotacao.CdLotacao " 'não precisa de variáveis de leitura
            locSelect = locSelect & " FROM Funcionario, Pessoa , Lotacao, AV_Funcionario, AV_Avaliacao "
            ' Organograma codes above 100 are matched through the temporary matrícula/lotação
            ' table rather than through cdLocal. The same test is repeated below for the join
            ' condition, its filling and its per-user filter.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSelect = locSelect & ",TMPSELECAOMATRICULAQUEBRA"
            End If
            locSelect = locSelect & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            locSelect = locSelect & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' On platform 2 both sides are converted with str() before comparing, so the join
                ' compares the codes as text there.
                If glbPlataforma = 2 Then
                    locSelect = locSelect & " AND str(Lotacao.cdLotacao) = str(TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra)"
                Else
                    locSelect = locSelect & " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
                End If
            Else
                locSelect = locSelect & " AND Funcionario.cdLocal = Lotacao.cdLocal"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills the temporary break table for the chosen organograma before the query that
                ' reads it is opened.
                Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            'So funciona para a Work
            locSelect = locSelect & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            locSelect = locSelect & " and (AV_Funcionario.cdMatricula = Funcionario.cdMatricula"
            locSelect = locSelect & " and AV_Funcionario.sqContrato = Funcionario.sqContrato)"
            ' The masks hold dd/mm/yyyy, but the date literals between # are written month first.
            ' Both ends are included by Between.
            locSelect = locSelect & " and AV_Funcionario.dtAvaliacao Between #" & Format6(mskDtDe.Text, "mm/dd/yyyy") & "#" & " and #" & Format6(mskdtAte.Text, "mm/dd/yyyy") & "#"
            locSelect = locSelect & " and AV_Funcionario.cdAvaliacao = AV_Avaliacao.cdAvaliacao"
            locSelect = locSelect & " and AV_Funcionario.inRevisao = 0"
            ' With reissue unchecked, only evaluations never emitted (dtEmissao still NULL) are
            ' selected. Checked, already emitted ones are printed again.
            If chkReemitir.Value = 0 Then
                locSelect = locSelect & " and AV_Funcionario.dtEmissao is NULL"
            End If
            'Para ambos os Modos de Seleção: por Funcionário ou por Quebra + Filtro
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Ties rows of the temporary table to the employee and to the current user and
                ' session, so other users' rows in the same table are ignored.
                locSelect = locSelect & " and cdMatriculaTMP = cdMatricula"
                locSelect = locSelect & " and sqContratoTMP = sqContrato"
                locSelect = locSelect & " and cdUsuario =" & glbCdUsuario
                locSelect = locSelect & " and nrUsuario =" & glbNrUsuario
            End If
            ' This ordering is what the group break in the loop relies on. All rows of one
            ' evaluation are contiguous, oldest date first.
            locSelect = locSelect & " Order By AV_Funcionario.cdAvaliacao, AV_Funcionario.dtAvaliacao"

            If locTabelaWork <> "Funcionario" Then
                ' The query was written against Funcionario, so table references are rewritten to
                ' point at the work table when one was created.
                locSelect = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSelect)
            End If

            ' Three early exits, each with a message: the query fails, it returns no rows, or the
            ' first row's evaluation has no document type configured.
            If Not supCreateRecordset(locSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma, snpFuncionarioGlobal) Then
                supSMsgBox("Erro ao acessar os dados.", MB_OK + MB_ICONEXCLAMATION)
                Exit Sub
            End If

            If snpFuncionarioGlobal.EOF Then
                supSMsgBox("Não existem dados para impressão.", MB_OK + MB_ICONEXCLAMATION)
                Exit Sub
            End If

            If IsNull(snpFuncionarioGlobal.Fields("cdTipoDocumentoReduzido").Value) Then
                supSMsgBox("Documento de avaliação não está parametrizado.", MB_OK + MB_ICONEXCLAMATION)
                Exit Sub
            End If
            'para o painel
            fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(snpFuncionarioGlobal.Fields("cdTipoDocumentoReduzido").Value, snpFuncionarioGlobal.Fields("nrDocumento").Value, 49)
            ' The first row's document type, number and sequence start the formatting session. If
            ' starting fails, nothing is printed.
            If supInicializaImpressaoFormatacao(snpFuncionarioGlobal.Fields("cdTipoDocumentoReduzido").Value, snpFuncionarioGlobal.Fields("nrDocumento").Value, snpFuncionarioGlobal.Fields("nrSequencia").Value, "") = False Then
                Exit Sub
            End If

            Dim locCdAvaliacaoAnterior As Short
            'Imprime relatório

            locCdAvaliacaoAnterior = snpFuncionarioGlobal.Fields("cdAvaliacao").Value

            Dim locDtMvtoParam As String
            ' The repetition count is the total number of selected rows, across all evaluation
            ' groups.
            glbFormataDocumento.nrRepeticoes = snpFuncionarioGlobal.RecordCount

            While Not snpFuncionarioGlobal.EOF

                If glbRelatorioCancelado = True Then Exit While

                ' A new evaluation code closes the current formatting session and opens one for
                ' that evaluation's own document before the row is printed.
                If locCdAvaliacaoAnterior <> snpFuncionarioGlobal.Fields("cdAvaliacao").Value Then
                    supFinalizaImpressaoFormatacao(True)
                    locCdAvaliacaoAnterior = snpFuncionarioGlobal.Fields("cdAvaliacao").Value
                    If supInicializaImpressaoFormatacao(snpFuncionarioGlobal.Fields("cdTipoDocumentoReduzido").Value, snpFuncionarioGlobal.Fields("nrDocumento").Value, snpFuncionarioGlobal.Fields("nrSequencia").Value, "") = False Then
                        Exit Sub
                    End If
                End If

                fd_cdMatricula = snpFuncionarioGlobal.Fields("cdMatricula").Value
                fd_sqContrato = snpFuncionarioGlobal.Fields("Sqcontrato").Value
                fd_cdEscalaTrabalho = snpFuncionarioGlobal.Fields("cdEscalaTrabalho").Value
                ' Per-row values are published through the fd_ fields for the formatting engine to
                ' read while the document is built.
                fd_DataCalculo = dadosSelecaoFuncionario.dtDe 'inicialização do recolhimento

                ' Looks for the same employee and contract's most recent evaluation strictly
                ' before this one. When supCreateRecordset is called without a target recordset,
                ' the result is read from glbSnapShot.
                If Not supCreateRecordset("SELECT TOP 1 *" & _
                            " FROM AV_FUNCIONARIO" & _
                            " WHERE cdMatricula = " & snpFuncionarioGlobal.Fields("cdMatricula").Value & _
                            " AND sqContrato = " & snpFuncionarioGlobal.Fields("Sqcontrato").Value & _
                            " AND dtAvaliacao < #" & format6(snpFuncionarioGlobal.Fields("dtAvaliacao").Value, "mm/dd/yyyy") & "#" & _
                            " ORDER BY dtavaliacao DESC" _
                            , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then

                End If

                If Not glbSnapShot.EOF Then
                    ' The movement period starts the day after the previous evaluation. For
                    ' example, a prior evaluation on the 14th gives a start on the 15th.
                    locDtMvtoParam = DateAdd6("d", 1, glbSnapShot.Fields("dtAvaliacao").Value)
                Else
                    ' With no earlier evaluation, the period starts at the employee's admission
                    ' date.
                    locDtMvtoParam = BuscaInformacaoFuncionario(snpFuncionarioGlobal.Fields("cdMatricula").Value, snpFuncionarioGlobal.Fields("Sqcontrato").Value, "dtAdmissao")
                End If
                glbSnapShot.Close()

                fd_parametro = locDtMvtoParam
                ' Enables the document's queries for this employee over the period from the
                ' computed start to this evaluation's date. The extra filter text pins dtAvaliacao
                ' to this exact evaluation.
                QueryHabilita(snpFuncionarioGlobal.Fields("cdTipoDocumentoReduzido").Value, snpFuncionarioGlobal.Fields("nrDocumento").Value, snpFuncionarioGlobal.Fields("cdMatricula").Value, snpFuncionarioGlobal.Fields("Sqcontrato").Value, locDtMvtoParam, snpFuncionarioGlobal.Fields("dtAvaliacao").Value, "24 and dtAvaliacao = #" & format6(snpFuncionarioGlobal.Fields("dtAvaliacao").Value, "mm/dd/yyyy") & "# ", False, dadosSelecaoFuncionario, False, True)


                ' locErro starts at -1 and is cleared after the informative-fields form is shown.
                ' That form therefore appears at most once per run, for the first row whose
                ' document uses query 9999.
                If supUtilizaQuery(9999) = True And locErro Then
                    If supCarregaCamposInformativos() = False Then
                        Exit While
                    End If
                    frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
                    frmImpressaoFormatacaoDocumento.Show(1)
                    locErro = False
                End If


                '....Modificação para implementar revisão... Início 

                If IsNull(snpFuncionarioGlobal.Fields("dtEmissao").Value) Then
                    ' Stamps the emission date only on rows not yet emitted. Reissued rows keep
                    ' their original dtEmissao.
                    Call AtualizarAvaliacaoFuncionario(snpFuncionarioGlobal.Fields("cdMatricula").Value, snpFuncionarioGlobal.Fields("Sqcontrato").Value, snpFuncionarioGlobal.Fields("cdAvaliacao").Value, snpFuncionarioGlobal.Fields("dtAvaliacao").Value, snpFuncionarioGlobal.Fields("inRevisao").Value, "dtEmissao", mskDataEmissao.Text, "D")
                End If


                '....Modificação para implementar revisão... Fim

                frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
                frmImpressaoFormatacaoDocumento.Show(1)

                ' Closes every snapshot the document's queries opened for this row and empties the
                ' matrix, so the next row starts with none open.
                For glbErro = 1 To UBoundGlbMatrizSnapShot
                    glbMatrizSnapShot(glbErro).Close()
                Next
                ReDimGlbMatrizSnapShot(0)
                snpFuncionarioGlobal.MoveNext()
            End While

            snpFuncionarioGlobal.Close()
            supFinalizaImpressaoFormatacao(True)

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err)

        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub
    ''' <summary>
    ''' Clearing only resets the reissue checkbox; the dates and the selection object are left as
    ''' they are.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo Trata_Erro

        chkReemitir.Value = 0

        Exit Sub

Trata_Erro:
        supTrataErro(Err)
    End Sub
    ''' <summary>
    ''' State shared by the break and total helpers below. It includes the lotação mask, the current
    ''' cargo and its count, page-break and header flags, and the per-level table indexed by level
    ''' depth with locIndNivel as the current depth.
    ''' </summary>
    Dim LocMascara As New VB6FixedString(50)
    Dim locTamanhoMascara As Short
    Dim locNivelCabecalho As Short
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short

    Dim locImprimeCabecalho As Short
    Dim locImprimeTotal As Short
    Dim locLinha As String = ""

    ''' <summary>
    ''' Only the "Seleciona" event is handled. Other event names return without effect.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo Trata_Erro

        Select Case parEvento
            Case "Seleciona"
                ' Dismissed employees are hidden and excluded. The cedência, função, date-range
                ' and other selection screens are offered.
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

                ' The current mask dates seed the dialog, and whatever the user leaves there is
                ' copied back into the masks after it closes.
                dadosSelecaoFuncionario.dtDe = mskDtDe.Text
                dadosSelecaoFuncionario.dtAte = mskdtAte.Text
                frmSeleciona.Show(dadosSelecaoFuncionario)
                mskDtDe.Text = dadosSelecaoFuncionario.dtDe
                mskdtAte.Text = dadosSelecaoFuncionario.dtAte
        End Select
        Exit Sub
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MB_OK + MB_ICONSTOP)
    End Sub
    ''' <summary>
    ''' When the cargo read differs from the previous one, prints the previous cargo's total if it
    ''' counted anyone. It then decides on a page break and restarts the count for the new cargo.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        'Verifica se houve quebra de Cargo e executa tarefas pertinentes

        Dim locLinha As String = ""

        If locCdCargoAnterior <> CargoLido Then 'verifica se houve quebra
            ' The count is formatted with four character placeholders, so it is right-aligned in a
            ' four-character field after 61 spaces of indent.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                supImprimeLinha(locLinha, "")
                locLinha = "                   Total do Cargo "
                supImprimeLinha(locLinha, "<CR>")
                locLinha = String6(61, " ") & "Quantidade ==> " & format6(locVlrTotalCargo, "@@@@")
                supImprimeLinha(locLinha, "")
            End If
            ' A page break is requested when the current break row's level is at or above the
            ' page-break level, or when cargo changes always break pages. It is not requested if a
            ' page was just skipped.
            If (snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) _
                        And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If

    End Sub
    ''' <summary>
    ''' Prints "code - description" for the cargo followed by a blank line, then clears the
    ''' cargo-break flag so the name is not printed again until the next break.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        Dim locLinha As String
        locLinha = parcdCargo & " - " & parDsCargo
        supImprimeLinha(locLinha, "<N>")
        locLinha = ""
        supImprimeLinha(locLinha, "")
        locQuebrouCargo = False
    End Sub
    ''' <summary>
    ''' Prints the stored lotação names for levels 1 to parNivel, each indented by its level number.
    ''' Level 2, for example, gets two leading spaces. A blank line follows.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim locLoop As Short
        Dim locLinha As String

        For locLoop = 1 To parNivel
            locLinha = String6(locTabNiveis(locLoop).Nivel, " ") & locTabNiveis(locLoop).Nome
            supImprimeLinha(locLinha, "<N>")
        Next

        locLinha = ""
        supImprimeLinha(locLinha, "")
    End Sub
    ''' <summary>
    ''' Prints the headcount total for one level, but only for levels up to the totalisation level.
    ''' Deeper levels are skipped entirely.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        'upd  201425 Incluído a possibilidade de o nível zero (Empresa) ter Total
        'dev  201444 Ajustado a geração dos cabeçalhos de Total - espaçamento.
        Dim locLinha As String
        Dim locHifen As New VB6FixedString(43)

        'dev  201432 Parada a tentativa de estilizar forçadamente a lotação aberta, pois 
        '            o custo benefício da impressão não justifica.
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            ' Closing a level at or above the page-break level requests a new page unless one was
            ' just taken. The header is also flagged for reprinting.
            If snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locImprimeCabecalho = True
            ' A pending total flag first emits a blank separator line, then clears itself.
            If locImprimeTotal Then
                locLinha = ""
                supImprimeLinha(locLinha, "")
                locImprimeTotal = False
            End If
            ' Levels with no employees counted print nothing, so empty lotações leave no total
            ' block.
            If locTabNiveis(Nivel).reglidos > 0 Then
                supImprimeLinha(locTabNiveis(Nivel).Nome, "")
                locLinha = Space(132)
                supMontaLinha(locLinha, "Total", 5, "E", 83)
                supImprimeLinha(locLinha, "")
                ' The "##0" format shows at least one digit. Since only positive counts reach
                ' here, 7 prints as "7" and 125 as "125".
                locLinha = String6(61, " ") & "Quantidade de Funcionários ==> " & format6(locTabNiveis(Nivel).reglidos, "##0")
                supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Either clears a level slot (ZeraNivel true) or loads it from the current break row. A loaded
    ''' slot takes its level number, lotação code and a name made of the masked code, a hyphen and
    ''' the lotação name.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).Nome = ""
        Else 'UPD   201405 corrigido informação de impressão de nome da lotação.
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra.Fields("cdLotacao").Value

            locTabNiveis(Nivel).Nome = supEditaMascara(snpControleQuebra.Fields("cdLotacao").Value, LocMascara.Value) _
                                      & "-" & snpControleQuebra.Fields("nmLotacao").Value
        End If
        ' Counters reset only for levels above zero. Level 0 keeps accumulating, which lets the
        ' company-level slot act as a grand total that children roll into.
        If Nivel Then
            locTabNiveis(Nivel).ValAtu = 0
            locTabNiveis(Nivel).reglidos = 0
        End If

    End Sub
    ''' <summary>
    ''' Compares the level of the current break row with the current depth and either opens a deeper
    ''' level, replaces a sibling or unwinds to a shallower level. Totals are rolled into parents as
    ''' levels close.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        'análise de quebra de nível                                   

        Dim locNivel As Short

        ' A deeper level read moves the depth down by exactly one and loads the new slot from the
        ' current row.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level but a different lotação means a sibling starts. The finished one's counts
            ' are added to its parent, its totals are printed, and the slot is reloaded.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra.Fields("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
            End If
        Else
            ' Going back up walks from the current depth down to the level read. Each level's
            ' counts are added to its parent and its totals are printed before the slot is cleared
            ' or reloaded.
            For locNivel = locIndNivel To NivelLido Step -1
                If locNivel > 0 Then
                    locTabNiveis(locNivel - 1).ValAtu = locTabNiveis(locNivel - 1).ValAtu + locTabNiveis(locNivel).ValAtu
                    locTabNiveis(locNivel - 1).reglidos = locTabNiveis(locNivel - 1).reglidos + locTabNiveis(locNivel).reglidos
                End If

                Call Imprimir_Totais_Por_Nivel(locNivel)
                ' Levels deeper than the one read are cleared. The slot at the level read is
                ' reloaded from the current row.
                If locNivel > NivelLido Then
                    Inicializar_Array_De_Niveis(locNivel, True)
                Else
                    Inicializar_Array_De_Niveis(locNivel, False)
                End If
            Next
            ' After the loop, locNivel is one below the level read. The depth therefore becomes
            ' that level, or 0 when the level read was 0. For example, depth 3 with level 1 read
            ' prints totals for 3, 2 and 1 and ends at depth 1.
            locIndNivel = If(locNivel >= 0, locNivel + 1, 0)
        End If

    End Sub


    ''' <summary>
    ''' Defaults the range to the reference month and the emission date to today, all in dd/mm/yyyy
    ''' to match the masks.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo Trata_Erro

        ajustaPropriedadesPadrao(Me.Form)

        mskDtDe.Text = Format6(glbDtRef, "dd/mm/yyyy")
        ' One month after the reference date, minus one day, is the range end. When the reference
        ' date is the first of a month, that is the month's last day.
        mskdtAte.Text = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
        mskDataEmissao.Text = Format6(Now, "dd/mm/yyyy")

        Exit Sub

Trata_Erro:
        supTrataErro(Err)

    End Sub

    ''' <summary>
    ''' The controller is bound to its form through the base class, which the control fields and
    ''' Form_Load then use.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
#End Region
