' Prints a position report, in text form, for one or more commitments (empenhos or subempenhos).
' ImprimeEmpenho walks the form-level snpRelatorio recordset and starts a new page for each
' commitment after the first. For each row it runs lookup queries against the CP and movement
' databases and prints the header data, creditor, bidding and contract data, instalments, value
' totals, items and movements. Each line is assembled in the shared 132-column buffer locLinha
' with supMontaLinha and sent out with supImprimeLinha, so every field of a line must be placed
' before that print call. Items and movements are printed by ListaItensEmpenho and ListaMovimento,
' which are called only after this method has opened the form-level snpItensEmpenho and
' snpMovimento for the current commitment.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPosicaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Expects snpRelatorio to be open on its first row and txtTipoOpcao to hold "Posição Empenho"
    ''' or "Posição Subempenho". Some checks compare against the first label and others against the
    ''' second, so any other text takes the empenho branch in some places and the subempenho branch
    ''' in others. When a lookup query or a listing fails, the method restores the mouse pointer and
    ''' returns without printing the footer or finalizing the report.
    ''' </summary>
    Private Sub ImprimeEmpenho()

        Dim snpCategoriaEmpenho As DAORecordset

        Dim snpDispensa As DAORecordset

        Dim snpParcela As DAORecordset

        Dim snpFornecedor As DAORecordset
        Dim snpLocalEntrega As DAORecordset

        Dim snpOrgaoUnidadeGestora, snpLogradouro As DAORecordset

        Dim snpValores As DAORecordset

        ' Both are read after subBuscarValores runs for the current commitment and printed as
        ' "Pago" and "Retido"; their sum is printed as "Total Pago".
        Dim vlPago, vlRetido As Decimal

        ' Holds the UG typed in mskcdUG, converted with Val, which gives 0 for non-numeric text.
        ' It is passed to the signer publishing call before the loop and to the
        ' additional-information call after it.
        Dim iUG As Integer

        ' Both dates are computed only after the loop, from mskdtMes, and are used only to bound
        ' the additional-information section.
        Dim dtInicio As Date
        Dim dtFim As Date

        Dim ds As String

        Dim strCodigoAplicacao As String = ""

        ' Reused for two results: first Empenhado − Anulado − Liquidado, then Liquidado − Pago.
        Dim vlaliquidar As Decimal


        ' An empty locnrEmpenho means no commitment has been printed yet, so the first row does
        ' not force a new page. It is set to each row's nrEmpenho once that row's number line is
        ' built.
        locnrEmpenho = ""

        ' Every return path in the method sets the pointer back to vbDefault before leaving.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        iUG = Val(mskcdUG.Text)

        ' Builds the header control string: the state, exercise and prefecture names in "<@ ...
        ' @>" groups, then the top and left margin counts zero-padded to two digits, so a margin
        ' of 3 gives "<MS:03>". "<SR>" is appended only when ConfiguracaoRelatorio.ImprimeRodape
        ' is "N".
        ds = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & _
             Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & _
             Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & _
             If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' Publishes the signers first and initializes the report second. If either call fails, the
        ' method returns before any line is printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, iUG, enuTipoSaidaRelatorio.enuTexto, ds) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, ds, Nothing) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim strOrgao As String

        strOrgao = ""

        ' A fixed-length holder of 15 characters for the nature-of-expense code, so the code
        ' always fills the 15-column Dotação field. It is reused for the code from the secondary
        ' expense row.
        Dim strCodigoUnidadeGestora As New VB6FixedString(15)

        ' One pass per commitment row. MoveNext runs only at the end of the body, so an early Exit
        ' Sub leaves the report stopped at the current row.
        While Not snpRelatorio.EOF

            ' A cancellation only leaves the loop. The additional information, footer and
            ' finalization after the loop still run.
            If glbRelatorioCancelado Then Exit While

            ' Forces a page break before every commitment except the first, and sets
            ' glbSaltouPagina to -1 (True in VB) to flag the break.
            If locnrEmpenho <> "" Then
                supNovaPagina()
                glbSaltouPagina = -1
            End If

            ' Only the first line of each commitment and each instalment line reset locLinha to
            ' 132 spaces here; all other lines reuse the buffer as it stands after
            ' supImprimeLinha.
            locLinha = String6(132, " ")

            supMontaLinha(locLinha, "U.G.  ......: ", Len("U.G.  ......: "), "E", 10)
            supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 25)
            supMontaLinha(locLinha, funBuscaUG(snpRelatorio("cdUnidadeGestora").Value, False, ""), 50, "E", 31)

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Nº Empenho .: ", Len("Nº Empenho .: "), "E", 10)

            ' In empenho mode the number prints as the four-digit issue year, "/", then nrEmpenho
            ' at column 29. In subempenho mode the subempenho sequence takes the year's place,
            ' formatted "0000", so 7 becomes "0007".
            If txtTipoOpcao.Text = "Posição Empenho" Then
                supMontaLinha(locLinha, Format6(snpRelatorio("dtAnoEmissao").Value, "0000", 0, 0), 4, "D", 24)
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("nrSequenciaSubEmpenho").Value, "0000", 0, 0), 4, "D", 24)
            End If

            supMontaLinha(locLinha, "/", 1, "E", 28)
            supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 29)

            locnrEmpenho = snpRelatorio("nrEmpenho").Value

            ' Subempenhos get the literal "Subempenho". Empenhos look up dsTipoEmpenho for
            ' cdTipoEmpenho, and the 10-column field stays blank when no TipoEmpenho row matches.
            If txtTipoOpcao.Text = "Posição Subempenho" Then
                supMontaLinha(locLinha, "Subempenho", 10, "E", 40)
            Else
                glbSQL = "Select dsTipoEmpenho From TipoEmpenho Where cdTipoEmpenho =" & snpRelatorio("cdTipoEmpenho").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoEmpenho) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpTipoEmpenho.EOF Then
                    supMontaLinha(locLinha, snpTipoEmpenho("dsTipoEmpenho").Value, 10, "E", 40)
                End If

                snpTipoEmpenho.Close()
            End If

            ' The idRecurso labels at column 55 are: 1 and 5 give "Recurso Orçamentário" and
            ' "Recurso Especial" respectively, 2 gives "Recurso Especial", and 3 and 6 give
            ' "Recurso Extraordinário". Value 4 depends on the fonte-recurso mode: under
            ' enuUsaTipoRecurso it prints "Recurso Orçamentário", otherwise "Recurso Especial".
            ' Any other value leaves the column blank. The checks are separate Ifs, but no value
            ' matches more than one.
            If snpRelatorio("idRecurso").Value = 1 Then
                supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)
            End If

            If snpRelatorio("idRecurso").Value = 2 Then
                supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)
            End If

            If snpRelatorio("idRecurso").Value = 3 Then
                supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)
            End If

            If glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaTipoRecurso Then
                If snpRelatorio("idRecurso").Value = 4 Then
                    supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)
                End If
            Else
                If snpRelatorio("idRecurso").Value = 4 Then
                    supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)
                End If
            End If

            If snpRelatorio("idRecurso").Value = 5 Then
                supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)
            End If

            If snpRelatorio("idRecurso").Value = 6 Then
                supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)
            End If

            ' A category of zero prints nothing. Otherwise the code goes at column 91 and the
            ' CategoriaEmpenho description, cut to 35 characters with Mid, at 94. When the lookup
            ' finds no row, only the code appears.
            If snpRelatorio("cdCatEmpenho").Value <> 0 Then
                supMontaLinha(locLinha, "Categoria:", 10, "E", 80)
                supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 91)

                glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpRelatorio("cdCatEmpenho").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpCategoriaEmpenho) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpCategoriaEmpenho.EOF = False Then
                    supMontaLinha(locLinha, Mid(snpCategoriaEmpenho("dsCatEmpenho").Value, 1, 35), 35, "E", 94)
                End If

                snpCategoriaEmpenho.Close()

            End If

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Órgão ......: ", Len("Órgão ......: "), "E", 10)

            ' Loads the organisational and budget codes of the commitment's expense, restricted to
            ' the UG group. inGrupoUnidadeGestora is appended right after IN, so it has to be a
            ' parenthesised list. This recordset stays open across the Órgão, Unidade,
            ' Departamento, Dotação and Fonte lines and is closed only after the fonte line.
            glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, cdNaturezaDespesa, dsNaturezaDespesa, cdPrograma, "
            glbSQL = glbSQL & " cdSubPrograma, cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade, cdFuncao, cdFonteRecurso"
            glbSQL = glbSQL & " FROM DATAVIEW_DESPESA WHERE cdDespesa =" & snpRelatorio("cdDespesa").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                       glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                       glbPlataforma, snpOrgaoUnidadeGestora) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' When the expense is not found, a placeholder text replaces the organ code and name.
            If Not snpOrgaoUnidadeGestora.EOF Then

                supMontaLinha(locLinha, snpOrgaoUnidadeGestora("cdOrgao").Value, 2, "D", 24)

                strOrgao = funBuscaOrgaoUnidade(snpOrgaoUnidadeGestora("cdOrgao").Value, 0, 9999, False)

                ' An empty organ description stops the whole report. The recordset is closed and
                ' the cursor restored, and the method returns without finalizing.
                If strOrgao = "" Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    snpOrgaoUnidadeGestora.Close()
                    Exit Sub
                End If
                supMontaLinha(locLinha, strOrgao, 40, "E", 27)
            Else
                supMontaLinha(locLinha, "Órgão unidade não cadastrado", 40, "E", 27)
            End If

            If snpRelatorio("cdObjetoDespesa").Value <> 0 Then
                supMontaLinha(locLinha, "Objeto Despesa: ", Len("Objeto Despesa: "), "E", 78)
                supMontaLinha(locLinha, snpRelatorio("cdObjetoDespesa").Value, 6, "D", 94)
                supMontaLinha(locLinha, Mid(funBuscaObjetoDespesa(snpRelatorio("cdObjetoDespesa").Value, False), 1, 30), 30, "E", 101)

            End If

            supImprimeLinha(locLinha, "")

            ' The Unidade line is printed only when the expense row was found. The unit
            ' description is looked up with both the organ and unit codes.
            If Not snpOrgaoUnidadeGestora.EOF Then

                supMontaLinha(locLinha, "Unidade ....: ", Len("Unidade ....: "), "E", 10)
                supMontaLinha(locLinha, snpOrgaoUnidadeGestora("cdUnidade").Value, 2, "D", 24)
                supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpOrgaoUnidadeGestora("cdOrgao").Value, snpOrgaoUnidadeGestora("cdUnidade").Value, 9999, False), 40, "E", 27)

                supImprimeLinha(locLinha, "")

            End If

            ' The department line appears only when glbUsaDepartamento is set. Its label is
            ' locdsDepartamento followed by " .:" in a 13-column field, and the description is
            ' looked up by organ, unit and department.
            If glbUsaDepartamento = True Then

                supMontaLinha(locLinha, locdsDepartamento & " .:", 13, "E", 10)
                supMontaLinha(locLinha, snpOrgaoUnidadeGestora("cdDepartamento").Value, 2, "D", 24)
                supMontaLinha(locLinha, funBuscaDepartamento(snpOrgaoUnidadeGestora("cdOrgao").Value, _
                                                                        snpOrgaoUnidadeGestora("cdUnidade").Value, _
                                                                        snpOrgaoUnidadeGestora("cdDepartamento").Value, 9999, False), 40, "E", 27)

                supImprimeLinha(locLinha, "")

            End If

            ' The Dotação line holds the two-digit function code, the program code (its format
            ' chosen by glbPortaria42), the nature code, the first 40 characters of the nature
            ' description, and the expense number at column 102.
            supMontaLinha(locLinha, "Dotação ....: ", Len("Dotação ....: "), "E", 10)

            strCodigoUnidadeGestora.Value = snpOrgaoUnidadeGestora("cdNaturezaDespesa").Value

            supMontaLinha(locLinha, Format6(snpOrgaoUnidadeGestora("cdFuncao").Value, "00", 0, 0), 2, "D", 24)

            ' Mode 1 joins program "00", subprogram "000", destino, project "000" and subproject
            ' "000". For example, 5, 12, "1", 7 and 3 give "050121007003", and the 14-character
            ' mask groups these as two runs of six, each followed by a dot. The nature code then
            ' goes at column 40.
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, Format6(Format6(snpOrgaoUnidadeGestora("cdPrograma").Value, "00", 0, 0) & _
                              Format6(snpOrgaoUnidadeGestora("cdSubprograma").Value, "000", 0, 0) & _
                              snpOrgaoUnidadeGestora("cdDestino").Value & _
                              Format6(snpOrgaoUnidadeGestora("cdProjetoAtividade").Value, "000", 0, 0) & _
                              Format6(snpOrgaoUnidadeGestora("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&.&&&&&&.", 0, 0), 14, "D", 26)

                supMontaLinha(locLinha, strCodigoUnidadeGestora.Value, 15, "E", 40)

            ElseIf glbPortaria42 = 2 Then

                ' Mode 2 widens program to "000" and subprogram to "0000". The same example gives
                ' "00500121007003", which the 16-character mask groups as eight then six, each
                ' followed by a dot. The nature code then moves to column 43. Any other
                ' glbPortaria42 value prints neither the program code nor the nature code.
                supMontaLinha(locLinha, Format6(Format6(snpOrgaoUnidadeGestora("cdPrograma").Value, "000", 0, 0) & _
                              Format6(snpOrgaoUnidadeGestora("cdSubprograma").Value, "0000", 0, 0) & _
                              snpOrgaoUnidadeGestora("cdDestino").Value & _
                              Format6(snpOrgaoUnidadeGestora("cdProjetoAtividade").Value, "000", 0, 0) & _
                              Format6(snpOrgaoUnidadeGestora("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&&&.&&&&&&.", 0, 0), 16, "D", 26)

                supMontaLinha(locLinha, strCodigoUnidadeGestora.Value, 15, "E", 43)

            End If

            supMontaLinha(locLinha, Mid(snpOrgaoUnidadeGestora("dsNaturezaDespesa").Value, 1, 40), 40, "E", 59)
            supMontaLinha(locLinha, snpRelatorio("cdDespesa").Value, 5, "D", 102)

            supImprimeLinha(locLinha, "")

            ' When a secondary expense exists, the main expense recordset is closed and the same
            ' variable is reopened on the secondary view, excluding rows whose cdDespesaPrincipal
            ' is -1. From here on, the fonte check below reads cdFonteRecurso from this secondary
            ' row.
            If snpRelatorio("cdDespesaSecundaria").Value > 0 Then
                snpOrgaoUnidadeGestora.Close()

                glbSQL = "SELECT cdNaturezaDespesa, dsNaturezaDespesa, cdFonteRecurso FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = " & snpRelatorio("cdDespesaSecundaria").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                glbSQL = glbSQL & " AND cdDespesaPrincipal <> -1"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                                    glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                                    glbPlataforma, snpOrgaoUnidadeGestora) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If


                ' The Desdobramento line shows the secondary nature code, its description and the
                ' secondary expense number. It is printed only when the secondary row exists.
                If Not snpOrgaoUnidadeGestora.EOF Then
                    supMontaLinha(locLinha, "Desdobramento:", Len("Desdobramento:"), "E", 9)
                    strCodigoUnidadeGestora.Value = snpOrgaoUnidadeGestora("cdNaturezaDespesa").Value
                    supMontaLinha(locLinha, strCodigoUnidadeGestora.Value, 15, "E", 43)
                    supMontaLinha(locLinha, snpOrgaoUnidadeGestora("dsNaturezaDespesa").Value, 40, "E", 59)
                    supMontaLinha(locLinha, snpRelatorio("cdDespesaSecundaria").Value, 5, "D", 102)
                    supImprimeLinha(locLinha, "")
                End If
            End If

            ' The FUNDEB expense type is printed only in PR and only for a non-zero code. Codes 1
            ' to 28 map to fixed labels; any other code prints a blank field.
            If snpRelatorio("cdTipoDespesaFUNDEB").Value <> 0 And glbUFPrefeitura = "PR" Then
                supMontaLinha(locLinha, "Tipo Despesa FUNDEB:", 20, "E", 9)

                Select Case snpRelatorio("cdTipoDespesaFUNDEB").Value
                    Case 1
                        supMontaLinha(locLinha, "1.1 - Salário e Vencimento Bruto", 40, "E", 30)
                    Case 2
                        supMontaLinha(locLinha, "1.2 - 13º Salário", 40, "E", 30)
                    Case 3
                        supMontaLinha(locLinha, "1.3 - Substituições", 40, "E", 30)
                    Case 4
                        supMontaLinha(locLinha, "1.4 - Férias", 40, "E", 30)
                    Case 5
                        supMontaLinha(locLinha, "1.5 - Adicional de 1/3 de Férias", 40, "E", 30)
                    Case 6
                        supMontaLinha(locLinha, "1.6 - Auxílio Doença", 40, "E", 30)
                    Case 7
                        supMontaLinha(locLinha, "1.7 - Aviso Prévio", 40, "E", 30)
                    Case 8
                        supMontaLinha(locLinha, "1.8 - Abonos", 40, "E", 30)
                    Case 9
                        supMontaLinha(locLinha, "1.9 - Gratificações", 40, "E", 30)
                    Case 10
                        supMontaLinha(locLinha, "1.10 - Ajuda de Custo", 40, "E", 30)
                    Case 11
                        supMontaLinha(locLinha, "1.11 - Horas Extras", 40, "E", 30)
                    Case 12
                        supMontaLinha(locLinha, "1.12 - Salário Família (Estatutário)", 40, "E", 30)
                    Case 13
                        supMontaLinha(locLinha, "1.13 - Adicionais", 40, "E", 30)
                    Case 14
                        supMontaLinha(locLinha, "1.14 - FGTS (Regime Celetista)", 40, "E", 30)
                    Case 15
                        ' This label is 42 characters long, so its field is widened from the usual
                        ' 40 to 42.
                        supMontaLinha(locLinha, "1.15 - Previdência (Parcela do Empregador)", 42, "E", 30)
                    Case 16
                        supMontaLinha(locLinha, "1.16 - Outras (Especificar)", 40, "E", 30)
                    Case 17
                        supMontaLinha(locLinha, "2.1 - Capacitação dos Professores", 40, "E", 30)
                    Case 18
                        supMontaLinha(locLinha, "3.1 - Remuneração Pessoal Técnico Adm.", 40, "E", 30)
                    Case 19
                        supMontaLinha(locLinha, "3.2 - Capacitação de Recursos Humanos", 40, "E", 30)
                    Case 20
                        supMontaLinha(locLinha, "3.3 - Aquisição de equipamentos ", 40, "E", 30)
                    Case 21
                        supMontaLinha(locLinha, "3.4 - Ampliação da Rede Física ", 40, "E", 30)
                    Case 22
                        supMontaLinha(locLinha, "3.5 - Manut. Equipamentos e Instalações", 40, "E", 30)
                    Case 23
                        supMontaLinha(locLinha, "3.6 - Estudos e Pesquisas ", 40, "E", 30)
                    Case 24
                        supMontaLinha(locLinha, "3.7 - Serviços Diversos ", 40, "E", 30)
                    Case 25
                        supMontaLinha(locLinha, "3.8 - Material Didático-Escolar ", 40, "E", 30)
                    Case 26
                        supMontaLinha(locLinha, "3.9 - Transporte Escolar ", 40, "E", 30)
                    Case 27
                        supMontaLinha(locLinha, "3.10 - Amortização Oper. Crédito ", 40, "E", 30)
                    Case 28
                        supMontaLinha(locLinha, "3.11 - Outras (Especificar) ", 40, "E", 30)
                    Case Else
                        supMontaLinha(locLinha, " ", 40, "E", 30)
                End Select

                supImprimeLinha(locLinha, "")
            End If

            ' When glbidUtilizaFonteRecurso is above 1, the commitment's own cdFonteRecurso is
            ' always printed. Otherwise the source comes from the expense recordset (the secondary
            ' row if one was loaded), is printed only when non-zero, and is looked up with True as
            ' the second argument instead of False.
            If glbidUtilizaFonteRecurso > 1 Then

                supMontaLinha(locLinha, "Fonte Recurso:", Len("Fonte Recurso:"), "E", 9)
                supMontaLinha(locLinha, snpRelatorio("cdFonteRecurso").Value, 6, "D", 25)
                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value, False, False, 0, ""), 1, 100), 100, "E", 33)
                supImprimeLinha(locLinha, "")

            Else

                If snpOrgaoUnidadeGestora("cdFonteRecurso").Value <> 0 Then
                    supMontaLinha(locLinha, "Fonte Recurso:", Len("Fonte Recurso:"), "E", 9)
                    supMontaLinha(locLinha, snpOrgaoUnidadeGestora("cdFonteRecurso").Value, 6, "D", 25)
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpOrgaoUnidadeGestora("cdFonteRecurso").Value, True, False, 0, ""), 1, 100), 100, "E", 33)

                    supImprimeLinha(locLinha, "")
                End If

            End If


            ' Closed here because the fonte line above is the last reader of the expense
            ' recordset.
            snpOrgaoUnidadeGestora.Close()

            ' With Audesp, the application code is edited through funEditaCodigoAplicacao. The
            ' code's field width equals the length of glbMascaraAplicacao, and the description
            ' starts one column after it. A 7-character mask, for example, puts the code at 25 and
            ' the description at 33 (25 + 7 + 1), cut to 95 characters.
            If glbUsaAudesp = True Then

                supMontaLinha(locLinha, "Código Aplicação:", Len("Código Aplicação:"), "E", 6)
                strCodigoAplicacao = funEditaCodigoAplicacao(snpRelatorio("cdAplicacao").Value)
                supMontaLinha(locLinha, strCodigoAplicacao, Len6(glbMascaraAplicacao), "D", 25)

                supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(snpRelatorio("cdAplicacao").Value, False, 0, 0, 0), 1, 95), 95, "E", 25 + Len6(glbMascaraAplicacao) + 1)

                supImprimeLinha(locLinha, "")

            End If

            ' A value of -1 means there is no counterpart source. Any other value, including 0,
            ' prints the code and its fonte description.
            If snpRelatorio("cdContraFonteRecurso").Value <> -1 Then
                supMontaLinha(locLinha, "Contrapartida:", Len("Contrapartida:"), "E", 9)
                supMontaLinha(locLinha, snpRelatorio("cdContraFonteRecurso").Value, 4, "D", 25)
                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpRelatorio("cdContraFonteRecurso").Value, False, False, 0, ""), 1, 100), 100, "E", 31)
                supImprimeLinha(locLinha, "")
            End If

            'Caracteristica Peculiar (RS)
            If txtTipoOpcao.Text = "Posição Empenho" Then
                ' The peculiar characteristic, looked up from cdTCE, is printed only for empenhos
                ' of an RS prefecture.
                If glbUFPrefeitura = "RS" Then
                    supMontaLinha(locLinha, "Caract. Peculiar:", Len("Caract. Peculiar:"), "E", 6)
                    supMontaLinha(locLinha, funBuscaCaracteristicaPeculiar(snpRelatorio("cdTCE").Value), 80, "E", 24)
                    supImprimeLinha(locLinha, "")
                End If
            End If

            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Credor .....: ", Len("Credor .....: "), "E", 10)
            supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 24)

            ' Looks up the creditor. For a UG whose accounting form is consolidated, the filter
            ' uses the creation UG glbCdUgCriacao; otherwise it uses the commitment's own UG.
            glbSQL = "SELECT cdFornecedor, nmFornecedor, cdLogradouro, nrSegmento,"
            glbSQL = glbSQL & " nrLogradouro, nrTelefone, cdUnidadeGestora"
            glbSQL = glbSQL & " FROM Fornecedor"
            glbSQL = glbSQL & " WHERE cdFornecedor = " & snpRelatorio("cdFornecedor").Value

            If funBuscaIdFormaContabilizacaoUG(snpRelatorio("cdUnidadeGestora").Value) = enuTipoBaseDados.DadosConsolidados Then
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            Else
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFornecedor) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The name is cut to 50 characters with VB.Left. When no creditor row matches, only
            ' the code printed at column 24 remains on the line.
            If Not snpFornecedor.EOF Then
                supMontaLinha(locLinha, VB.Left(snpFornecedor("nmFornecedor").Value, 50), 50, "E", 32)
            End If

            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Endereço ...: ", Len("Endereço ...: "), "E", 10)

            ' A non-zero street code takes the street name from Logradouro plus the house number.
            ' A zero street code takes the address from LocalExtra, using the same consolidated-UG
            ' rule as the creditor lookup, applied to the creditor's UG. The phone is printed in
            ' both cases.
            If Not snpFornecedor.EOF Then
                If snpFornecedor("cdLogradouro").Value <> 0 Then
                    glbSQL = "Select NmLogradouro From Logradouro Where cdLogradouro = " & snpFornecedor("cdLogradouro").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLogradouro) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        snpFornecedor.Close()
                        Exit Sub
                    End If

                    If Not snpLogradouro.EOF Then
                        supMontaLinha(locLinha, snpLogradouro("NmLogradouro").Value, 40, "E", 24)
                    End If
                    snpLogradouro.Close()
                    supMontaLinha(locLinha, snpFornecedor("NrLogradouro").Value, 8, "E", 66)
                Else
                    glbSQL = "SELECT * FROM LocalExtra"
                    glbSQL = glbSQL & " WHERE cdFornecedor =" & snpFornecedor("cdFornecedor").Value

                    If funBuscaIdFormaContabilizacaoUG(snpFornecedor("cdUnidadeGestora").Value) = enuTipoBaseDados.DadosConsolidados Then
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                    Else
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpFornecedor("cdUnidadeGestora").Value
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLocalEntrega) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        snpFornecedor.Close()
                        Exit Sub
                    End If

                    If Not snpLocalEntrega.EOF Then
                        supMontaLinha(locLinha, snpLocalEntrega("NmLogradouro").Value, 40, "E", 24)
                    End If
                End If

                ' The phone goes on the same line as the address, at column 85.
                supMontaLinha(locLinha, "Fone ..:", 9, "E", 76)
                supMontaLinha(locLinha, snpFornecedor("nrTelefone").Value, 20, "E", 85)
            End If

            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Cidade .....: ", Len("Cidade .....: "), "E", 10)

            ' For a street code, the city and state come from the form-level locCidade and
            ' locEstado. Otherwise they come from the snpLocalEntrega row that was opened on the
            ' address line and kept open until here, which is why it is closed only in this
            ' branch.
            If Not snpFornecedor.EOF Then
                If snpFornecedor("cdLogradouro").Value <> 0 Then
                    supMontaLinha(locLinha, locCidade, 20, "E", 24)
                    supMontaLinha(locLinha, locEstado, 2, "E", 46)

                Else
                    If Not snpLocalEntrega.EOF Then
                        supMontaLinha(locLinha, snpLocalEntrega("nmCidade").Value, 20, "E", 24)
                        supMontaLinha(locLinha, snpLocalEntrega("sgUF").Value, 2, "E", 46)
                    End If

                    snpLocalEntrega.Close()
                End If
            End If

            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")

            ' The creditor recordset is closed only now because both the address line and the city
            ' line read it.
            snpFornecedor.Close()

            ' The bidding line shows the type description, the number, the year (only when above
            ' 0) and the homologation date as dd.mm.yyyy.
            supMontaLinha(locLinha, "Licitação ..: ", Len("Licitação ..: "), "E", 10)

            supMontaLinha(locLinha, funbuscaTipoLicitacao(snpRelatorio("cdTipoLicitacao").Value, False), 40, "E", 24)

            supMontaLinha(locLinha, "Número:", 8, "E", 66)
            supMontaLinha(locLinha, snpRelatorio("nrLicitacao").Value, 16, "E", 76)

            supMontaLinha(locLinha, "Ano:", Len("Ano:"), "E", 93)

            ' A bidding year of 0 or less leaves the year column empty, while the "Ano:" label
            ' still prints.
            If snpRelatorio("dtAnoLicitacao").Value > 0 Then
                supMontaLinha(locLinha, snpRelatorio("dtAnoLicitacao").Value, 4, "E", 98)
            End If

            supMontaLinha(locLinha, "Data Homologação:", Len("Data Homologação:"), "E", 104)

            supMontaLinha(locLinha, Format6(snpRelatorio("dtHomologacao").Value, "dd.mm.yyyy", 0, 0), 10, "E", 123)

            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Solicitação : ", Len("Solicitação : "), "E", 10)
            supMontaLinha(locLinha, snpRelatorio("nrSolicitacao").Value, 16, "E", 24)

            supMontaLinha(locLinha, "Proc.Compra : ", Len("Proc.Compra : "), "E", 66)
            supMontaLinha(locLinha, snpRelatorio("nrProcessoCompra").Value, 16, "E", 80)

            supMontaLinha(locLinha, "Ano:", Len("Ano:"), "E", 98)

            ' The same rule applies to the purchase process year: the value prints only when it is
            ' positive.
            If snpRelatorio("dtAnoProcessoCompra").Value > 0 Then
                supMontaLinha(locLinha, snpRelatorio("dtAnoProcessoCompra").Value, 4, "E", 104)
            End If

            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Nº Contrato :", 14, "E", 10)

            supMontaLinha(locLinha, snpRelatorio("nrContrato").Value, 16, "E", 24)

            supMontaLinha(locLinha, "Ano:", Len("Ano:"), "E", 66)

            If snpRelatorio("DtAnoContrato").Value > 0 Then
                supMontaLinha(locLinha, snpRelatorio("DtAnoContrato").Value, 4, "E", 71)
            End If

            ' With Audesp, the superior contract is labelled as an amendment term. That
            ' 26-character label at column 80 puts the value at 107, while the 20-character
            ' "Contrato Superior .:" label puts it at 101.
            If glbUsaAudesp = True Then
                supMontaLinha(locLinha, "Termo Aditivo do Contrato:", Len("Termo Aditivo do Contrato:"), "E", 80)
                supMontaLinha(locLinha, snpRelatorio("nrContratoSuperior").Value, 16, "E", 107)
            Else
                supMontaLinha(locLinha, "Contrato Superior .:", Len("Contrato Superior .:"), "E", 80)
                supMontaLinha(locLinha, snpRelatorio("nrContratoSuperior").Value, 16, "E", 101)
            End If

            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Nº Convênio :", 14, "E", 10)

            supMontaLinha(locLinha, snpRelatorio("cdConvenio").Value, 30, "E", 24)

            ' The branch runs whenever glbUsaAudesp is true, whatever glbUsaVencimento holds. It
            ' prints the convênio year only when dtConvenio is not null, and adds the superior
            ' convênio only from exercise 2009 on.
            If (glbUsaAudesp And glbUsaVencimento) Or glbUsaAudesp Then

                supMontaLinha(locLinha, "Ano:", Len("Ano:"), "E", 66)

                If IsNull(snpRelatorio("dtConvenio").Value) = False Then
                    supMontaLinha(locLinha, Year(snpRelatorio("dtConvenio").Value), 4, "D", 71)
                End If

                If Val(glbExercicio) >= 2009 Then
                    supMontaLinha(locLinha, "Termo Aditivo do Convênio:", Len("Termo Aditivo do Convênio:"), "E", 80)
                    supMontaLinha(locLinha, snpRelatorio("nrConvenioSuperior").Value, 16, "E", 107)
                End If

            Else

                ' Without Audesp, SC prefectures get the superior convênio plus its date at column
                ' 122; all others get only the date, at column 88.
                If glbUFPrefeitura = "SC" Then

                    supMontaLinha(locLinha, "Convênio Superior .:", Len("Convênio Superior .:"), "E", 66)
                    supMontaLinha(locLinha, snpRelatorio("nrConvenioSuperior").Value, 16, "E", 88)

                    supMontaLinha(locLinha, "Data Convênio .:", Len("Data Convênio .:"), "E", 105)
                    supMontaLinha(locLinha, Format6(snpRelatorio("dtConvenio").Value, "dd.mm.yyyy", 0, 0), 10, "D", 122)

                Else
                    supMontaLinha(locLinha, "Data Convênio .....:", Len("Data Convênio .....:"), "E", 66)
                    supMontaLinha(locLinha, Format6(snpRelatorio("dtConvenio").Value, "dd.mm.yyyy", 0, 0), 10, "D", 88)

                End If

            End If

            supImprimeLinha(locLinha, "")

            ' This extra line is printed only for PR. The competence month/year is printed only
            ' when the month is positive, for example month 3 as "3/" followed by the year.
            ' Restabelecimento 0 prints "Não" and any other value "Sim", and the asset or
            ' obligation number appears only when positive.
            If glbUFPrefeitura = "PR" Then
                supMontaLinha(locLinha, "Mês/Ano Competência Despesa:", Len("Mês/Ano Competência Despesa:"), "E", 10)
                If snpRelatorio("dtMesCompetenciaDespesa").Value > 0 Then
                    supMontaLinha(locLinha, snpRelatorio("dtMesCompetenciaDespesa").Value & "/" & snpRelatorio("dtAnoCompetenciaDespesa").Value, 7, "E", 40)
                End If

                supMontaLinha(locLinha, "Restabelecimento de Restos:", Len("Restabelecimento de Restos:"), "E", 52)
                If snpRelatorio("idRestabelecimento").Value = 0 Then
                    supMontaLinha(locLinha, "Não", Len("Não"), "E", 80)
                Else
                    supMontaLinha(locLinha, "Sim", Len("Sim"), "E", 80)
                End If

                supMontaLinha(locLinha, "Numero do Bem ou Obrigação:", Len("Numero do Bem ou Obrigação:"), "E", 89)
                If snpRelatorio("cdBemObrigacao").Value > 0 Then
                    supMontaLinha(locLinha, snpRelatorio("cdBemObrigacao").Value, 7, "E", 118)
                End If

                supImprimeLinha(locLinha, "")
            End If

            supMontaLinha(locLinha, "Emissão ....: ", Len("Emissão ....: "), "E", 10)

            ' The emission date comes from the empenho or the subempenho column according to the
            ' mode. The accountability date is added only when it is not null.
            If txtTipoOpcao.Text = "Posição Empenho" Then
                supMontaLinha(locLinha, Format6(snpRelatorio("dtEmissaoEmpenho").Value, "dd.mm.yyyy", 0, 0), 10, "D", 24)
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("dtEmissaoSubempenho").Value, "dd.mm.yyyy", 0, 0), 10, "E", 24)
            End If
            If IsNull(snpRelatorio("dtPrestacaoContas").Value) = False Then
                supMontaLinha(locLinha, "Data Prest. Contas :", Len("Data Prest. Contas :"), "E", 66)
                supMontaLinha(locLinha, Format6(snpRelatorio("dtPrestacaoContas").Value, "dd.mm.yyyy", 0, 0), 10, "D", 88)
            End If

            supImprimeLinha(locLinha, "")

            supImprimeLinha(locLinha, "")


            ' The dispensa or inexigibility cause is printed only for empenhos whose bidding type
            ' is 3 or 4. It reads the ItensEmpenho row with idItem 9 and nrSequenciaItens 200000
            ' at subempenho sequence 0, which the item listing later excludes.
            If txtTipoOpcao.Text = "Posição Empenho" Then
                If snpRelatorio("cdTipoLicitacao").Value = 3 Or snpRelatorio("cdTipoLicitacao").Value = 4 Then

                    glbSQL = "Select * From ItensEmpenho Where dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
                    ' Appending "" turns a null number into an empty string before Replace.
                    ' Replace then doubles any single quote so the number stays one SQL string
                    ' literal.
                    glbSQL = glbSQL & " And nrEmpenho = '" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " And nrSequenciaSubempenho = 0"
                    glbSQL = glbSQL & " And nrSequenciaItens = " & 200000
                    glbSQL = glbSQL & " And idEmpenho = 1 And idItem = 9"
                    glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                                 glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                                 glbPlataforma, snpDispensa) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not snpDispensa.EOF Then

                        supImprimeLinha("         ----- Causa da Dispensa ou Inexigibilidade ----", "<N>")

                        ' The cause text is word-wrapped through supWordWrapString with 120 and 9.
                        ' When that call returns a positive count, locLinha is reset to 132 spaces
                        ' before the closing blank line is printed.
                        If supWordWrapString(snpDispensa("dsItem").Value, 120, 9, True) > 0 Then
                            locLinha = String6(132, " ")
                        End If

                        supImprimeLinha(locLinha, "")

                    End If

                    snpDispensa.Close()

                End If
            End If


            ' With due-date control, instalments are summed from MovimentoVencimentoEmpenho per
            ' due date, liquidation sequence and subempenho. vlParcela is type 1 minus type 2, and
            ' vlSaldo is types 1 and 4 minus types 2 and 3. For example, rows of 500 (type 1), 100
            ' (type 2), 150 (type 3) and 20 (type 4) give vlParcela 400 and vlSaldo 270.
            If glbUsaVencimento = True Then

                glbSQL = " SELECT dtVencimento , nrSequenciaLiquidacao nrSequencia, nrSequenciaSubempenho ,"
                glbSQL = glbSQL & " SUM(CASE WHEN idTipoMovimento = 1 THEN vlMovimento"
                glbSQL = glbSQL & " ELSE CASE WHEN idTipoMovimento = 2 THEN vlMovimento*-1 ELSE 0 END END) vlParcela,"

                glbSQL = glbSQL & " SUM(CASE WHEN idTipoMovimento in (1,4) THEN vlMovimento"
                glbSQL = glbSQL & " ELSE CASE WHEN idTipoMovimento in (2,3) THEN vlMovimento*-1 ELSE 0 END END) vlSaldo"

                glbSQL = glbSQL & " FROM MovimentoVencimentoEmpenho"

                glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'"

                If txtTipoOpcao.Text = "Posição Subempenho" Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value
                End If

                ' Unlike the other movement queries, this one filters on the single UG typed in
                ' mskcdUG rather than on the UG group.
                glbSQL = glbSQL & " AND inVencimento = 1"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                glbSQL = glbSQL & " GROUP BY dtVencimento, nrSequenciaLiquidacao, nrSequenciaSubempenho"
                ' HAVING drops any group whose net vlParcela is zero or negative, so a fully
                ' reversed instalment is not listed.
                glbSQL = glbSQL & " HAVING (SUM(CASE WHEN idTipoMovimento = 1 THEN vlMovimento"
                glbSQL = glbSQL & " ELSE CASE WHEN idTipoMovimento = 2 THEN vlMovimento*-1 ELSE 0 END END) > 0)"
                glbSQL = glbSQL & " ORDER BY nrSequencia"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                             glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma, snpParcela) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpParcela.EOF Then

                    supImprimeLinha("         --------------------------- Parcelas ---------------------------", "<N>")

                    supImprimeLinha("         Subempenho      Vencimento             Valor               Saldo", "")

                    ' One line per instalment. The subempenho column is left blank for sequence 0,
                    ' and values are formatted with thousands separators and two decimals.
                    While Not snpParcela.EOF

                        locLinha = String6(132, " ")

                        If snpParcela("nrSequenciaSubEmpenho").Value > 0 Then
                            supMontaLinha(locLinha, Format6(snpParcela("nrSequenciaSubEmpenho").Value, Nothing, 0, 0), 10, "D", 10)
                        Else
                            supMontaLinha(locLinha, Format6("", Nothing, 0, 0), 10, "D", 10)
                        End If


                        supMontaLinha(locLinha, Format6(snpParcela("dtVencimento").Value, "dd.mm.yyyy", 0, 0), 10, "D", 26)
                        supMontaLinha(locLinha, Format6(snpParcela("vlParcela").Value, "####,###,###,##0.00", 0, 0), 17, "D", 37)
                        supMontaLinha(locLinha, Format6(snpParcela("vlSaldo").Value, "####,###,###,##0.00", 0, 0), 17, "D", 57)

                        supImprimeLinha(locLinha, "")

                        ' After a line that triggered a page jump, the UG group description and
                        ' both instalment headings are printed again, so the new page starts with
                        ' the same column headings.
                        If glbSaltouPagina Then
                            supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)

                            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)

                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")


                            supImprimeLinha("         --------------------------- Parcelas ---------------------------", "<N>")

                            supImprimeLinha("         Subempenho     Vencimento              Valor               Saldo", "")

                        End If

                        snpParcela.MoveNext()

                    End While

                    supImprimeLinha(locLinha, "")

                End If

                snpParcela.Close()

            Else
                ' Without due-date control, instalments are read directly from Parcelas,
                ' restricted to the subempenho only in subempenho mode. The payment date is
                ' printed only when dtPagamento is not null.
                glbSQL = "SELECT * FROM Parcelas"
                glbSQL = glbSQL & " WHERE dtAnoEmissao =" & snpRelatorio("dtAnoEmissao").Value
                glbSQL = glbSQL & " AND nrEmpenho ='" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'"

                If txtTipoOpcao.Text = "Posição Subempenho" Then
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value
                End If

                glbSQL = glbSQL & " AND idEmpenho = 1"
                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                             glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma, snpParcela) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpParcela.EOF Then
                    supImprimeLinha("         --------------------------- Parcelas ----------------------------", "<N>")
                    supImprimeLinha("         Subempenho   nº    Vencimento                Valor      Pagamento", "")

                    While Not snpParcela.EOF

                        locLinha = String6(132, " ")

                        If snpParcela("nrSequenciaSubEmpenho").Value > 0 Then
                            supMontaLinha(locLinha, snpParcela("nrSequenciaSubEmpenho").Value, 4, "D", 16)
                        Else
                            supMontaLinha(locLinha, "", 4, "D", 16)
                        End If

                        supMontaLinha(locLinha, snpParcela("nrParcela").Value, 4, "D", 20)

                        supMontaLinha(locLinha, Format6(snpParcela("dtVencimento").Value, "dd.mm.yyyy", 0, 0), 10, "D", 29)
                        supMontaLinha(locLinha, Format6(snpParcela("vlParcela").Value, "####,###,###,##0.00", 0, 0), 19, "D", 41)

                        If Not IsNull(snpParcela("dtPagamento").Value) Then
                            supMontaLinha(locLinha, Format6(snpParcela("dtPagamento").Value, "dd.mm.yyyy", 0, 0), 10, "D", 65)
                        End If

                        supImprimeLinha(locLinha, "")

                        ' The same heading reprint after a page jump as in the due-date listing.
                        If glbSaltouPagina Then
                            supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)

                            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)

                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")

                            supImprimeLinha("         --------------------------- Parcelas ----------------------------", "<N>")
                            supImprimeLinha("         Subempenho   nº    Vencimento                Valor      Pagamento", "")
                        End If

                        snpParcela.MoveNext()
                    End While

                    supImprimeLinha(locLinha, "")
                End If

                snpParcela.Close()
            End If


            supImprimeLinha("         ---------------- Valores --------------------", "<N>")

            ' Reads the value totals. The correlated subquery sums the in-liquidation amount from
            ' DATAVIEW_SALDO_DESPESA for the same year, number and UG, and COALESCE makes it 0
            ' when no balance rows exist.
            glbSQL = "SELECT *,"
            glbSQL = glbSQL & " COALESCE((SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado)"
            glbSQL = glbSQL & "           FROM DATAVIEW_SALDO_DESPESA SD "
            glbSQL = glbSQL & "           WHERE SD.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao AND SD.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & "              AND SD.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora), 0) AS vlEmLiquidacao"
            glbSQL = glbSQL & " FROM ValoresEmpenho"
            glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value & _
                              " AND nrEmpenho = " & "'" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'"

            ' Empenho mode reads the totals row with subempenho sequence 0; subempenho mode reads
            ' the row of the current subempenho.
            If txtTipoOpcao.Text = "Posição Subempenho" Then
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value
            Else
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & "0"
            End If

            glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                         glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                         glbPlataforma, snpValores) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supMontaLinha(locLinha, "Empenhado (Bruto)...:", 27, "E", 10)
            supMontaLinha(locLinha, Format6(snpValores("vlEmpenhado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Anulado ............:", 27, "E", 10)
            supMontaLinha(locLinha, Format6(snpValores("vlAnulado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Em Liquidação.......:", 27, "E", 10)
            supMontaLinha(locLinha, Format6(snpValores("VlEmLiquidacao").Value, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "A Liquidar..........:", 27, "E", 10)
            ' A Liquidar is Empenhado − Anulado − Liquidado; for example, 1000 − 100 − 600 = 300.
            vlaliquidar = snpValores("vlEmpenhado").Value - snpValores("vlAnulado").Value - snpValores("vlLiquidado").Value
            supMontaLinha(locLinha, Format6(vlaliquidar, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Liquidado ..........:", 27, "E", 10)
            supMontaLinha(locLinha, Format6(snpValores("vlLiquidado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "A Pagar ............:", 27, "E", 10)
            ' A Pagar is Liquidado − Pago from ValoresEmpenho; for example, 600 − 450 = 150. The
            ' "Pago (Financeiro)" line below instead uses the value from subBuscarValores.
            vlaliquidar = snpValores("vlLiquidado").Value - snpValores("vlPago").Value
            supMontaLinha(locLinha, Format6(vlaliquidar, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Pago (Financeiro)...:", 27, "E", 10)

            ' The paid and withheld amounts are fetched for the current subempenho sequence, or
            ' for sequence 0 in empenho mode.
            If txtTipoOpcao.Text = "Posição Subempenho" Then
                subBuscarValores(vlPago, vlRetido, snpRelatorio("nrEmpenho").Value, snpRelatorio("cdUnidadeGestora").Value, snpRelatorio("nrSequenciaSubEmpenho").Value, snpRelatorio("dtAnoEmissao").Value)
            Else
                subBuscarValores(vlPago, vlRetido, snpRelatorio("nrEmpenho").Value, snpRelatorio("cdUnidadeGestora").Value, 0, snpRelatorio("dtAnoEmissao").Value)
            End If

            supMontaLinha(locLinha, Format6(vlPago, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Retido..............:", 27, "E", 10)
            supMontaLinha(locLinha, Format6(vlRetido, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Total Pago .........:", 27, "E", 10)
            ' Total Pago adds the two fetched values; for example, 450 paid plus 50 withheld
            ' prints 500.
            supMontaLinha(locLinha, Format6(vlPago + vlRetido, "####,###,###,##0.00", 0, 0), 19, "D", 36)
            supImprimeLinha(locLinha, "")

            supImprimeLinha(locLinha, "")
            snpValores.Close()

            ' Item query for the listing. It excludes idItem 9 (the dispensa text row printed
            ' earlier) and nrItem 100000, and orders rows by nrSequenciaItens. ListaItensEmpenho
            ' is called only when rows exist, but the recordset is closed either way.
            If txtTipoOpcao.Text = "Posição Subempenho" Then
                glbSQL = "Select * From ItensEmpenho Where idEmpenho = 1" & _
                     " And dtAnoEmissao =" & snpRelatorio("dtAnoEmissao").Value & _
                     " And nrEmpenho ='" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'" & _
                     "And nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value & _
                     " And idItem <> 9 And nrItem <> " & 100000

                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                glbSQL = glbSQL & " ORDER BY nrSequenciaItens"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                             glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma, snpItensEmpenho) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Else
                glbSQL = "Select * From ItensEmpenho Where idEmpenho = 1" & _
                     " And dtAnoEmissao =" & snpRelatorio("dtAnoEmissao").Value & _
                     " And nrEmpenho ='" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'" & _
                     "And nrSequenciaSubempenho = 0" & _
                     " And idItem <> 9 And nrItem <> " & 100000

                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                glbSQL = glbSQL & " ORDER BY nrSequenciaItens"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                             glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma, snpItensEmpenho) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            If Not snpItensEmpenho.EOF Then
                Call ListaItensEmpenho()
            End If

            snpItensEmpenho.Close()


            ' Movement query. It left-joins retentions on the UG returned by a function in the
            ' database named glbPrefixoPPA followed by "PPA", called with the exercise. A month of
            ' 99 in mskdtMes means all months; any other value filters by Month(dtMovimento).
            ' Types 460–467 are excluded when idConjuntoLancamento is above 0, types 464 and 465
            ' are always excluded, and so are non-positive values.
            If txtTipoOpcao.Text = "Posição Subempenho" Then
                glbSQL = "Select Movimento.cdUnidadeGestora, dtMovimento, nrSequencia, Movimento.cdContaContabil, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, idEmpenho, cdTipoMovimento, vlMovimento, cdHistoricoSistema, nrComplHistorico, cdReceita, nrNotaReservaSaldo, nrDocumentoPagto, dtDocumentoPagto, nrSequenciaSistema, "
                glbSQL = glbSQL & " Movimento.cdRetencao, Retencao.cdContaContabil cdContaContabilRetencao, vlEmLiquidacaoMenosEstornoNaoLiquidado"
                glbSQL = glbSQL & " From DATAVIEW_MOVIMENTO_SEM_CONTABILIZACAO Movimento "
                glbSQL = glbSQL & " LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO Retencao ON ( "
                glbSQL = glbSQL & "                                                            Retencao.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(Movimento.cdUnidadeGestora," & glbExercicio & ") "
                glbSQL = glbSQL & "                                                            AND Retencao.cdRetencao = Movimento.cdRetencao"
                glbSQL = glbSQL & "                                                          ) "
                glbSQL = glbSQL & " Where idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value & _
                               " And nrEmpenho =" & "'" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'" & _
                               "And nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value


                If Val(mskdtMes.Text) <> 99 Then

                    glbSQL = glbSQL & " And Month(dtMovimento) = " & Val(mskdtMes.Text)

                End If

                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora


                glbSQL = glbSQL & " AND Not (cdTipoMovimento Between 460 and 467 AND idConjuntoLancamento > 0)"
                glbSQL = glbSQL & " AND NOT cdTipoMovimento IN (464,465)"

                glbSQL = glbSQL & " AND vlMovimento > 0"

                glbSQL = glbSQL & " Order by dtMovimento, nrSequencia, nrSequenciaSubempenho"


                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                             glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma, snpMovimento) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Else
                glbSQL = "Select Movimento.cdUnidadeGestora, dtMovimento, nrSequencia, Movimento.cdContaContabil, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, idEmpenho, cdTipoMovimento, vlMovimento, cdHistoricosistema, nrComplHistorico, cdReceita, nrNotaReservaSaldo, nrDocumentoPagto, dtDocumentoPagto, nrSequenciaSistema, "
                glbSQL = glbSQL & " Movimento.cdRetencao, Retencao.cdContaContabil cdContaContabilRetencao, vlEmLiquidacaoMenosEstornoNaoLiquidado"
                glbSQL = glbSQL & " From DATAVIEW_MOVIMENTO_SEM_CONTABILIZACAO Movimento "
                glbSQL = glbSQL & "     LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO Retencao ON ( "
                glbSQL = glbSQL & "                                                                Retencao.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(Movimento.cdUnidadeGestora," & glbExercicio & ") "
                glbSQL = glbSQL & "                                                                AND Retencao.cdRetencao = Movimento.cdRetencao"
                glbSQL = glbSQL & "                                                              ) "
                glbSQL = glbSQL & " Where idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value & _
                                " And nrEmpenho =" & "'" & Replace(snpRelatorio("nrEmpenho").Value & "", "'", "''") & "'"

                If Val(mskdtMes.Text) <> 99 Then
                    glbSQL = glbSQL & " And Month(dtMovimento) = " & Val(mskdtMes.Text)
                End If

                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora


                glbSQL = glbSQL & " AND Not (cdTipoMovimento Between 460 and 467 AND idConjuntoLancamento > 0)"
                glbSQL = glbSQL & " AND NOT cdTipoMovimento IN (464,465)"

                glbSQL = glbSQL & " AND vlMovimento > 0"

                glbSQL = glbSQL & " Order By dtMovimento, nrSequencia, nrSequenciaSubempenho"


                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                             glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma, snpMovimento) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If

            ' Prints the movement section's heading rule before the column titles.
            supImprimeLinha("---------------------------------------------------------- Movimentação ------------------------------------------------------------", "")

            ' When locidNumeraLancamento is "S", the column title line starts with "Nº"; otherwise
            ' that column is blank.
            If locidNumeraLancamento = "S" Then
                supImprimeLinha("  Nº   Data     Historico                 Nº e Data do Documento        Empenho Contrapartida                                  Valor", "<N>")
            Else
                supImprimeLinha("       Data     Historico                 Nº e Data do Documento        Empenho Contrapartida                                  Valor", "<N>")
            End If
            supImprimeLinha("", "")

            ' Reset for every commitment before ListaMovimento runs, so the value left by the
            ' previous commitment's movements is not carried over.
            locdtMovimento = #12/30/1899#

            Call ListaMovimento()

            ' snpMovimento is closed right after ListaMovimento returns, before the retention,
            ' cost-centre and bank-order listings run.
            snpMovimento.Close()

            ' Each of the three listings returns a Boolean. A False stops the report at once,
            ' without advancing snpRelatorio, printing the footer or finalizing.
            If Not funListaRetencoes() Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not funListaMovimentoCentroCusto() Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If funListaOrdemBancaria() = False Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Advancing last keeps every query above bound to the same commitment row.
            snpRelatorio.MoveNext()

        End While


        ' Sets the period for the additional information. "99" covers the whole exercise, from
        ' January 1 to the last day of December; any other month covers just that month. Day 28
        ' anchors the end date because every month has it, so "28/02/" plus the exercise is still
        ' a valid date, and fugRetornaUltimoDiaMes then moves it to the month's last day.
        If mskdtMes.Text = "99" Then
            dtInicio = fugRetornaPrimeiroDiaMes(CDate6("01/01/" & glbExercicio))
            dtFim = fugRetornaUltimoDiaMes(CDate6("28/12/" & glbExercicio))
        Else
            dtInicio = fugRetornaPrimeiroDiaMes(CDate6("01/" & mskdtMes.Text & "/" & glbExercicio))
            dtFim = fugRetornaUltimoDiaMes(CDate6("28/" & mskdtMes.Text & "/" & glbExercicio))
        End If

        ' When fugImprimeInformacaoAdicionalRelatorio returns False, the closing comment is
        ' printed instead. In both cases the footer and finalization follow.
        If Not fugImprimeInformacaoAdicionalRelatorio(iUG, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, dtInicio, dtFim, 0, 0, Nothing, 0, enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#) Then
            ImprimeComentarioFinal()
        End If

        ' The footer and finalization run after a normal end and after a cancellation, but not
        ' after any early return inside the loop.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


End Class
