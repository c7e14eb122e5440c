' Prints the personnel-expense table for the exercise year in two passes over
' RelLRFDespesaPessoal. An options modal first chooses which power to include, and for power 3
' optionally one entity. The first pass lists each account's expense natures and categories under
' power, entity and account headings. Between the passes, one objGastosPessoal object is loaded
' and written for the executive power and then for the legislative power. The second pass prints
' one line per month per account, pairing the previous year's amount with the current year's and
' filling months that have no row with zero lines; variables declared outside this method
' (locLinha, locPoder, locEntidade, locConta, locMes) carry the current grouping from one
' iteration to the next.
Imports System.Drawing.Printing
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.objGastosPessoal
Imports GARMETIX.Financeira.CP.Aplicacao.clsCPAplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao.BNRegrasNegocioREINF
Imports GARMETIX.Financeira.Dominio.ConstantesRGFAnexo01
Imports GARMETIX.Financeira.CP.Dominio.ConstantesCP

Partial Public Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

#Region "Impressão"

    ''' <summary>
    ''' Runs the whole report synchronously: options modal, nature listing, objGastosPessoal
    ''' recording, monthly listing, then supFinalizaRelatorio. Every early Exit Sub before
    ''' supInicializaRelatorio leaves no report started.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim locdsCategoria As String
        Dim locNatureza As String
        locdsCategoria = ""
        locNatureza = ""

        Dim locNmTabela As String

        ' The return flag is cleared before the modal opens, so printing only goes on if it is set
        ' to True while the options form is open.
        glbOpcaoTabelasLRFTipo = 1
        glbRetornoImpressaoModal = False

        ' The code after this call reads glbRetornoImpressaoModal, glbOpcaoTabelasLRF and
        ' glbOpcaoTabelasLRFEntidade, so those values come from what happens in this modal.
        supAbreFormModal(supInicializaFormModal(Of frmOpcoesTabelasLRF, clrOpcoesTabelasLRF)(), "", True)

        locNmTabela = "Tabela de Despesas com Pessoal - Portaria 560"

        Dim contadorLinhaIgual As Short = 0

        ' A 132-space buffer that supMontaLinha fills and supImprimeLinha prints; the loops reset
        ' it for every line. The trackers start at 0 so the first row always differs from them.
        locLinha = VB6Methods.String6(132, " ")
        locConta = 0
        locMes = 0
        locPoder = 0

        ' Fixed-width table of deduction labels, 40 characters each, indexed by cdConta in the
        ' second pass. For example, cdConta 3 gives characters 81 to 120, "Decisão Judicial de
        ' competência anterior". The last entry is shorter, so Mid returns it unpadded.
        locdsDeducoes = "Indenização por demissão                " &
          "Incentivos à demissão voluntária        " &
          "Decisão Judicial de competência anterior" &
          "Inativos(custeio recursos especificados)" &
          "Despesas de Exercícios Anteriores"

        ' Power names padded to 22 characters, indexed by idPoder. For example, idPoder 2 gives
        ' characters 23 to 44, "Executivo" plus padding.
        locdsPoder = "Legislativo           " &
          "Executivo             " &
          "Administração Indireta" &
          "Fundacional           "

        ' Leaves without printing unless the modal set the flag. The flag is reset at once so a
        ' later print starts clean.
        If Not glbRetornoImpressaoModal Then
            Exit Sub
        Else
            glbRetornoImpressaoModal = False
        End If

        ' An option value of 99 ends the routine before any query runs.
        If glbOpcaoTabelasLRF = 99 Then Exit Sub

        ' First pass: only yearly rows (dtMes = 0) of the current exercise that carry an expense
        ' nature, summed per power, entity, type, account and nature.
        glbSQL = "Select idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, idNaturezaDespesa, SUM(vlMes) vlMes From RelLRFDespesaPessoal "
        glbSQL = glbSQL & "WHERE idNaturezaDespesa <> 0 AND idPoder <> 0 AND dtMes = 0 AND dtAno = " & glbExercicio
        ' Options 2, 3 and 4 restrict the query to idPoder 1, 2 and 3. Only option 4 can narrow
        ' further to one entity, and only when that entity code is nonzero. Any other option keeps
        ' every power.
        If glbOpcaoTabelasLRF = 2 Then
            glbSQL = glbSQL & " AND idPoder = 1 "
        ElseIf glbOpcaoTabelasLRF = 3 Then
            glbSQL = glbSQL & " AND idPoder = 2 "
        ElseIf glbOpcaoTabelasLRF = 4 Then
            glbSQL = glbSQL & " AND idPoder = 3 "
            If glbOpcaoTabelasLRFEntidade <> 0 Then glbSQL = glbSQL & " And cdEntidade = " & glbOpcaoTabelasLRFEntidade & " "
        End If
        glbSQL = glbSQL & " GROUP BY idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, idNaturezaDespesa"
        glbSQL = glbSQL & " ORDER BY idPoder, cdEntidade, idTipo, cdConta, idNaturezaDespesa"
        ' snpRelTabela is reused by both passes. It is closed after each loop so the second query
        ' can open it again.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpRelTabela) Then Exit Sub

        ' An empty result stops the report only for option 3. Other options go on to print the
        ' headings and the second pass.
        If glbOpcaoTabelasLRF = 3 Then
            If snpRelTabela.EOF Then
                snpRelTabela.Close()
                VB6Methods.MsgBox6("Tabela sem Movimento! ", MsgBoxStyle.Information, Nothing)
                glbRetornoImpressaoModal = False
                Exit Sub
            End If
        End If

        ' The header string combines the state name, the table title and the city hall name. If
        ' initialization fails, the open recordset is closed before leaving.
        If supInicializaRelatorio(296, "<@ " & glbnmEstado & "@><@ " & locNmTabela & "@><@ " & glbnmPrefeitura & "@><1/6>", Nothing) = False Then
            snpRelTabela.Close()
            Exit Sub
        End If

        ' glbRelatorioCancelado is checked on every row, so a cancel during printing ends the loop
        ' and falls through to the objGastosPessoal step.
        Do While snpRelTabela.EOF = False
            If glbRelatorioCancelado Then Exit Do

            locLinha = VB6Methods.String6(132, " ")

            ' After a page break, the Descrição and Natureza da Despesa column titles are repeated
            ' before the row's own line.
            If glbSaltouPagina <> 0 Then
                Call supMontaLinha(locLinha, "Descrição", 10, "E", 4)
                Call supMontaLinha(locLinha, "Natureza da Despesa", 20, "E", 72)
                Call supImprimeLinha(locLinha, "")
            End If

            ' A new power prints a blank line, the 22-character power name and two more lines. The
            ' row's entity is stored here as well. Because of that, the entity heading below
            ' appears only when the entity changes inside power 3, not for its first entity.
            If locPoder <> snpRelTabela("idPoder").Value Then
                If locPoder <> snpRelTabela("idPoder").Value Then Call supImprimeLinha(locLinha, "")

                Call supMontaLinha(locLinha, Mid(locdsPoder, ((snpRelTabela("idPoder").Value - 1) * 22) + 1, 22), 22, "E", 1)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")
                locPoder = snpRelTabela("idPoder").Value
                locEntidade = snpRelTabela("cdEntidade").Value
            End If
            ' Entity headings exist only for power 3. Entity 0 is labelled "Administração Direta";
            ' other entities are looked up by code in EntidadeLRF.
            If locPoder = 3 And locEntidade <> snpRelTabela("cdEntidade").Value Then

                If locEntidade <> 0 And locEntidade <> snpRelTabela("cdEntidade").Value Then
                    Call supImprimeLinha(locLinha, "")
                End If

                Call supMontaLinha(locLinha, "Entidade :", 10, "E", 1)
                If snpRelTabela("cdEntidade").Value = 0 Then
                    Call supMontaLinha(locLinha, "Administração Direta", 40, "E", 12)
                Else
                    ' The lookup fills glbSnapShot. If no row matches, the heading shows only
                    ' "Entidade :".
                    glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpRelTabela("cdEntidade").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF = False Then Call supMontaLinha(locLinha, glbSnapShot("nmEntidade").Value, 66, "E", 12)

                    glbSnapShot.Close()
                End If

                Call supImprimeLinha(locLinha, "")
                locEntidade = snpRelTabela("cdEntidade").Value
            End If

            ' The account label prints only when cdConta changes. The blank line and
            ' CabecalhoTabela separate it from the previous account.
            If snpRelTabela("cdConta").Value <> locConta Then
                If locConta <> 0 Then
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina <> 0 Then Call CabecalhoTabela()
                End If
                locConta = snpRelTabela("cdConta").Value
                ' For the executive power (2), personnel type 1 and exercises from 2005 on,
                ' accounts 9, 10 and 11 get fixed subsidy labels. All other accounts use the
                ' cmbConta text.
                If glbExercicio >= 2005 And snpRelTabela("idPoder").Value = 2 And snpRelTabela("idTipo").Value = 1 Then
                    If locConta = 9 Then
                        Call supMontaLinha(locLinha, "Subsídio do Prefeito", 27, "E", 4)
                    ElseIf locConta = 10 Then
                        Call supMontaLinha(locLinha, "Subsídio de Secretários", 27, "E", 4)
                    ElseIf locConta = 11 Then
                        Call supMontaLinha(locLinha, "Subsídio do Vice-Prefeito", 27, "E", 4)
                    Else
                        ' The width is 66 when dtMes is 0, which is always the case in this pass,
                        ' and 40 for monthly rows.
                        Call supMontaLinha(locLinha, cmbConta.List(ObterListIndexDeCmbConta(locConta)), If(snpRelTabela("dtMes").Value = 0, 66, 40), "E", 4)
                    End If
                Else
                    Call supMontaLinha(locLinha, cmbConta.List(ObterListIndexDeCmbConta(locConta)), If(snpRelTabela("dtMes").Value = 0, 66, 40), "E", 4)
                End If

                ' These overrides are written at the same column 4, after the combo text, for
                ' account 13 in MG from 2008 on and for account 14 when funIsPrefeituraRioJaneiro
                ' is True.
                If glbExercicio >= 2008 And glbUFPrefeitura = "MG" AndAlso locConta = 13 Then Call supMontaLinha(locLinha, "Despesas Exerc.Anteriores", 27, "E", 4)
                If funIsPrefeituraRioJaneiro() = True AndAlso locConta = 14 Then Call supMontaLinha(locLinha, "PASEP", 27, "E", 4)
            End If

            ' The numeric nature id is turned into its code, and the code is used to fetch the
            ' category text. An empty category prints "Categoria inexistente" instead of both
            ' columns.
            locNatureza = fugRetornacdNaturezaDespesa(CType(snpRelTabela("idNaturezaDespesa").Value, Integer))

            locdsCategoria = fugRetornadsCatNaturezaDespesa(locNatureza, "")
            If locdsCategoria <> "" Then
                Call supMontaLinha(locLinha, Mid(locNatureza, 1, 20), 20, "E", 72)
                Call supMontaLinha(locLinha, Mid(locdsCategoria, 1, 38), 38, "E", 95)
            Else
                Call supMontaLinha(locLinha, "Categoria inexistente", 40, "E", 95)
            End If
            Call supImprimeLinha(locLinha, "")
            snpRelTabela.MoveNext()
        Loop
        snpRelTabela.Close()

        ' One object serves both powers: Poder is switched and CarregarDadosMemoria is called
        ' again before each GravarValoresBanco. All of this runs before the second query reads
        ' RelLRFDespesaPessoal.
        Dim gastos560 As New objGastosPessoal With {
            .Ano = glbExercicio,
            .Poder = enumPoder.enuPoderExecutivo
        }
        gastos560.CarregarDadosMemoria()
        ' The executive is written first with True and the legislative second with False. Swapping
        ' the order also swaps which power gets each flag.
        gastos560.GravarValoresBanco(True)
        gastos560.Poder = enumPoder.enuPoderLegislativo
        gastos560.CarregarDadosMemoria()
        gastos560.GravarValoresBanco(False)

        ' Second pass: monthly sums with cdNivel kept in the grouping and vlEmpenhado summed
        ' alongside vlMes. There is no year filter, so the previous year and the current year are
        ' both read.
        glbSQL = "Select idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, cdNivel, " &
        "SUM(vlEmpenhado) vlEmpenhado, " &
        "SUM(vlMes) vlMes From RelLRFDespesaPessoal "
        ' Rows with zero vlMes are dropped. Months without a row are later printed as 0,00 filler
        ' lines.
        glbSQL = glbSQL & "WHERE vlMes <> 0 AND idPoder <> 0 AND idPoder <> 9999 "
        If glbOpcaoTabelasLRF = 2 Then
            glbSQL = glbSQL & " AND idPoder = 1 "
        ElseIf glbOpcaoTabelasLRF = 3 Then
            glbSQL = glbSQL & " AND idPoder = 2 "
        ElseIf glbOpcaoTabelasLRF = 4 Then
            glbSQL = glbSQL & " AND idPoder = 3 "
            If glbOpcaoTabelasLRFEntidade <> 0 Then glbSQL = glbSQL & " And cdEntidade = " & glbOpcaoTabelasLRFEntidade & " "
        End If
        glbSQL = glbSQL & " GROUP BY idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, cdNivel"
        ' Sorting by dtMes before dtAno puts, within an account, each month's previous-year row
        ' directly before its current-year row. The pairing lookahead below depends on that order.
        glbSQL = glbSQL & " ORDER BY idPoder, cdEntidade, idTipo, cdConta, dtMes, dtAno "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpRelTabela) Then Exit Sub

        ' With no monthly rows, control jumps to the closing steps, so the footer and finalization
        ' still run.
        If snpRelTabela.EOF Then
            GoTo TerminoRelatorio
        End If

        ' The trackers are seeded from the first row, so that row opens no power, type or account
        ' heading. Its month lines print right after supNovaPagina.
        contadorLinhaIgual = snpRelTabela("idTipo").Value
        locPoder = snpRelTabela("idPoder").Value
        locConta = snpRelTabela("cdConta").Value
        locEntidade = snpRelTabela("cdEntidade").Value

        supNovaPagina()

        Do While snpRelTabela.EOF = False
            If glbRelatorioCancelado Then Exit Do

            locLinha = VB6Methods.String6(132, " ")

            If glbSaltouPagina <> 0 Then
                Call CabecalhoTabela()

            End If

            ' If fewer than 5 lines remain, a form feed (character 12) and CabecalhoTabela start a
            ' new page. This keeps a power heading off the bottom of a page.
            If locPoder <> snpRelTabela("idPoder").Value Then
                If glbLinhasRestantes < 5 Then
                    Dim lcl_PulaPagina As String = VB6VariantMethods.Chr6(CShort(12))
                    Call supImprimeLinha(lcl_PulaPagina, "")
                    Call CabecalhoTabela()
                End If

                If locPoder <> snpRelTabela("idPoder").Value Then Call supImprimeLinha(locLinha, "")


                Call supMontaLinha(locLinha, Mid(locdsPoder, ((snpRelTabela("idPoder").Value - 1) * 22) + 1, 22), 22, "E", 1)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")
                locPoder = snpRelTabela("idPoder").Value
                contadorLinhaIgual = snpRelTabela("idTipo").Value
                ' Setting the type tracker to the new row's idTipo skips the type heading for the
                ' first type of a power. Clearing locConta forces a new account label.
                locConta = 0
            End If

            ' The same entity heading as in the first pass, with the same 5-line page check. The
            ' type and account trackers are reset afterwards.
            If locPoder = 3 And locEntidade <> snpRelTabela("cdEntidade").Value Then
                If glbLinhasRestantes < 5 Then
                    Dim lcl_PulaPagina As String = VB6VariantMethods.Chr6(CShort(12))
                    Call supImprimeLinha(lcl_PulaPagina, "")
                    Call CabecalhoTabela()
                End If

                If locEntidade <> 0 And locEntidade <> snpRelTabela("cdEntidade").Value Then
                    Call supImprimeLinha(locLinha, "")
                End If

                Call supMontaLinha(locLinha, "Entidade :", 10, "E", 1)
                If snpRelTabela("cdEntidade").Value = 0 Then
                    Call supMontaLinha(locLinha, "Administração Direta", 40, "E", 12)
                Else
                    glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpRelTabela("cdEntidade").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then Call supMontaLinha(locLinha, glbSnapShot("nmEntidade").Value, 66, "E", 12)

                    glbSnapShot.Close()
                End If

                Call supImprimeLinha(locLinha, "")
                locEntidade = snpRelTabela("cdEntidade").Value
                contadorLinhaIgual = snpRelTabela("idTipo").Value
                locConta = 0
            End If

            ' Prints the type title, then the Mês column and the previous and current year
            ' headings. Both branches of the inner If produce the same columns.
            If contadorLinhaIgual <> snpRelTabela("idTipo").Value Then
                If contadorLinhaIgual <> 0 Then
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina <> 0 Then
                        Call CabecalhoTabela()
                    End If
                End If
                If snpRelTabela("idTipo").Value = 1 Then
                    Call supMontaLinha(locLinha, "Pessoal Ativo", 20, "E", 3)
                ElseIf snpRelTabela("idTipo").Value = 2 Then
                    Call supMontaLinha(locLinha, "Deduções", 10, "E", 3)
                ElseIf snpRelTabela("idTipo").Value = 3 Then
                    Call supMontaLinha(locLinha, "Contribuição Patronal", 23, "E", 3)
                End If
                Call supMontaLinha(locLinha, "Mês", 3, "E", 49)
                Call supMontaLinha(locLinha, "Ano ", 4, "E", 70)

                Call supMontaLinha(locLinha, CStr(glbExercicio - 1), 4, "D", 74)

                If snpRelTabela("idTipo").Value = 1 Then
                    Call supMontaLinha(locLinha, "Ano ", 4, "E", 120)
                    Call supMontaLinha(locLinha, CStr(glbExercicio), 4, "D", 124)
                Else
                    Call supMontaLinha(locLinha, "Ano ", 4, "E", 120)
                    Call supMontaLinha(locLinha, CStr(glbExercicio), 4, "D", 124)
                End If
                Call supImprimeLinha(locLinha, "<N>")
                If glbSaltouPagina <> 0 Then
                    Call CabecalhoTabela()
                End If
                contadorLinhaIgual = snpRelTabela("idTipo").Value
                locConta = 0
            End If

            ' Type 1 labels accounts through the combo or subsidy texts, and type 2 uses the
            ' deductions table. Type 3 prints no account label and does not reset locMes when the
            ' account changes.
            If snpRelTabela("idTipo").Value = 1 Then
                If snpRelTabela("cdConta").Value <> locConta Then
                    If locConta <> 0 Then
                        Call supImprimeLinha(locLinha, "")
                        If glbSaltouPagina <> 0 Then
                            Call CabecalhoTabela()
                        End If
                    End If
                    locConta = snpRelTabela("cdConta").Value
                    If glbExercicio >= 2005 And snpRelTabela("idPoder").Value = 2 Then
                        If locConta = 9 Then
                            Call supMontaLinha(locLinha, "Subsídio do Prefeito", 27, "E", 4)
                        ElseIf locConta = 10 Then
                            Call supMontaLinha(locLinha, "Subsídio de Secretários", 27, "E", 4)
                        ElseIf locConta = 11 Then
                            Call supMontaLinha(locLinha, "Subsídio do Vice-Prefeito", 27, "E", 4)
                        Else
                            Call supMontaLinha(locLinha, cmbConta.List(ObterListIndexDeCmbConta(locConta)), If(snpRelTabela("dtMes").Value = 0, 66, 40), "E", 4)
                        End If
                    Else
                        Call supMontaLinha(locLinha, cmbConta.List(ObterListIndexDeCmbConta(locConta)), If(snpRelTabela("dtMes").Value = 0, 66, 40), "E", 4)
                    End If
                    ' Restarting locMes at 0 makes the next line Janeiro for each new account.
                    locMes = 0
                    If glbExercicio >= 2008 And glbUFPrefeitura = "MG" AndAlso locConta = 13 Then Call supMontaLinha(locLinha, "Despesas Exerc.Anteriores", 27, "E", 4)
                    If funIsPrefeituraRioJaneiro() = True AndAlso locConta = 14 Then Call supMontaLinha(locLinha, "PASEP", 27, "E", 4)
                End If
            ElseIf snpRelTabela("idTipo").Value = 2 Then
                If snpRelTabela("cdConta").Value <> locConta Then
                    If locConta <> 0 Then
                        Call supImprimeLinha(locLinha, "")
                        If glbSaltouPagina <> 0 Then
                            Call CabecalhoTabela()
                        End If
                    End If
                    locConta = snpRelTabela("cdConta").Value
                    ' For example, cdConta 1 takes characters 1 to 40, "Indenização por demissão"
                    ' plus padding.
                    Call supMontaLinha(locLinha, Mid(locdsDeducoes, ((locConta - 1) * 40) + 1, 40), 40, "E", 4)
                    locMes = 0
                End If
            End If

            ' Each pass of the loop prints exactly one month line, advancing 1 to 12 and wrapping
            ' back to 1.
            locMes = locMes + 1
            If locMes > 12 Then locMes = 1

            Call supMontaLinha(locLinha, Trim(funMesExtenso(locMes)), 9, "E", 49)
            ' Only a row whose dtMes equals the month being printed is consumed. Otherwise the
            ' else branch prints a zero line and keeps the same row. For example, a first row with
            ' dtMes 3 yields Janeiro 0,00, then Fevereiro 0,00, then Março with its values.
            If snpRelTabela("dtMes").Value = locMes Then
                If snpRelTabela("dtAno").Value = (glbExercicio - 1) Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00", 0, 0), 18, "D", 60)
                    ' From 2008 on, the December row of active personnel also shows the nonzero
                    ' vlEmpenhado as "A Liquidar:" at column 90.
                    If glbExercicio >= 2008 And snpRelTabela("dtMes").Value = 12 And snpRelTabela("idTipo").Value = 1 And snpRelTabela("vlEmpenhado").Value <> 0 Then
                        Call supMontaLinha(locLinha, "A Liquidar:", 11, "E", 79)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelTabela("vlEmpenhado").Value, "###,###,###,##0.00", 0, 0), 18, "D", 90)
                    End If
                ElseIf snpRelTabela("dtAno").Value = glbExercicio Then
                    Call supMontaLinha(locLinha, "0,00", 18, "D", 60)
                    If glbExercicio >= 2008 And snpRelTabela("idTipo").Value = 1 Then
                        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00", 0, 0), 18, "D", 110)
                    Else
                        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00", 0, 0), 18, "D", 110)
                    End If
                End If
                ' Looks ahead one row. If it has the same month, account and type, it is the
                ' current-year half of the pair and its value goes to column 110 on the same line.
                snpRelTabela.MoveNext()
                If Not snpRelTabela.EOF Then
                    If snpRelTabela("dtMes").Value = locMes And snpRelTabela("cdConta").Value = locConta And contadorLinhaIgual = snpRelTabela("idTipo").Value Then
                        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00", 0, 0), 18, "D", 110)
                    Else
                        ' A non-matching look-ahead, or reaching EOF, steps back to the consumed
                        ' row, so the MoveNext after printing lands on the first unprinted row.
                        ' When the pair matched, that MoveNext skips past both rows.
                        snpRelTabela.MovePrevious()
                    End If
                Else
                    snpRelTabela.MovePrevious()
                End If
                Call supImprimeLinha(locLinha, "")
                snpRelTabela.MoveNext()
            Else
                ' No row for this month: only the month name and 0,00 are printed, and the cursor
                ' stays on the same row.
                Call supMontaLinha(locLinha, "0,00", 18, "D", 60)
                Call supImprimeLinha(locLinha, "")
            End If
        Loop

' Reached normally or through the empty-result GoTo. ImprimeRodapeRelatorioRel runs before
' supFinalizaRelatorio, and the mouse pointer is restored afterwards.
TerminoRelatorio:
        snpRelTabela.Close()

        Call ImprimeRodapeRelatorioRel()


        Call supFinalizaRelatorio(Nothing)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Runs after the report is finalized, so it does not change the printed values. It is
        ' called with the exercise year and type code 2 only when funControlaGastosPessoal returns
        ' True.
        If funControlaGastosPessoal() Then
            subExcluirGastosPessoal("0", glbExercicio, CType(2, EnumTipoDespesaComPessoal), 0)
        End If
    End Sub

#End Region

End Class
