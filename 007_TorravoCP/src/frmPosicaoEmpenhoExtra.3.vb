' Prints, for each record in snpRelatorio, a fixed-column text report of a commitment's position
' in one of three layouts, chosen by the exact text in txtTipoOpcao: "Posição Empenho Extra",
' "Posição Empenho Restos" or "Posição Subempenho Restos". The report is opened with a header tag
' string. Each record then gets its own page with identification, budget classification, supplier,
' bid and contract data, installments, totals, items, movements, retentions and bank orders. After
' the loop come the period block, the footer and the closing call. Rows are built in the shared
' locLinha buffer and queries in glbSQL, and snpFornecedor, snpItensEmpenho and snpMovimento are
' opened here for helpers such as ListaItensEmpenho and ListaMovimento to read, and closed only
' after those helpers return.
Imports System.Math
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VB6Methods = VBLibrary.VB6Methods
Imports GARMETIX.Financeira.CP.Aplicacao.FacadeCPMsg
Imports GARMETIX.Financeira.Infra.Log
Imports GARMETIX.Financeira.CP.Dominio
Imports SUPRINT = SULibrary.modSUPRINT
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Aplicacao.Utils.Rn
Imports CP.Regras.Cadastros
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports FM.Regras
Imports GARMETIX.Financeira.Aplicacao.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao

Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Walks snpRelatorio from its current row to EOF, one page per record; the method reads that
    ''' recordset without opening it, so it must already be open and positioned. Output is bracketed
    ''' by supInicializaRelatorio before the loop and supFinalizaRelatorio after it, and a failed
    ''' lookup query inside the loop ends the method at once with Exit Sub.
    ''' </summary>
    Private Sub ImprimeEmpenho()
        Dim nr As Integer
        Dim snpCatEmpenho As DAORecordset
        Dim snpItensLiquidacao As DAORecordset
        Dim snpVencimento As DAORecordset
        Dim snpValoresEmp As DAORecordset
        Dim locValorPagoSubEmpenho As Decimal
        Dim locValorRetencao As Decimal
        Dim locValorAnulado As Decimal
        Dim locVal As Decimal
        Dim locCodigoAplicacao As String
        Dim quebrou As Boolean
        Dim x As Object = Nothing
        Dim locDataInicial As Date
        Dim locDataFinal As Date

        Dim locAssinantes As String

        ' Val yields 0 when the UG field has no leading digits; the same nr goes to the signer
        ' publication call here and to the additional-information block after the loop.
        nr = Val(mskcdUG.Text)
        ' Cleared so the first record does not trigger the page break inside the loop; afterwards
        ' it holds the last printed empenho number.
        locnrEmpenho = ""
        Screen6.MousePointer = vbHourglass
        ' Header tags combine the state name, the exercise, the prefecture name and the two margin
        ' counts from ConfiguracaoRelatorio, each count formatted with the mask "00"; "<SR>" is
        ' appended only when ImprimeRodape equals "N", otherwise an empty string is added.
        locAssinantes = "<@ " & glbnmEstado & "@>" &
                        "<@ " & locExercicio & "@>" &
                        "<@ " & glbnmPrefeitura & "@>" &
                        "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") &
                        "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
                        "<1/6>" &
                        If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' Both setup calls must succeed before anything is printed; on either failure the mouse
        ' pointer is restored and the method returns without entering the loop.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, nr, enuTipoSaidaRelatorio.enuTexto, locAssinantes) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not SUPRINT.supInicializaRelatorio(loccdRelatorio, locAssinantes) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        Do While Not snpRelatorio.EOF

            ' Checked at the start of each record, so a cancel takes effect before the next page;
            ' Exit Do still runs the period block, the footer and supFinalizaRelatorio after the
            ' loop.
            If glbRelatorioCancelado Then Exit Do

            ' Every record after the first opens on a new page; glbSaltouPagina is then set, and
            ' the installment loops test it after each printed row to repeat the UG heading.
            If locnrEmpenho <> "" Then
                supNovaPagina()
                glbSaltouPagina = True
            End If

            ' Each page starts from a 132-space line; later rows reuse locLinha, and only the
            ' installment loops reset it again for every row.
            locLinha = String6(132, " ")
            ' Label and value slots line up: the 14-wide label at column 10 is followed by its
            ' value at 24 or 25, a pattern most label/value pairs below follow, so widening a
            ' label means moving its value.
            supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
            supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdUnidadeGestora").Value, "0000"), 4, "D", 25)
            supMontaLinha(locLinha, funBuscaUG(snpRelatorio.Fields("cdUnidadeGestora").Value), 50, "E", 31)
            supImprimeLinha(locLinha, "")

            ' Layouts are chosen by comparing txtTipoOpcao with fixed strings, so the text must
            ' match exactly, accents included; any other text takes the branches tested with "<>"
            ' and skips those tested with "=".
            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                supMontaLinha(locLinha, "Nro Documento: ", 15, "E", 9)
            Else
                supMontaLinha(locLinha, "Nro Empenho : ", 14, "E", 10)
            End If
            supMontaLinha(locLinha, snpRelatorio.Fields("AnoEmissao").Value, 4, "D", 24)
            supMontaLinha(locLinha, "/", 1, "E", 28)
            supMontaLinha(locLinha, snpRelatorio.Fields("Empenho").Value, 6, "E", 29)
            ' Appending "" makes the stored value a String; if the field is empty, locnrEmpenho
            ' stays "" and the next record will not start a new page.
            locnrEmpenho = snpRelatorio.Fields("Empenho").Value & ""

            ' A record whose issue year differs from locAnoMvto is labelled "Restos a Pagar", one
            ' issued in that same year "Extraorçamentário", both in column 40.
            If snpRelatorio.Fields("AnoEmissao").Value <> locAnoMvto Then supMontaLinha(locLinha, "Restos a Pagar", 14, "E", 40) _
Else supMontaLinha(locLinha, "Extraorçamentário", 20, "E", 40)

            If txtTipoOpcao.Text <> "Posição Empenho Extra" Then
                ' Category 0 prints nothing; any other code prints the code and, when
                ' CategoriaEmpenho has a matching row, its description, and the snapshot is closed
                ' right after use.
                If snpRelatorio.Fields("cdCatEmpenho").Value <> 0 Then
                    supMontaLinha(locLinha, "Categoria :", 11, "E", 75)
                    supMontaLinha(locLinha, snpRelatorio.Fields("cdCatEmpenho").Value, 2, "D", 87)
                    glbSQL = "SELECT dsCatEmpenho FROM CategoriaEmpenho"
                    glbSQL += " WHERE cdCatEmpenho = " & snpRelatorio.Fields("cdCatEmpenho").Value
                    ' The category query runs once per record, and a failure here ends the whole
                    ' method.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbOpenSnapshot, glbPlataforma, snpCatEmpenho) Then
                        Exit Sub
                    End If
                    If Not snpCatEmpenho.EOF Then
                        supMontaLinha(locLinha, snpCatEmpenho.Fields("dsCatEmpenho").Value, 40, "E", 90)
                    End If
                    snpCatEmpenho.Close()
                End If
            End If
            supImprimeLinha(locLinha, "")

            ' The subempenho number gets its own row only in the subempenho layout, formatted with
            ' the mask "0000".
            If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                supMontaLinha(locLinha, "Subempenho  : ", 14, "E", 10)
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("nrSubempenho").Value, "0000"), 4, "D", 24)
                supImprimeLinha(locLinha, "")
            End If

            ' Only the Extra layout shows the accounting account, with its description cut to 80
            ' characters to fit the 80-wide slot at column 32.
            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                supMontaLinha(locLinha, "Conta ......: ", 14, "E", 10)
                supMontaLinha(locLinha, snpRelatorio.Fields("cdConta").Value, 5, "D", 24)
                supMontaLinha(locLinha, Microsoft.VisualBasic.Strings.Left(snpRelatorio.Fields("dsContaContabil").Value, 80), 80, "E", 32)
                supImprimeLinha(locLinha, "")
            End If

            supImprimeLinha("", "")

            ' The classification block (órgão, unidade, department, functional code, nature,
            ' source, aplicação) prints for both Restos layouts; Extra skips it and gets only the
            ' source row in the Else branch, and only under glbUtilizaDisponibPorFonte.
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Then

                supMontaLinha(locLinha, "Órgão ......: ", 14, "E", 10)
                supMontaLinha(locLinha, snpRelatorio.Fields("cdOrgaoRestos").Value, 2, "D", 24)
                If snpRelatorio.Fields("cdOrgaoRestos").Value <> 0 Then
                    ' The órgão name is looked up only for a nonzero code, passing 0 and 9999
                    ' where the unit lookup below passes the unit code and the record's UG.
                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeRestos(snpRelatorio.Fields("AnoEmissao").Value,
                                                                       snpRelatorio.Fields("cdOrgaoRestos").Value,
                                                                       0,
                                                                       9999), 40, "E", 27)
                End If

                If snpRelatorio.Fields("cdObjetoDespesa").Value <> 0 Then
                    supMontaLinha(locLinha, "Objeto Despesa: ", 16, "E", 78)
                    supMontaLinha(locLinha, snpRelatorio.Fields("cdObjetoDespesa").Value, 6, "D", 94)
                    supMontaLinha(locLinha, Mid(funBuscaObjetoDespesa(snpRelatorio.Fields("cdObjetoDespesa").Value), 1, 30), 30, "E", 101)
                End If

                supImprimeLinha(locLinha, "")

                supMontaLinha(locLinha, "Unidade ....: ", 14, "E", 10)
                supMontaLinha(locLinha, snpRelatorio.Fields("cdUnidadeRestos").Value, 2, "D", 24)
                If snpRelatorio.Fields("cdUnidadeRestos").Value <> 0 Then
                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeRestos(snpRelatorio.Fields("AnoEmissao").Value,
                                                                       snpRelatorio.Fields("cdOrgaoRestos").Value,
                                                                       snpRelatorio.Fields("cdUnidadeRestos").Value,
                                                                       snpRelatorio.Fields("cdUnidadeGestora").Value), 40, "E", 27)
                End If
                supImprimeLinha(locLinha, "")

                ' The department row appears only when glbUsaDepartamento is set, with its label
                ' taken from locdsDepartamento.
                If glbUsaDepartamento Then
                    supMontaLinha(locLinha, locdsDepartamento & " .:", 13, "E", 10)
                    supMontaLinha(locLinha, snpRelatorio.Fields("CDDEPARTAMENTORESTOS").Value, 2, "D", 24)
                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeDeptoRestos(snpRelatorio.Fields("cdOrgaoRestos").Value,
                                                                       snpRelatorio.Fields("cdUnidadeRestos").Value,
                                                                       snpRelatorio.Fields("CDDEPARTAMENTORESTOS").Value,
                                                                       9999,
                                                                     False,
                                                                       snpRelatorio.Fields("AnoEmissao").Value), 40, "E", 27)
                    supImprimeLinha(locLinha, "")
                End If

                supMontaLinha(locLinha, "Funcional ..: ", 14, "E", 10)
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdFuncaoRestos").Value, "00"), 2, "D", 24)
                supMontaLinha(locLinha, ".", 1, "D", 26)

                ' The functional code has two shapes split by locdtAnoPortaria42: before it, 2+3+7
                ' padded digits (12) fill a 16-wide mask with 12 "&" placeholders; from it on,
                ' 3+4+7 digits (14) fill an 18-wide mask with 14 placeholders. Program 8,
                ' subprogram 12 and project 2001 concatenate to "080120002001" under the older
                ' rule and "00800120002001" under the newer one.
                If snpRelatorio.Fields("AnoEmissao").Value < locdtAnoPortaria42 Then
                    supMontaLinha(locLinha, Format6(Format6(snpRelatorio.Fields("cdProgramaRestos").Value, "00") &
                                                    Format6(snpRelatorio.Fields("cdSubProgramaRestos").Value, "000") &
                                                    Format6(snpRelatorio.Fields("cdprojetoatividaderestos").Value, "0000000"), "&&.&&&.&.&&&.&&&"), 16, "D", 27)
                Else
                    supMontaLinha(locLinha, Format6(Format6(snpRelatorio.Fields("cdProgramaRestos").Value, "000") &
                                                    Format6(snpRelatorio.Fields("cdSubProgramaRestos").Value, "0000") &
                                                    Format6(snpRelatorio.Fields("cdprojetoatividaderestos").Value, "0000000"), "&&&.&&&&.&.&&&.&&&"), 18, "D", 27)
                End If

                supImprimeLinha(locLinha, "")

                supMontaLinha(locLinha, "Nat. Despesa: ", 14, "E", 10)

                ' The label always prints, but the nature code and description are filled in only
                ' outside the subempenho layout and only for a positive nature id.
                If txtTipoOpcao.Text <> "Posição Subempenho Restos" Then
                    If snpRelatorio.Fields("idNaturezaDespesaRestos").Value > 0 Then
                        supMontaLinha(locLinha, snpRelatorio.Fields("cdNaturezaDespesaRestos").Value, 18, "E", 24)
                        supMontaLinha(locLinha, fugRetornadsNaturezaDespesa(snpRelatorio.Fields("idNaturezaDespesaRestos").Value), 40, "E", 44)
                    End If
                End If
                supImprimeLinha(locLinha, "")

                If snpRelatorio.Fields("cdFonteRecurso").Value > 0 Then
                    supMontaLinha(locLinha, "Fonte Recurso:", 14, "E", 10)
                    supMontaLinha(locLinha, snpRelatorio.Fields("cdFonteRecurso").Value, 5, "D", 24)
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpRelatorio.Fields("cdFonteRecurso").Value), 1, 100), 100, "E", 31)
                    supImprimeLinha(locLinha, "")
                End If

                ' The application code's width follows glbMascaraAplicacao, and its description
                ' starts one column after the code ends: a 10-character mask puts the code at 24
                ' and the description at 35.
                If glbUsaAudesp = True Then
                    supMontaLinha(locLinha, "Código Aplicação:", 17, "E", 6)
                    locCodigoAplicacao = funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(snpRelatorio.Fields("cdAplicacao").Value))
                    supMontaLinha(locLinha, locCodigoAplicacao, Len6(glbMascaraAplicacao), "D", 24)
                    supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(snpRelatorio.Fields("cdAplicacao").Value), 1, 99), 99, "E", 25 + Len6(glbMascaraAplicacao))
                    supImprimeLinha(locLinha, "")
                End If

                If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                    ' The peculiar-characteristic row is limited to the empenho Restos layout,
                    ' prefectures whose UF is "RS" and movement years from the threshold in the
                    ' test onward.
                    If glbUFPrefeitura = "RS" And Year(glbDtMovimento) >= 2008 Then
                        supMontaLinha(locLinha, "Caract. Peculiar:", 17, "E", 6)
                        supMontaLinha(locLinha, funBuscaCaracteristicaPeculiar(snpRelatorio.Fields("cdTCE").Value), 80, "E", 24)
                        supImprimeLinha(locLinha, "")
                    End If
                End If

                supImprimeLinha("", "")
            Else
                ' In the Extra layout the resource source is the only classification shown, and
                ' only when availability by source is enabled and the code is positive.
                If glbUtilizaDisponibPorFonte Then
                    If snpRelatorio.Fields("cdFonteRecurso").Value > 0 Then
                        supMontaLinha(locLinha, "Fonte Recurso:", 14, "E", 10)
                        supMontaLinha(locLinha, snpRelatorio.Fields("cdFonteRecurso").Value, 5, "D", 24)
                        supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpRelatorio.Fields("cdFonteRecurso").Value), 1, 100), 100, "E", 31)
                        supImprimeLinha(locLinha, "")
                        supImprimeLinha("", "")
                    End If
                End If
            End If

            supMontaLinha(locLinha, "Credor .....: ", 14, "E", 10)
            supMontaLinha(locLinha, snpRelatorio.Fields("cdCredor").Value, 5, "D", 24)

            ' locCdUG is the record's UG formatted with "0000"; when it differs from
            ' glbCdUgCriacao and funBuscaIdFormaContabilizacaoUG reports PPA for it, the creation
            ' UG is used instead, so UG 3 classified PPA with creation UG 1 reads suppliers of UG
            ' 1. Only the supplier, LocalExtra, ValoresEmpenho and day-count queries use locCdUG;
            ' items, installments and movements keep the record's own UG.
            locCdUG = Format6(snpRelatorio.Fields("cdUnidadeGestora").Value, "0000")

            If locCdUG <> Val(glbCdUgCriacao) Then
                If funBuscaIdFormaContabilizacaoUG(locCdUG) = enuTipoBaseDados.PPA Then
                    locCdUG = Val(glbCdUgCriacao)
                End If
            End If

            glbSQL = "Select cdFornecedor, nmFornecedor, cdLogradouro, nrSegmento,"
            glbSQL += " nrLogradouro, nrTelefone "
            glbSQL += " FROM Fornecedor"
            glbSQL += " Where cdFornecedor = " & snpRelatorio.Fields("cdCredor").Value
            glbSQL += " AND cdUnidadeGestora = " & locCdUG

            ' snpFornecedor stays open through the address and city rows and is closed only after
            ' the retentions listing.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbOpenSnapshot, glbPlataforma, snpFornecedor) Then
                Exit Sub
            End If

            If Not snpFornecedor.EOF Then
                ' When no supplier row exists, the name is left blank and the address, phone and
                ' city rows below print only their labels.
                supMontaLinha(locLinha, Microsoft.VisualBasic.Strings.Left(snpFornecedor.Fields("nmFornecedor").Value, 50), 50, "E", 32)
            End If
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Endereço ...: ", 14, "E", 10)

            If Not snpFornecedor.EOF Then

                ' A nonzero street code reads the street name from Logradouro and the house number
                ' from the supplier; a zero code falls back to the supplier's LocalExtra row for
                ' the same UG. Whichever snapshot opens here stays open until the city row closes
                ' it.
                If snpFornecedor.Fields("cdLogradouro").Value <> 0 Then
                    glbSQL = "SELECT * FROM Logradouro"
                    glbSQL += " WHERE Logradouro.cdLogradouro = " & snpFornecedor.Fields("cdLogradouro").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbOpenSnapshot, glbPlataforma, snpLogradouro) Then
                        Exit Sub
                    End If
                    supMontaLinha(locLinha, snpLogradouro.Fields("NmLogradouro").Value, 40, "E", 24)
                    supMontaLinha(locLinha, snpFornecedor.Fields("NrLogradouro").Value, 8, "E", 66)
                Else
                    glbSQL = "SELECT * FROM LocalExtra"
                    glbSQL += " WHERE cdFornecedor = " & snpFornecedor.Fields("cdFornecedor").Value
                    glbSQL += " AND LocalExtra.cdUnidadeGestora = " & locCdUG
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbOpenSnapshot, glbPlataforma, snpLocalExtra) Then
                        Exit Sub
                    End If
                    If Not snpLocalExtra.EOF Then
                        supMontaLinha(locLinha, snpLocalExtra.Fields("NmLogradouro").Value, 40, "E", 24)
                    End If
                End If

                supMontaLinha(locLinha, "Fone ..:", 9, "E", 76)
                supMontaLinha(locLinha, snpFornecedor.Fields("nrTelefone").Value, 16, "E", 85)
            End If
            supImprimeLinha(locLinha, "")


            supMontaLinha(locLinha, "Cidade .....: ", 14, "E", 10)
            If Not snpFornecedor.EOF Then

                ' The city row mirrors the branch above: with a street code it prints the form's
                ' locCidade and locEstado and closes snpLogradouro; otherwise it prints
                ' LocalExtra's city and UF and closes snpLocalExtra.
                If snpFornecedor.Fields("cdLogradouro").Value <> 0 Then
                    supMontaLinha(locLinha, locCidade, 20, "E", 24)
                    supMontaLinha(locLinha, locEstado, 2, "E", 46)
                    snpLogradouro.Close()

                Else
                    If Not snpLocalExtra.EOF Then
                        supMontaLinha(locLinha, snpLocalExtra.Fields("nmCidade").Value, 20, "E", 24)
                        supMontaLinha(locLinha, snpLocalExtra.Fields("sgUF").Value, 2, "E", 46)
                    End If
                    snpLocalExtra.Close()

                End If

            End If
            supImprimeLinha(locLinha, "")

            supImprimeLinha(locLinha, "")


            ' A zero bid type still prints the label with a fixed not-registered text, so this row
            ' always has content.
            If snpRelatorio.Fields("cdTipoLicitacao").Value <> 0 Then
                supMontaLinha(locLinha, "Licitação ..: ", 14, "E", 10)
                supMontaLinha(locLinha, funbuscaTipoLicitacao(snpRelatorio.Fields("cdTipoLicitacao").Value), 40, "E", 24)
            Else
                supMontaLinha(locLinha, "Licitação ..: ", 14, "E", 10)
                supMontaLinha(locLinha, "TIPO DE LICITAÇÃO NÃO CADASTRADA.", 40, "E", 24)
            End If

            supMontaLinha(locLinha, "Número:", 8, "E", 66)
            supMontaLinha(locLinha, snpRelatorio.Fields("nrLicitacao").Value, 16, "E", 76)

            ' The bid year is shown only outside the Extra layout, for movement years past the
            ' threshold in the test, and only when the field is positive.
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Then
                If Year(glbDtMovimento) > 2003 Then
                    supMontaLinha(locLinha, "Ano:", 4, "E", 93)
                    If snpRelatorio.Fields("dtAnoLicitacao").Value > 0 Then supMontaLinha(locLinha, snpRelatorio.Fields("dtAnoLicitacao").Value, 4, "E", 98)
                End If
            End If

            supMontaLinha(locLinha, "Data Homologação:", 17, "E", 104)
            supMontaLinha(locLinha, Format6(snpRelatorio.Fields("dtHomologacao").Value, "dd.mm.yyyy"), 10, "E", 123)
            supImprimeLinha(locLinha, "")

            supMontaLinha(locLinha, "Solicitação : ", 14, "E", 10)
            supMontaLinha(locLinha, snpRelatorio.Fields("nrSolicitacao").Value, 16, "E", 24)

            supMontaLinha(locLinha, "Proc.Compra : ", 14, "E", 66)
            supMontaLinha(locLinha, snpRelatorio.Fields("nrProcessoCompra").Value, 16, "E", 80)
            supMontaLinha(locLinha, "Ano:", 4, "E", 98)
            ' The purchase-process year prints only when Val of the field is positive; otherwise
            ' the slot after "Ano:" stays blank.
            If Val(snpRelatorio.Fields("dtAnoProcessoCompra").Value) > 0 Then supMontaLinha(locLinha, snpRelatorio.Fields("dtAnoProcessoCompra").Value, 4, "E", 103)
            supImprimeLinha(locLinha, "")


            ' Contract row rule: both Restos layouts always get it; Extra gets it only with Audesp
            ' and due dates from the earlier exercise threshold, and any layout qualifies with
            ' Audesp from the later threshold. The inner test keeps only the Audesp parts, so a
            ' Restos layout shows the contract number alone unless Audesp applies from the later
            ' threshold.
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Or
                (txtTipoOpcao.Text = "Posição Empenho Extra" And
                glbUsaAudesp And
                glbUsaVencimento And
                Val(glbExercicio) >= 2007) Or
                (glbUsaAudesp And
                Val(glbExercicio) >= 2008) Then

                supMontaLinha(locLinha, "Nº Contrato :", 14, "E", 10)
                supMontaLinha(locLinha, snpRelatorio.Fields("nrContrato").Value, 16, "E", 24)

                If (txtTipoOpcao.Text = "Posição Empenho Extra" And
                      glbUsaAudesp And
                      glbUsaVencimento And
                      Val(glbExercicio) >= 2007) _
                       Or (glbUsaAudesp And
                         Val(glbExercicio) >= 2008) Then
                    supMontaLinha(locLinha, "Ano:", 4, "E", 66)
                    ' As with the other years, the contract year prints only when Val of it is
                    ' positive.
                    If Val(snpRelatorio.Fields("DtAnoContrato").Value) > 0 Then supMontaLinha(locLinha, snpRelatorio.Fields("DtAnoContrato").Value, 4, "E", 71)
                    supMontaLinha(locLinha, "Termo Aditivo do Contrato:", 26, "E", 80)
                    supMontaLinha(locLinha, snpRelatorio.Fields("nrContratoSuperior").Value, 16, "E", 107)
                End If

                supImprimeLinha(locLinha, "")
            End If

            ' The agreement row uses the same outer rule as the contract row.
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Or
                 (txtTipoOpcao.Text = "Posição Empenho Extra" And
                  glbUsaAudesp And glbUsaVencimento And Val(glbExercicio) >= 2007) Or
                  (glbUsaAudesp And Val(glbExercicio) >= 2008) Then
                supMontaLinha(locLinha, "Nº Convênio : ", 14, "E", 10)
                supMontaLinha(locLinha, snpRelatorio.Fields("cdConvenio").Value, 16, "E", 24)


                If (txtTipoOpcao.Text = "Posição Empenho Extra" And
                      glbUsaAudesp And
                      glbUsaVencimento And
                      Val(glbExercicio) >= 2007) _
                       Or (glbUsaAudesp And
                         Val(glbExercicio) >= 2008) Then
                    supMontaLinha(locLinha, "Ano:", 4, "E", 66)
                    ' dtAnoConvenio may hold a bare year or a full date: a value longer than four
                    ' characters prints its year, a four-character value prints as it is, and a
                    ' null prints nothing after the label.
                    If IsNull(snpRelatorio.Fields("dtAnoConvenio").Value) = False Then
                        supMontaLinha(locLinha, If(Len6(snpRelatorio.Fields("dtAnoConvenio").Value) > 4,
                                                    Microsoft.VisualBasic.Year(snpRelatorio.Fields("dtAnoConvenio").Value),
                                                    snpRelatorio.Fields("dtAnoConvenio").Value), 4, "E", 71)
                    End If
                    ' The agreement amendment number needs a third, later exercise threshold on
                    ' top of the Audesp test.
                    If Val(glbExercicio) >= 2009 Then
                        supMontaLinha(locLinha, "Termo Aditivo do Convênio:", 26, "E", 80)
                        supMontaLinha(locLinha, snpRelatorio.Fields("nrConvenioSuperior").Value, 16, "E", 107)
                    End If
                    supImprimeLinha(locLinha, "")
                Else
                    ' Reached by the Restos layouts outside the inner Audesp rule: with Audesp and
                    ' due dates at the earlier exercise only the year prints; otherwise the full
                    ' agreement date prints, blank when null.
                    If (glbUsaAudesp And
                    glbUsaVencimento And
                    Val(glbExercicio) >= 2007) Or (glbUsaAudesp And
                    Val(glbExercicio) >= 2008) Then
                        supMontaLinha(locLinha, "Ano:", 4, "E", 66)
                        If IsNull(snpRelatorio.Fields("dtAnoConvenio").Value) = False Then
                            supMontaLinha(locLinha, Microsoft.VisualBasic.Year(snpRelatorio.Fields("dtAnoConvenio").Value), 4, "D", 71)
                        End If
                    Else
                        supMontaLinha(locLinha, "Data Convenio .....:", 20, "E", 66)
                        supMontaLinha(locLinha, If(IsNull(snpRelatorio.Fields("dtAnoConvenio").Value), "", Format6(snpRelatorio.Fields("dtAnoConvenio").Value, "dd.mm.yyyy")), 10, "D", 88)
                    End If
                    supImprimeLinha(locLinha, "")
                End If
            End If

            supMontaLinha(locLinha, "Emissão ....: ", 14, "E", 10)
            supMontaLinha(locLinha, Format6(snpRelatorio.Fields("dtEmissao").Value, "dd.mm.yyyy"), 10, "D", 24)
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Then
                ' The accountability date appears only outside Extra and for category codes above
                ' 1; a null date fills the slot with an empty value.
                If snpRelatorio.Fields("cdCatEmpenho").Value > 1 Then

                    supMontaLinha(locLinha, "Data Prest. Contas :", 20, "E", 66)
                    If IsNull(snpRelatorio.Fields("dtPrestacaoContas").Value) Then
                        supMontaLinha(locLinha, "", 10, "D", 88)
                    Else
                        supMontaLinha(locLinha, Format6(snpRelatorio.Fields("dtPrestacaoContas").Value, "dd.mm.yyyy"), 10, "D", 88)
                    End If

                End If
            End If
            supImprimeLinha(locLinha, "")

            ' quebrou records whether anything was placed on the current row, so the incorporation
            ' and accountability-days row prints only when it has content.
            quebrou = False

            If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                supMontaLinha(locLinha, "Inc. Patrim.: ", 14, "E", 10)
                ' Any value other than "S" prints "Não".
                supMontaLinha(locLinha, If(snpRelatorio.Fields("idIncorporacaoPatrimonial").Value = "S", "Sim", "Não"), 3, "E", 24)
                quebrou = True
            End If

            ' The accountability-days field needs SP, Audesp, a movement year from the threshold
            ' on, a Restos layout and a category other than 1. It comes from ValoresEmpenho for
            ' the matching subempenho (0 for the empenho itself) and depends on the concession
            ' date: none prints nothing, a year before the threshold prints a fixed 30, a year
            ' earlier than the movement year prints qtDiasAplicacao, and the movement year itself
            ' reads qtDiasAplicacao from the latest matching Movimento row instead; null days
            ' print "0".
            If glbUFPrefeitura = "SP" And glbUsaAudesp And Year(glbDtMovimento) >= 2008 And (txtTipoOpcao.Text = "Posição Empenho Restos" Or txtTipoOpcao.Text = "Posição Subempenho Restos") Then
                If snpRelatorio.Fields("cdCatEmpenho").Value <> 1 Then

                    glbSQL = "SELECT qtDiasAplicacao, dtConcessao "
                    glbSQL += " FROM ValoresEmpenho "
                    glbSQL += " WHERE cdUnidadeGestora = " & locCdUG
                    glbSQL += " AND dtAnoEmissao =" & snpRelatorio.Fields("AnoEmissao").Value
                    glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & " '"

                    If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                        glbSQL += " AND nrSequenciaSubEmpenho = " & snpRelatorio.Fields("nrSubempenho").Value
                    Else
                        glbSQL += " AND nrSequenciaSubEmpenho = 0 "
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpValoresEmp) Then
                        Exit Sub
                    End If

                    If Not snpValoresEmp.EOF Then
                        If Not IsNull(snpValoresEmp.Fields("dtConcessao").Value) Then
                            If Year(snpValoresEmp.Fields("dtConcessao").Value) < 2008 Then
                                supMontaLinha(locLinha, "Dias para Prestação de Contas:", 30, "E", 66)
                                supMontaLinha(locLinha, "30", 4, "D", 96)
                                quebrou = True
                            Else
                                If Year(snpValoresEmp.Fields("dtConcessao").Value) < Year(glbDtMovimento) Then
                                    supMontaLinha(locLinha, "Dias para Prestação de Contas:", 30, "E", 66)
                                    supMontaLinha(locLinha, IIf(IsNull(snpValoresEmp.Fields("qtDiasAplicacao").Value), "0",
                                                                snpValoresEmp.Fields("qtDiasAplicacao").Value), 4, "D", 96)
                                    quebrou = True
                                Else
                                    ' The ValoresEmpenho snapshot is closed before the variable is
                                    ' reused; the Close after the branches then closes whichever
                                    ' snapshot the variable holds at that point.
                                    snpValoresEmp.Close()

                                    glbSQL = "SELECT qtDiasAplicacao FROM Movimento WHERE dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                                    glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                                    glbSQL += " AND nrSequenciaSubempenho = " & snpRelatorio.Fields("nrSubempenho").Value
                                    glbSQL += " AND cdUnidadeGestora = " & locCdUG
                                    glbSQL += " AND idEmpenho = 1"
                                    glbSQL += " AND cdTipoMovimento = 464 AND cdHistoricoSistema = 510"
                                    ' Descending sequence makes the first row read the most recent
                                    ' matching movement.
                                    glbSQL += " ORDER BY nrSequencia DESC"

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpValoresEmp) Then
                                        Exit Sub
                                    End If

                                    If Not snpValoresEmp.EOF Then
                                        supMontaLinha(locLinha, "Dias para Prestação de Contas:", 30, "E", 66)
                                        supMontaLinha(locLinha, IIf(IsNull(snpValoresEmp.Fields("qtDiasAplicacao").Value), "0",
                                                                snpValoresEmp.Fields("qtDiasAplicacao").Value), 4, "D", 96)
                                        quebrou = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                    snpValoresEmp.Close()
                End If
            End If

            If quebrou Then supImprimeLinha(locLinha, "")

            supImprimeLinha(locLinha, "")

            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                ' For bid types 3 and 4 in the Extra layout, the text under the "Causa da Dispensa
                ' ou Inexigibilidade" heading is the ItensEmpenho row with item sequence 200000
                ' and idItem 9, wrapped by supWordWrapString with 120 and 9.
                If snpRelatorio.Fields("cdTipoLicitacao").Value = 3 Or
                   snpRelatorio.Fields("cdTipoLicitacao").Value = 4 Then

                    glbSQL = "SELECT * FROM ItensEmpenho"
                    glbSQL += " WHERE dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                    glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                    glbSQL += " AND nrSequenciaSubempenho = 0 AND nrSequenciaItens = " & 200000
                    glbSQL += " AND idEmpenho = 2 And idItem = 9"
                    glbSQL += " AND ItensEmpenho.cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpItensLiquidacao) Then
                        Exit Sub
                    End If


                    If Not snpItensLiquidacao.EOF Then
                        supImprimeLinha("         ----- Causa da Dispensa ou Inexigibilidade ----", "<N>")
                        supWordWrapString(snpItensLiquidacao.Fields("dsItem").Value, 120, 9)
                        supImprimeLinha(locLinha, "")
                    End If
                    snpItensLiquidacao.Close()
                End If
            End If

            ' With due-date control on, installments come from MovimentoVencimentoEmpenho grouped
            ' by due date, liquidation sequence and subempenho. vlParcela nets type 1 against type
            ' 2, and vlSaldo nets types 1 and 4 against 2 and 3: 1000 of type 1, 200 of type 2,
            ' 300 of type 3 and 50 of type 4 give a parcela of 800 and a saldo of 550. HAVING
            ' drops groups whose parcela is not positive.
            If glbUsaVencimento = True Then
                glbSQL = " SELECT dtVencimento , nrSequenciaLiquidacao nrSequencia, nrSequenciaSubempenho ,"
                glbSQL += " SUM(CASE WHEN idTipoMovimento = 1 THEN vlMovimento"
                glbSQL += " ELSE CASE WHEN idTipoMovimento = 2 THEN vlMovimento*-1 ELSE 0 END END) vlParcela,"
                glbSQL += " SUM(CASE WHEN idTipoMovimento in (1,4) THEN vlMovimento"
                glbSQL += " ELSE CASE WHEN idTipoMovimento in (2,3) THEN vlMovimento*-1 ELSE 0 END END) vlSaldo"
                glbSQL += " FROM MovimentoVencimentoEmpenho"
                glbSQL += " WHERE dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                glbSQL += " AND nrEmpenho =  '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"

                ' Extra reads subempenho 0 and inVencimento 4, and the Restos layouts read
                ' inVencimento 2 or 3; the subempenho layout also filters by the form's subempenho
                ' field unless it reads "9999", which lists every subempenho.
                If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                    glbSQL += " AND NrSequenciaSubempenho = 0"
                ElseIf txtTipoOpcao.Text = "Posição Subempenho Restos" And _
                      msknrSubempenho.Text <> "9999" Then
                    glbSQL += " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                End If

                If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                    glbSQL += " AND inVencimento = 4"
                ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Or txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                    glbSQL += " AND inVencimento IN (2,3)"

                End If

                ' These installment queries filter by the record's own UG, not by locCdUG.
                glbSQL += " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value
                glbSQL += " GROUP BY dtVencimento, nrSequenciaLiquidacao, nrSequenciaSubempenho"
                glbSQL += " HAVING (SUM(CASE WHEN idTipoMovimento = 1 THEN vlMovimento"
                glbSQL += " ELSE CASE WHEN idTipoMovimento = 2 THEN vlMovimento*-1 ELSE 0 END END) > 0)"
                glbSQL += " ORDER BY nrSequencia"
                ' A failed query restores the mouse pointer and ends the method.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpVencimento) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If
                If Not snpVencimento.EOF Then
                    If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                        supImprimeLinha("         ------------------- Parcelas -----------------", "<N>")
                        supImprimeLinha("         Vencimento             Valor             Saldo", "")

                    Else
                        supImprimeLinha("         --------------------------- Parcelas ---------------------------", "<N>")
                        supImprimeLinha("         Subempenho     Vencimento              Valor               Saldo", "")
                    End If
                    ' Extra rows show due date, amount and balance; the other layouts add a
                    ' subempenho column, left empty when the sequence is 0.
                    Do While Not snpVencimento.EOF
                        locLinha = String6(132, " ")
                        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("dtVencimento").Value, "dd.mm.yyyy"), 10, "D", 10)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("vlParcela").Value, "####,###,###,##0.00"), 18, "D", 20)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("vlSaldo").Value, "####,###,###,##0.00"), 18, "D", 38)
                        Else
                            If snpVencimento.Fields("nrSequenciaSubEmpenho").Value > 0 Then
                                supMontaLinha(locLinha, Format6(snpVencimento.Fields("nrSequenciaSubEmpenho").Value), 10, "D", 10)
                            Else
                                supMontaLinha(locLinha, Format6(""), 10, "D", 10)
                            End If
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("dtVencimento").Value, "dd.mm.yyyy"), 10, "D", 25)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("vlParcela").Value, "####,###,###,##0.00"), 19, "D", 35)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("vlSaldo").Value, "####,###,###,##0.00"), 19, "D", 55)
                        End If

                        supImprimeLinha(locLinha, "")
                        ' Once a page break has happened, each installment row is followed by the
                        ' UG line and the installment heading again.
                        If glbSaltouPagina Then

                            supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
                            supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdUnidadeGestora").Value, "0000"), 4, "D", 25)
                            supMontaLinha(locLinha, funBuscaUG(snpRelatorio.Fields("cdUnidadeGestora").Value), 50, "E", 31)
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")

                            supImprimeLinha("         --------------------------- Parcelas ---------------------------", "<N>")
                            supImprimeLinha("         Subempenho     Vencimento              Valor               Saldo", "")
                        End If

                        snpVencimento.MoveNext()
                    Loop
                    supImprimeLinha(locLinha, "")
                End If
                snpVencimento.Close()
            Else
                ' Without due-date control, installments come from Parcelas: idEmpenho 2 for Extra
                ' and 1 for Restos. The subempenho layout filters by Val of the form's subempenho
                ' field rather than by the record's nrSubempenho, and "9999" gets no special case
                ' here.
                If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                    glbSQL = "SELECT * FROM Parcelas"
                    glbSQL += " WHERE dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                    glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                    glbSQL += " AND idEmpenho = 2"
                    glbSQL += " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpVencimento) Then
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If

                ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Then
                    glbSQL = "SELECT * FROM Parcelas"
                    glbSQL += " WHERE dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                    glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                    glbSQL += " AND idEmpenho = 1"
                    glbSQL += " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpVencimento) Then
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                Else
                    glbSQL = "SELECT * FROM Parcelas "
                    glbSQL += " WHERE dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                    glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                    glbSQL += " AND idEmpenho = 1"
                    glbSQL += " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    glbSQL += " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpVencimento) Then
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                End If
                If Not snpVencimento.EOF Then
                    If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                        supImprimeLinha("         ----------------------Parcelas -----------------------", "<N>")
                        supImprimeLinha("          nº     Vencimento                Valor      Pagamento", "")
                    Else
                        supImprimeLinha("         --------------------------- Parcelas ----------------------------", "<N>")
                        supImprimeLinha("         Subempenho   nº    Vencimento                Valor      Pagamento", "")
                    End If
                    Do While Not snpVencimento.EOF
                        locLinha = String6(132, " ")
                        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                            supMontaLinha(locLinha, snpVencimento.Fields("nrParcela").Value, 4, "D", 8)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("dtVencimento").Value, "dd.mm.yyyy"), 10, "D", 18)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("vlParcela").Value, "####,###,###,##0.00"), 19, "D", 30)
                            ' The payment date is printed only when dtPagamento is not null;
                            ' otherwise that column stays blank.
                            If Not IsNull(snpVencimento.Fields("dtPagamento").Value) Then

                                supMontaLinha(locLinha, Format6(snpVencimento.Fields("dtPagamento").Value, "dd.mm.yyyy"), 10, "D", 55)
                            End If

                        Else
                            If snpVencimento.Fields("nrSequenciaSubEmpenho").Value > 0 Then
                                supMontaLinha(locLinha, snpVencimento.Fields("nrSequenciaSubEmpenho").Value, 4, "D", 16)
                            Else
                                supMontaLinha(locLinha, "", 4, "D", 16)
                            End If

                            supMontaLinha(locLinha, snpVencimento.Fields("nrParcela").Value, 4, "D", 20)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("dtVencimento").Value, "dd.mm.yyyy"), 10, "D", 29)
                            supMontaLinha(locLinha, Format6(snpVencimento.Fields("vlParcela").Value, "####,###,###,##0.00"), 19, "D", 41)
                            If Not IsNull(snpVencimento.Fields("dtPagamento").Value) Then
                                supMontaLinha(locLinha, Format6(snpVencimento.Fields("dtPagamento").Value, "dd.mm.yyyy"), 10, "D", 65)
                            End If
                        End If
                        supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
                            supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdUnidadeGestora").Value, "0000"), 4, "D", 25)
                            supMontaLinha(locLinha, funBuscaUG(snpRelatorio.Fields("cdUnidadeGestora").Value), 50, "E", 31)
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha("         --------------------------- Parcelas ----------------------------", "<N>")
                            supImprimeLinha("         Subempenho   nº    Vencimento                Valor      Pagamento", "")

                        End If

                        snpVencimento.MoveNext()
                    Loop
                    supImprimeLinha(locLinha, "")
                End If
                snpVencimento.Close()
            End If

            supImprimeLinha("         ------------------ Valores -------------------", "<N>")

            ' Only the empenho Restos layout shows the inscribed processed and non-processed
            ' amounts above the gross value.
            If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                supMontaLinha(locLinha, "Inscrito Processado .....:", 26, "E", 10)
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("vlInicialProcessado").Value, "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Inscrito Não Processado .:", 26, "E", 10)
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("vlInicialNaoProcessado").Value, "####,###,###,##0.00"), 19, "D", 37)

                supImprimeLinha(locLinha, "")
            End If

            supMontaLinha(locLinha, "Empenhado (Bruto)........:", 26, "E", 10)

            supMontaLinha(locLinha, Format6(snpRelatorio.Fields("vlEmpenhado").Value, "####,###,###,##0.00"), 19, "D", 37)
            supImprimeLinha(locLinha, "")

            ' The same value row is labelled "Cancelado" for empenho Restos and "Anulado"
            ' otherwise.
            If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                supMontaLinha(locLinha, "Cancelado ...............:", 26, "E", 10)
            Else
                supMontaLinha(locLinha, "Anulado .................:", 26, "E", 10)
            End If

            ' Outside Extra the annulled figure adds vlReserva, so 100 annulled and 50 reserved
            ' print 150; Extra prints vlAnulado alone.
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Then
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("vlAnulado").Value + snpRelatorio.Fields("vlReserva").Value, "####,###,###,##0.00"), 19, "D", 37)

            Else

                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("vlAnulado").Value, "####,###,###,##0.00"), 19, "D", 37)

            End If
            supImprimeLinha(locLinha, "")
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Then
                If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                    supMontaLinha(locLinha, "Em Liquidação ...........:", 26, "E", 10)
                    supMontaLinha(locLinha, Format6(snpRelatorio.Fields("vlEmLiquidacaoMenosEstorno").Value, "####,###,###,##0.00"), 19, "D", 37)
                    supImprimeLinha(locLinha, "")
                End If

                supMontaLinha(locLinha, "A Liquidar ..............:", 26, "E", 10)

                ' A Liquidar subtracts liquidated and annulled from the gross amount but not
                ' vlReserva: 1000 committed, 600 liquidated and 100 annulled give 300. x is an
                ' Object, so the field values are combined late-bound.
                x = snpRelatorio.Fields("vlEmpenhado").Value -
                                snpRelatorio.Fields("vlLiquidado").Value -
                                snpRelatorio.Fields("vlAnulado").Value

                supMontaLinha(locLinha, Format6(x, "####,###,###,##0.00"), 19, "D", 37)

                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Liquidado ...............:", 26, "E", 10)

                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("vlLiquidado").Value, "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")
            End If
            supMontaLinha(locLinha, "A Pagar .................:", 26, "E", 10)
            ' A Pagar differs by layout: Extra uses committed minus annulled minus paid (1000 −
            ' 100 − 700 = 200), while the Restos layouts use liquidated minus paid (600 − 450 =
            ' 150).
            If txtTipoOpcao.Text = "Posição Empenho Extra" Then

                x = snpRelatorio.Fields("vlEmpenhado").Value -
                             snpRelatorio.Fields("vlAnulado").Value -
                             snpRelatorio.Fields("vlPago").Value

                supMontaLinha(locLinha, Format6(x, "####,###,###,##0.00"), 19, "D", 37)
            Else

                x = snpRelatorio.Fields("vlLiquidado").Value -
                             snpRelatorio.Fields("vlPago").Value

                supMontaLinha(locLinha, Format6(x, "####,###,###,##0.00"), 19, "D", 37)

            End If

            supImprimeLinha(locLinha, "")
            If txtTipoOpcao.Text <> "Posição Empenho Extra" Then
                If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                    ' subBuscarValores fills locValorPagoSubEmpenho and locValorRetencao, which
                    ' are assigned nowhere else in this method. Its last argument is 1 for the
                    ' Restos layouts and 2 for Extra, only the subempenho layout passes the
                    ' record's subempenho instead of 0, and the year comes from the form's
                    ' mskdtAno field.
                    subBuscarValores(locValorPagoSubEmpenho, locValorRetencao, snpRelatorio.Fields("Empenho").Value,
                                     snpRelatorio.Fields("cdUnidadeGestora").Value,
                                     snpRelatorio.Fields("nrSubempenho").Value,
                                     mskdtAno.Text,
                                     1)
                Else
                    subBuscarValores(locValorPagoSubEmpenho, locValorRetencao, snpRelatorio.Fields("Empenho").Value,
                                     snpRelatorio.Fields("cdUnidadeGestora").Value, 0,
                                     mskdtAno.Text, 1)
                End If

                ' The reserve comes out of the paid amount first and any excess out of the
                ' retention. Paid 500, retention 80 and reserve 100 print Pago 400, Retido 80,
                ' Total 480; with a reserve of 520, locVal is capped at 500 and 20 moves to
                ' locValorAnulado, printing Pago 0, Retido 60, Total 60.
                locVal = snpRelatorio.Fields("vlReserva").Value
                locValorAnulado = 0

                If locVal > locValorPagoSubEmpenho Then
                    locValorAnulado = locVal - locValorPagoSubEmpenho
                    locVal = locValorPagoSubEmpenho
                End If

                supMontaLinha(locLinha, "Pago (Financeiro)........:", 27, "E", 10)

                supMontaLinha(locLinha, Format6(locValorPagoSubEmpenho - locVal, "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Retido...................:", 27, "E", 10)

                supMontaLinha(locLinha, Format6(locValorRetencao - locValorAnulado, "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Total Pago ..............:", 27, "E", 10)

                supMontaLinha(locLinha, Format6((locValorPagoSubEmpenho + locValorRetencao) - (locValorAnulado + locVal), "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")

                supImprimeLinha(locLinha, "")
            Else
                ' Extra shows the fetched paid and retained amounts unchanged, with their sum as
                ' the total.
                subBuscarValores(locValorPagoSubEmpenho, locValorRetencao, snpRelatorio.Fields("Empenho").Value,
                                     snpRelatorio.Fields("cdUnidadeGestora").Value, 0,
                                     mskdtAno.Text, 2)
                supMontaLinha(locLinha, "Pago (Financeiro)........:", 27, "E", 10)

                supMontaLinha(locLinha, Format6(locValorPagoSubEmpenho, "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Retido...................:", 27, "E", 10)

                supMontaLinha(locLinha, Format6(locValorRetencao, "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Total Pago ..............:", 27, "E", 10)

                supMontaLinha(locLinha, Format6(locValorPagoSubEmpenho + locValorRetencao, "####,###,###,##0.00"), 19, "D", 37)
                supImprimeLinha(locLinha, "")

                supImprimeLinha(locLinha, "")
            End If

            ' Items for the page: Extra uses idEmpenho 2, empenho Restos uses idEmpenho 1 with
            ' subempenho 0, and the subempenho layout uses the record's subempenho with no
            ' idEmpenho filter; all three exclude idItem 9 and item numbers from 100000 up.
            glbSQL = "SELECT * FROM ItensEmpenho"

            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                glbSQL += " WHERE idEmpenho = 2"
                glbSQL += " AND dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                glbSQL += " AND idItem <> 9 AND nrItem < " & 100000
            ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Then
                glbSQL += " WHERE idEmpenho = 1"
                glbSQL += " AND dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                glbSQL += " AND nrSequenciaSubempenho = 0"
                glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                glbSQL += " AND idItem <> 9 AND nrItem < " & 100000
            Else
                glbSQL += " WHERE dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                glbSQL += " AND nrSequenciaSubempenho = " & snpRelatorio.Fields("nrSubempenho").Value
                glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                glbSQL += " AND idItem <> 9 AND nrItem < " & 100000
            End If
            glbSQL += " AND ItensEmpenho.cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpItensEmpenho) Then
                Exit Sub
            End If

            ' ListaItensEmpenho reads the form-level snpItensEmpenho opened here and is skipped
            ' for an empty set; the snapshot is closed further down either way.
            If Not snpItensEmpenho.EOF Then
                ListaItensEmpenho()
            End If

            ' The movement query depends on the layout. Each counterpart account takes the
            ' retention view's account through the LEFT JOIN when present, otherwise cdReceita,
            ' cdContrapartida or cdContaContabil by movement type and history codes. The view's UG
            ' comes from funRetornacdUGRetencao in the database named by glbPrefixoPPA plus "PPA",
            ' for exercise glbExercicio. Month 99 lists the whole year and any other month filters
            ' Month(dtMovimento); only positive amounts are kept, ordered by date and sequence.
            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                glbSQL = "SELECT dtMovimento, nrSequencia,"
                glbSQL += " coalesce(DPR.cdcontacontabil, IIF(((cdTipoMovimento = 472 AND cdHistoricoSistema = 455) OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)), cdReceita, IIF(((cdTipoMovimento = 453 or cdTipoMovimento = 454)), movimento.cdContrapartida, movimento.cdContaContabil))) as Contrapartida,"
                glbSQL += " vlMovimento, nrComplHistorico, cdHistoricoSistema, cdHistoricoPadrao, "
                glbSQL += " cdTipoMovimento, cdReceita, nrDocumentoPagto, dtDocumento, Movimento.cdUnidadeGestora"
                glbSQL += " FROM Movimento"
                glbSQL += " LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO DPR ON ( "
                glbSQL += "                                                       DPR.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(movimento.cdUnidadeGestora," & glbExercicio & ") "
                glbSQL += "                                                       AND DPR.cdretencao = movimento.cdretencao"
                glbSQL += "                                                     ) "
                glbSQL += " WHERE idEmpenho = 2 And dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                glbSQL += " And nrEmpenho ='" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                If Val(mskdtMes.Text) <> 99 Then glbSQL += " And Month(dtMovimento) = " & Val(mskdtMes.Text)
                glbSQL += " AND (cdTipoMovimento = 450 OR cdTipoMovimento = 451 OR cdTipoMovimento = 452"
                glbSQL += " OR cdTipoMovimento = 453 or cdTipoMovimento = 454"
                glbSQL += " OR ((cdTipoMovimento = 472 OR cdTipoMovimento = 473)"
                glbSQL += " AND (cdHistoricoSistema = 455 OR cdHistoricoSistema = 456)))"
                glbSQL += " AND Movimento.cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value
                glbSQL += " AND Movimento.vlMovimento > 0 "
                glbSQL += " ORDER BY dtMovimento, nrSequencia"

            ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Then
                glbSQL = "SELECT DtMovimento, nrSequencia,"
                glbSQL += " coalesce(DPR.cdcontacontabil, IIF(cdTipoMovimento in (836,837) or (cdTipoMovimento in (453,454) AND cdHistoricoSistema in (512,513)), movimento.cdContaContabil, movimento.cdContraPartida)) as ContraPartida, "
                glbSQL += " vlMovimento, nrComplHistorico, cdHistoricoSistema, cdHistoricoPadrao, "
                glbSQL += " cdTipoMovimento, cdReceita, nrDocumentoPagto, dtDocumento, cdHistoricoSistema, Movimento.cdUnidadeGestora"
                glbSQL += " FROM Movimento "
                glbSQL += " LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO DPR ON ( "
                glbSQL += "                                                      DPR.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(movimento.cdUnidadeGestora," & glbExercicio & ") "
                glbSQL += "                                                      AND DPR.cdretencao = movimento.cdretencao"
                glbSQL += "                                                     ) "
                glbSQL += " WHERE idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                If Val(mskdtMes.Text) <> 99 Then glbSQL += " And Month(dtMovimento) = " & Val(mskdtMes.Text)
                ' Both Restos layouts leave out types 460 to 467 that have a positive
                ' idConjuntoLancamento, and types 464 and 465 altogether.
                glbSQL += " AND NOT (cdTipoMovimento Between 460 and 467 AND idConjuntoLancamento > 0)"
                glbSQL += " AND NOT (cdTipoMovimento IN (464,465))"
                glbSQL += " AND Movimento.cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value
                glbSQL += " AND Movimento.vlMovimento > 0 "
                glbSQL += " ORDER BY dtMovimento, nrSequencia"
            Else
                glbSQL = "SELECT DtMovimento, nrSequencia,"
                glbSQL += " coalesce(DPR.cdcontacontabil, IIF(cdTipoMovimento = 472 OR cdTipoMovimento = 473,cdReceita,iif(((cdTipoMovimento = 453 or cdTipoMovimento = 454) AND (cdHistoricoSistema = 455 OR cdHistoricoSistema = 456 OR cdHistoricoSistema = 543 OR cdHistoricoSistema = 544)), movimento.cdContrapartida,movimento.cdContaContabil))) as ContraPartida,"
                glbSQL += " vlMovimento, nrComplHistorico, cdHistoricoSistema, cdHistoricoPadrao, "
                glbSQL += " cdTipoMovimento, cdReceita, nrDocumentoPagto, dtDocumento, Movimento.cdUnidadeGestora"
                glbSQL += " FROM Movimento"
                glbSQL += " LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO DPR ON ( "
                glbSQL += "                                                       DPR.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(Movimento.cdUnidadeGestora," & glbExercicio & ") "
                glbSQL += "                                                       AND DPR.cdretencao = movimento.cdretencao"
                glbSQL += "                                                     ) "
                glbSQL += " WHERE idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio.Fields("AnoEmissao").Value
                glbSQL += " AND nrEmpenho = '" & Replace(snpRelatorio.Fields("Empenho").Value & "", "'", "''") & "'"
                If Val(mskdtMes.Text) <> 99 Then glbSQL += " AND Month(dtMovimento) = " & Val(mskdtMes.Text)
                glbSQL += " AND nrSequenciaSubempenho = " & snpRelatorio.Fields("nrSubempenho").Value
                glbSQL += " AND NOT (cdTipoMovimento Between 460 and 467 AND idConjuntoLancamento > 0)"
                glbSQL += " AND NOT (cdTipoMovimento IN (464,465))"
                glbSQL += " AND Movimento.cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value
                glbSQL += " AND Movimento.vlMovimento > 0 "
                glbSQL += " ORDER BY dtMovimento, nrSequencia"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpMovimento) Then
                Exit Sub
            End If

            supImprimeLinha("---------------------------------------------------------- Movimentação ------------------------------------------------------------", "")
            ' With locidNumeraLancamento equal to "S", the heading gains a "Nro." column in front
            ' of the date.
            If locidNumeraLancamento = "S" Then
                supImprimeLinha("   Nro. Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor", "<N>")
            Else
                supImprimeLinha("        Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor", "<N>")
            End If
            supImprimeLinha("", "")
            ' locDtMovimento is set to the same fixed date for every empenho before the movement
            ' helpers run.
            locDtMovimento = #12/30/1899#
            If Not snpMovimento.EOF Then
                ListaMovimento()
            End If
            ' ListaMovimentoRestos runs even when snpMovimento is empty, while ListaMovimento runs
            ' only when there is at least one row.
            ListaMovimentoRestos()

            ' A False from the retention listing ends the method before the three snapshots below
            ' are closed.
            If Not funListaRetencoes() Then
                Exit Sub
            End If

            ' Closed here, after the movement and retention listings have used them; snpFornecedor
            ' was opened back at the supplier row.
            snpFornecedor.Close()
            snpItensEmpenho.Close()
            snpMovimento.Close()

            If Not funListaOrdemBancaria() Then
                Exit Sub
            End If

            ' Advancing is the last step, so any early Exit Sub above leaves the cursor on the
            ' record being printed.
            snpRelatorio.MoveNext()

        Loop

        ' Period for the additional-information block: month "99" spans the whole exercise, from
        ' "01/01" to the last day of December; any other month, such as "03", spans that month's
        ' first day to its last. This test compares the text with "99", while the queries above
        ' use Val.
        If mskdtMes.Text = "99" Then
            locDataInicial = CDate6("01/01/" & glbExercicio)
            locDataFinal = fugRetornaUltimoDiaMes("31/12/" & glbExercicio)
        Else
            locDataInicial = CDate6("01/" & mskdtMes.Text & "/" & glbExercicio)
            locDataFinal = fugRetornaUltimoDiaMes(locDataInicial)
        End If

        ' ImprimeComentarioFinal prints only when the additional-information call returns False;
        ' nr is the UG value read at the start.
        If Not fugImprimeInformacaoAdicionalRelatorio(nr, loccdRelatorio, 1,
                                                      locDataInicial, locDataFinal, 0, 0, Nothing,
                                                      0, enuOrientacao.Retrato, False, 0, 0) Then
            ImprimeComentarioFinal()
        End If

        ' Footer first, then supFinalizaRelatorio to close the report opened by
        ' supInicializaRelatorio, then the pointer reset; runs ended by cancellation reach these
        ' lines too.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio()
        Screen6.MousePointer = vbDefault
    End Sub

End Class
