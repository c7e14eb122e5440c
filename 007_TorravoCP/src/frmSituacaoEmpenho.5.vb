' Prints one commitment block of a report for the row `snpRelatorio` is on when the method is
' called. It first totals the committed value for the chosen period, then fills the `locLinha`
' buffer column by column with `supMontaLinha`. Each finished line is emitted with
' `supImprimeLinha`. Along the way it reads the `Despesa` row, optionally the `DespesaSecundaria`
' row, and optionally the items, which it hands to `ListaItensEmpenho` through the shared
' `snpItensEmpenho` field. The running totals `locvlEmpenhado`, `locVlAPagar` and
' `locTotalEmpenhado` grow with each printed block, and `locDifUnidadeDepto` holds the column
' shift for the current block.
Imports VB = Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SUFormatacoes
Imports System.Data.SqlClient
Imports System.Runtime.Remoting.Contexts
Imports GARMETIX.Financeira.Dados

Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Judging by the calls here, `supMontaLinha` takes text, field width, alignment flag ("D" or
    ''' "E") and starting column, and `supImprimeLinha` emits the assembled line. Every recordset
    ''' this method opens is closed before any exit that follows its opening.
    ''' </summary>
    Private Sub ImprimeEmpenhosDespesa()
        Dim snpConsultaAuxiliar As DAORecordset
        Dim snpNatureza As DAORecordset

        Dim dsNatureza As String
        Dim vlEmpenhado As Decimal

        dsNatureza = ""

        ' Reset first so an early exit never leaves the previous block's column shift behind.
        locDifUnidadeDepto = 0

        'Verificando se cabe no final da página
        If glbLinhasRestantes < 5 Then
            ' With fewer than 5 lines left, a form feed (`Chr 12`) starts a new page unless one
            ' was just made, and the header and emission date are reprinted so the block's lines
            ' stay together.
            If Not glbSaltouPagina Then
                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            End If

            ImprimeCabecalho()
            ImprimeDataEmissao()
        End If

        'Empenhos por Despesa
        vlEmpenhado = 0
        ' `chkLiquido` chooses between summing the net column and the gross column.
        If chkLiquido.Value = 1 Then
            glbSQL = "SELECT sum(DSD.vlEmpenhadoLiquido) as vlEmpenhado"
        Else
            glbSQL = "SELECT sum(DSD.vlEmpenhadoBruto) as vlEmpenhado"
        End If

        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA DSD "
        ' Both dates from the masked boxes are rewritten as mm/dd/yyyy and wrapped in # delimiters
        ' inside the SQL text.
        glbSQL = glbSQL & " WHERE DSD.dtMovimento Between #" & VB6Methods.Format6(mskdtInicial.Text, "mm/dd/yyyy", 0, 0) & "# And #" _
                                                             & VB6Methods.Format6(mskdtFinal.Text, "mm/dd/yyyy", 0, 0) & "#"
        ' `nrEmpenho` is compared as quoted text, and the query is limited to sequence 0 and
        ' `idEmpenho` 1 of this managing unit.
        glbSQL = glbSQL & " AND DSD.nrEmpenho = '" & snpRelatorio("Empenho").Value & "'"
        glbSQL = glbSQL & " AND DSD.nrSequenciaSubempenho = 0"
        glbSQL = glbSQL & " AND DSD.idEmpenho = 1"
        glbSQL = glbSQL & " AND DSD.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value

        ' On a failed query the cursor is restored and nothing is printed, so the totals stay
        ' unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapSot, glbPlataforma, snpValoresEmpenho) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        'Imprime apenas se diferente de 0
        If chkLiquido.Value = 1 Then
            ' Only in net mode does a zero sum suppress the block. In gross mode a zero total is
            ' still printed.
            If snpValoresEmpenho("vlEmpenhado").Value = 0 Then
                snpValoresEmpenho.Close()
                Exit Sub
            End If
        End If

        vlEmpenhado = snpValoresEmpenho("vlEmpenhado").Value

        'Fechando Table
        snpValoresEmpenho.Close()

        ' A blank line separates this block from the previous one.
        supImprimeLinha("", "")
        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 1)
        supMontaLinha(locLinha, snpRelatorio("Empenho").Value, 6, "E", 17)
        ' Type codes 1, 2 and 3 get a label, and any other value leaves columns 24 to 33 blank.
        If snpRelatorio("TipoEmpenho").Value = 1 Then
            supMontaLinha(locLinha, "Ordinário", 10, "E", 24)
        End If
        If snpRelatorio("TipoEmpenho").Value = 2 Then
            supMontaLinha(locLinha, "Global", 10, "E", 24)
        End If
        If snpRelatorio("TipoEmpenho").Value = 3 Then
            supMontaLinha(locLinha, "Estimativa", 10, "E", 24)
        End If
        supMontaLinha(locLinha, snpRelatorio("Despesa").Value, 5, "D", 35)

        ' Reads the expense row plus its nature code and description from functions in the PPA
        ' database, with the description taken as of 12/31 of `glbExercicio`.
        glbSQL = "SELECT *,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa"
        glbSQL = glbSQL & " FROM Despesa"
        glbSQL = glbSQL & " WHERE cdDespesa = " & snpRelatorio("Despesa").Value
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapSot, glbPlataforma, snpConsultaAuxiliar) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' The 15-character fixed string pads or cuts the nature code so it fills exactly its
        ' 15-column field.
        Dim strCatEconomica As New VB6FixedString(15)
        strCatEconomica.Value = snpConsultaAuxiliar("cdNaturezaDespesa").Value

        supMontaLinha(locLinha, VB6Methods.Format6(snpConsultaAuxiliar("cdOrgao").Value, "00", 0, 0), 2, "D", 41)
        supMontaLinha(locLinha, VB6Methods.Format6(snpConsultaAuxiliar("cdUnidade").Value,
                                            If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 43)

        'Converte para 2 / 3 dígito
        locDifUnidadeDepto = If(glbTamMascaraUnidade = 2, 0, 1)

        'Não imprime departamento se não usar
        If glbUsaDepartamento And Val(mskcdDepartamento.Text) > 0 Then
            ' The department is printed only when departments are used and a department filter
            ' above 0 was typed. The mask is "00" for width 2, "000" for 3, otherwise "0000".
            ' Example: a three-digit unit and a three-digit department give a shift of 1 + 3 = 4,
            ' so the "." lands at column 49 instead of 45.
            supMontaLinha(locLinha, VB6Methods.Format6(snpConsultaAuxiliar("cdDepartamento").Value,
                                            If(glbTamMascaraDepartamento = 2, "00",
                                            If(glbTamMascaraDepartamento = 3, "000",
                                                           "0000")
                                            ), 0, 0
                                        ),
                                        glbTamMascaraDepartamento, "D", 45 + locDifUnidadeDepto)

            locDifUnidadeDepto += glbTamMascaraDepartamento
        End If

        supMontaLinha(locLinha, ".", 1, "E", 45 + locDifUnidadeDepto)

        supMontaLinha(locLinha, VB6Methods.Format6(snpConsultaAuxiliar("cdFuncao").Value, "00", 0, 0), 2, "D", 46 + locDifUnidadeDepto)

        ' Portaria285 builds program (2 digits), subprogram (3), `cdDestino`, project (3) and
        ' subproject (3), which is 12 characters with a one-character `cdDestino`. These go into a
        ' 14-wide mask with nature at column 62. Portaria163 uses 3 and 4 digits instead, giving
        ' 14 characters, 16 wide, with nature at 64. Any other setting prints neither.
        Select Case glbPortaria42
            Case PortariaMat42.Portaria285
                'Aqui modifica mascara
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpConsultaAuxiliar("cdPrograma").Value, "00", 0, 0) & _
                                               VB6Methods.Format6(snpConsultaAuxiliar("cdSubprograma").Value, "000", 0, 0) & _
                                               snpConsultaAuxiliar("cdDestino").Value & _
                                               VB6Methods.Format6(snpConsultaAuxiliar("cdProjetoAtividade").Value, "000", 0, 0) & _
                                               VB6Methods.Format6(snpConsultaAuxiliar("cdSubprojetoSubatividade").Value, "000", 0, 0),
                                              "&&&&&&.&&&&&&.", 0, 0),
                              14, "D", 48 + locDifUnidadeDepto)
                supMontaLinha(locLinha, strCatEconomica.Value, 15, "E", + 62 + locDifUnidadeDepto)
            Case PortariaMat42.Portaria163
                'Aqui modifica mascara
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpConsultaAuxiliar("cdPrograma").Value, "000", 0, 0) & _
                                               VB6Methods.Format6(snpConsultaAuxiliar("cdSubprograma").Value, "0000", 0, 0) & _
                                               snpConsultaAuxiliar("cdDestino").Value & _
                                               VB6Methods.Format6(snpConsultaAuxiliar("cdProjetoAtividade").Value, "000", 0, 0) & _
                                               VB6Methods.Format6(snpConsultaAuxiliar("cdSubprojetoSubatividade").Value, "000", 0, 0),
                                              "&&&&&&&&.&&&&&&.", 0, 0),
                              16, "D", 48 + locDifUnidadeDepto)
                supMontaLinha(locLinha, strCatEconomica.Value, 15, "E", + 64 + locDifUnidadeDepto)
        End Select

        dsNatureza = snpConsultaAuxiliar("dsNaturezaDespesa").Value

        ' Start and width move in opposite directions, so the description always ends at column
        ' 113. For example, with a shift of 4 it starts at 84 with width 30. This leaves the value
        ' free at 114.
        If dsNatureza = "" Then
            supMontaLinha(locLinha, "Cat. Econômica não cadastrada.", 34 - locDifUnidadeDepto, "E", 80 + locDifUnidadeDepto)
        Else
            ' `Mid` cuts the description to the shrunken width so it cannot run into the value
            ' column.
            supMontaLinha(locLinha, Mid(dsNatureza, 1, 34 - locDifUnidadeDepto), 34 - locDifUnidadeDepto, "E", 80 + locDifUnidadeDepto)
        End If

        supMontaLinha(locLinha, VB6Methods.Format6(vlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 114)

        ' The same value goes into three running totals, which are not reset here.
        locvlEmpenhado += vlEmpenhado
        locVlAPagar += vlEmpenhado
        locTotalEmpenhado += vlEmpenhado
        supImprimeLinha(locLinha, "")

        ' The second line of the block holds the purchase process, due date and creditor.
        supMontaLinha(locLinha, snpRelatorio("nrProcessoCompra").Value, 16, "E", 3)
        ' When the due date is configured as a description, the first 10 characters of the stored
        ' text are printed as they are. Otherwise the value is formatted as dd.mm.yyyy.
        If glbidDataVenctoEmpenho = enuidDataVenctoEmpenho.enuVenctoEmpenhoDescricao Then
            supMontaLinha(locLinha, Mid(snpRelatorio("dtVencimento").Value, 1, 10), 10, "D", 22)
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtVencimento").Value, "dd.mm.yyyy", 0, 0), 10, "D", 22)
        End If
        supMontaLinha(locLinha, snpRelatorio("cdCredor").Value, 5, "D", 33)
        supMontaLinha(locLinha, Strings.Left(snpRelatorio("nmCredor").Value, 50), 50, "E", 39)

        'Trata fonte de recurso zero
        If snpRelatorio("cdFonteRecurso").Value <> 0 Or locFonteRecursoZero Then
            supMontaLinha(locLinha, snpRelatorio("cdFonteRecurso").Value, 5, "D", 92)
            supMontaLinha(locLinha, Strings.Left(funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value, False, False, 0, ""), 35), 35, "E", 98)
        End If

        'Imprime informações referentes à NOTA DE EMPENHO atual
        supImprimeLinha(locLinha, "")

        ' The breakdown section is printed only when a secondary expense code above 0 exists.
        If snpRelatorio("cdSecundaria").Value > 0 Then

            supMontaLinha(locLinha, "Desdobramento da Despesa :", 26, "E", 22)

            supMontaLinha(locLinha, snpRelatorio("cdSecundaria").Value, 5, "D", 49)

            'Informações a imprimir a partir daqui referem-se ao itendoful da Despesa
            'Itendoful - INICIO

            glbSQL = "SELECT *,"
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa"
            glbSQL = glbSQL & " FROM DespesaSecundaria"
            glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & snpRelatorio("cdSecundaria").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value

            glbDatabaseMvtoODBC.QueryTimeout = 0
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapSot, glbPlataforma, snpNatureza) Then
                VisualBasic6_Support.Screen6.MousePointer = 0
                ' `snpConsultaAuxiliar` is still open at this point, so it is closed before
                ' leaving.
                snpConsultaAuxiliar.Close()
                Exit Sub
            End If
            glbDatabaseMvtoODBC.QueryTimeout = 0

            ' A missing secondary row yields a notice text in place of the code and description.
            If snpNatureza.EOF Then
                supMontaLinha(locLinha, "Despesa Secundária não cadastrada.", 40, "E", 78)
            Else
                strCatEconomica.Value = snpNatureza("cdNaturezaDespesa").Value

                ' Both settings print the secondary nature code at column 64, unlike the main
                ' line, where the column depends on the setting.
                Select Case glbPortaria42
                    Case PortariaMat42.Portaria285
                        supMontaLinha(locLinha, strCatEconomica.Value, 15, "E", 64)
                    Case PortariaMat42.Portaria163
                        supMontaLinha(locLinha, strCatEconomica.Value, 15, "E", 64)
                End Select

                supMontaLinha(locLinha, Mid(snpNatureza("dsNaturezaDespesa").Value, 1, 40), 40, "E", 80)
                supImprimeLinha(locLinha, "")
            End If
            snpNatureza.Close()

            'Itendoful - FIM
        End If

        'ItensEmpenho
        If chkItensEmpenho.Value = 1 Then
            ' Items are restricted to sequence 0 of `idEmpenho` 1 for this number, issue year and
            ' unit. Item numbers 100000 and 200000 and `idItem` 9 are excluded.
            glbSQL = "SELECT * FROM ItensEmpenho"
            glbSQL = glbSQL & " WHERE idEmpenho = 1 AND nrSequenciaSubempenho = 0"
            'Pelo ano de emissão sabe que não pode existir ItensEmpenho da segunda partida
            glbSQL = glbSQL & " AND dtAnoEmissao = " & snpRelatorio("AnoEmissao").Value
            glbSQL = glbSQL & " AND nrEmpenho = '" & snpRelatorio("Empenho").Value & "'"

            glbSQL = glbSQL & " AND idItem <> 9 AND nrItem <> " & 100000
            glbSQL = glbSQL & " AND nrItem <> " & 200000
            glbSQL = glbSQL & " AND ItensEmpenho.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
            'Se Liquidação ou Pagamento, imprime apenas até o mês de referência da exibição do Empenho
            glbSQL = glbSQL & " AND (idItem = 1"
            ' `idItem` 1 always passes, while `idItem` 2 passes only if its linked `Movimento`
            ' falls in a month up to the one typed. For example, with month 6, an `idItem` 2 whose
            ' movement is dated July is left out.
            glbSQL = glbSQL & " OR (idItem = 2 AND EXISTS (Select cdUnidadeGestora, nrSequencia"
            glbSQL = glbSQL & " FROM Movimento"
            glbSQL = glbSQL & " WHERE Movimento.cdUnidadeGestora = ItensEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Movimento.nrSequencia = ItensEmpenho.nrSequenciaMovimento"
            glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(mskDtMes.Text) & ") ) )"
            glbSQL = glbSQL & " ORDER BY nrSequenciaItens"
            ' The result goes into the shared `snpItensEmpenho` field, which `ListaItensEmpenho`
            ' reads. That is why it is opened here and closed only after the listing.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapSot, glbPlataforma, snpItensEmpenho) Then
                VisualBasic6_Support.Screen6.MousePointer = 0
                snpConsultaAuxiliar.Close()
                Exit Sub
            End If
            ' The listing is called only when at least one item row exists.
            If Not snpItensEmpenho.EOF Then
                ListaItensEmpenho()
            End If
            snpItensEmpenho.Close()
        End If

        ' The expense row stays open until the end because every earlier exit path must close it
        ' too.
        snpConsultaAuxiliar.Close()

    End Sub
End Class
