' Manages entry of an advance-funds document (DoctoRecursosAntecipado) tied to an empenho or
' subempenho, with the record kind held in locidEmpenho. The empenho button fills the shared glb*
' lookup globals, opens sugConsultaTabela and writes the chosen keys back into the key fields.
' Leaving the document number runs the search over those keys: a found row loads its values into
' the form for editing, and otherwise the emission date is prefilled from Empenho or Subempenho.
' After a successful search the key fields are locked and Grava is enabled, so the key cannot
' change once the form knows whether it is editing or inserting. The KeyPress and Leave handlers
' limit what may be typed into the key and NF-e fields.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

    '*-----------------------------------------------------------------------------------------*
    '* Procedimento : txtnrDocumento_Leave
    '* Objetivo     : Verificar a existência do Documento
    '*-----------------------------------------------------------------------------------------*
    Private Sub txtnrDocumento_Leave() Handles txtNrDocumento.Leave

        ' Runs only when the document number passes supValidaCampo and an empenho number is
        ' present; any failed check ends the handler without touching the form.
        If supValidaCampo(txtNrDocumento) AndAlso supCampoPreenchido(txtNrEmpenho) Then
            ' Kinds 2, 4 and 6 also need the year field filled before searching; for the other
            ' kinds the Not makes the test pass at once.
            If Not (locidEmpenho = 2 Or locidEmpenho = 4 Or locidEmpenho = 6) OrElse supCampoPreenchido(mskdtAnoRestos) Then
                ' Kinds 3 and 4 also need the subempenho number; for example kind 4 must have the
                ' empenho number, the year and the subempenho all filled before the query runs.
                If Not (locidEmpenho = 3 Or locidEmpenho = 4) OrElse supCampoPreenchido(mskNrSubempenho) Then
                    ' Resets to insert mode; it becomes -1 below only when an existing document is
                    ' found.
                    locAlteracao = 0

                    ' When the document type is not the entry at index 2, a document number is
                    ' required and the handler stops without it; an empty text is replaced with a
                    ' single space so the query below compares against that value.
                    If cmbTpDocumento.ListIndex <> 2 Then
                        If supCampoPreenchido(txtNrDocumento) Then
                            If txtNrDocumento.Text = "" Then
                                txtNrDocumento.Text = " "
                            End If
                        Else
                            Exit Sub
                        End If
                    End If

                    ' Kinds 1 to 4 are stored with idEmpenho 1 and kinds 5 and 6 with idEmpenho 2;
                    ' for example kind 4 searches idEmpenho 1 and kind 6 searches idEmpenho 2.
                    If locidEmpenho < 5 Then
                        glbSQL = "SELECT * FROM DoctoRecursosAntecipados WHERE idEmpenho = 1"
                    Else
                        glbSQL = "SELECT * FROM DoctoRecursosAntecipados WHERE idEmpenho = 2"
                    End If

                    ' Val turns an empty year or subempenho field into 0, so kinds that do not use
                    ' those fields search with year 0 and sequence 0.
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
                    ' Left-pads the trimmed empenho number with zeros to six characters and
                    ' doubles single quotes, so "123" is compared as '000123'.
                    glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
                    glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskNrSubempenho.Text)
                    glbSQL = glbSQL & " AND idTipoDocumento = " & locTpDocumento
                    glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtNrDocumento.Text, "'", "''") & "'"

                    ' Not applied to the returned flag gives 0 only when the call returns True, so
                    ' a failed open skips the whole block and leaves the form unlocked.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpDoctosEmpenho)) = 0 Then
                        ' A row with these keys already exists, so the form switches to edit mode
                        ' and Exclui becomes available.
                        If snpDoctosEmpenho.EOF = False Then

                            sbbButtonBar.ButtonEnabled("Exclui") = True

                            locAlteracao = -1
                            ' IIf with IsNull maps null columns to an empty text; both branches of
                            ' IIf are evaluated, which is harmless here because the value is only
                            ' read.
                            mskdtEmissao.Text = IIf(IsNull(snpDoctosEmpenho("dtDocumento").Value), "", snpDoctosEmpenho("dtDocumento").Value)
                            txtnrEletronica.Text = IIf(IsNull(snpDoctosEmpenho("nrNotaFiscalEletronica").Value), "", snpDoctosEmpenho("nrNotaFiscalEletronica").Value)
                            ' Shows the value with grouped thousands and two decimals, so 1234.5
                            ' appears as 1,234.50 under a culture that uses those separators.
                            txtValor.Text = Format6(snpDoctosEmpenho("VlDocumento").Value, "###,###,###,##0.00", 0, 0)
                            ' Keeps the stored value separately from the editable text, so the
                            ' value the record had before editing stays available.
                            locVlAnterior = snpDoctosEmpenho("VlDocumento").Value

                            mskCdFornecedor.Text = snpDoctosEmpenho("cdFornecedor").Value
                            ' The supplier's description is filled by a lookup on the stored code
                            ' within the current management unit.
                            mskCdFornecedor.Description = funBuscaFornecedor(mskCdFornecedor.Text, locCdUG, False)

                            txtdsDespesa.Text = IIf(IsNull(snpDoctosEmpenho("dsDespesa").Value), "", snpDoctosEmpenho("dsDespesa").Value)

                        Else
                            ' No document found: only kinds below 5 prefill the emission date, and
                            ' kinds 5 and 6 keep whatever is already in the field.
                            If locidEmpenho < 5 Then
                                glbSQL = "SELECT * From Empenho Where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
                                glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"

                                ' Uses the same zero-padded empenho key as the document search so
                                ' both queries address the same empenho.
                                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpEmpenho)) = 0 Then
                                    If snpEmpenho.EOF = False Then
                                        mskdtEmissao.Text = snpEmpenho("dtEmissaoEmpenho").Value
                                    End If
                                    snpEmpenho.Close()

                                    ' A subempenho number above 0 overrides the empenho date with
                                    ' the subempenho's own emission date.
                                    If Val(mskNrSubempenho.Text) > 0 Then
                                        glbSQL = "SELECT * From Subempenho Where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
                                        glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
                                        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(mskNrSubempenho.Text)

                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpEmpenho)) = 0 Then
                                            If snpEmpenho.EOF = False Then
                                                mskdtEmissao.Text = snpEmpenho("dtEmissaoSubempenho").Value
                                            End If
                                            snpEmpenho.Close()
                                        Else
                                            ' A failed subempenho lookup returns before the
                                            ' document recordset is closed and before the key
                                            ' fields are locked.
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    Exit Sub
                                End If
                            End If
                        End If

                        ' Reached on both the found and the not-found paths, so the document
                        ' recordset is closed once either way.
                        snpDoctosEmpenho.Close()

                        ' Locks every key field so the keys used by the search cannot change
                        ' before Grava; the locAlteracao value set above decides between editing
                        ' and inserting.
                        mskDtMovimento.Enabled = False
                        fraEmpenho.Enabled = False
                        cmbTpDocumento.Enabled = False
                        txtNrDocumento.Enabled = False

                        sbbButtonBar.ButtonEnabled("Grava") = True
                    End If

                End If
            End If
        End If

    End Sub
    '*-----------------------------------------------------------------------------------------*
    '* Procedimento : txtnrEletronica_KeyPress
    '* Objetivo     : Restringir a entrada somente de valores numéricos
    '*-----------------------------------------------------------------------------------------*
    Private Sub txtnrEletronica_KeyPress(ByRef KeyAscii As Short) Handles txtnrEletronica.KeyPress
        ' Accepts only digits plus codes 8 and 22 (backspace and Ctrl+V in ASCII); setting
        ' KeyAscii to 0 discards any other key.
        If (KeyAscii < Asc("0") Or KeyAscii > Asc("9")) And KeyAscii <> 8 And KeyAscii <> 22 Then
            KeyAscii = 0
        End If
    End Sub

    '*-----------------------------------------------------------------------------------------*
    '* Procedimento : txtnrEletronica_Leave
    '*-----------------------------------------------------------------------------------------*
    Private Sub txtnrEletronica_Leave() Handles txtnrEletronica.Leave
        ' Checks length only when the text starts with a nonzero number, so an empty or zero entry
        ' passes; a nonzero entry that is not exactly 50 characters long shows the warning and
        ' returns focus to the field.
        If Val(txtnrEletronica.Text) > 0 And Not Len6(txtnrEletronica.Text) = 50 Then
            supSMsgBox("O campo Chave de acesso NF-e deve ser informado com 50 caracteres.", 48)
            supVoltaCampo(txtnrEletronica)
            Exit Sub
        End If

    End Sub
    '*-----------------------------------------------------------------------------------------*
    '* Procedimento : txtNrEmpenho_ButtonClick
    '*-----------------------------------------------------------------------------------------*
    Private Sub txtNrEmpenho_ButtonClick() Handles txtNrEmpenho.ButtonClick
        'Botao de Comando

        LocControle = -1

        ' The lookup reads the movement database either through the ODBC connect string or, on
        ' platform 1, by database name, and the other global is cleared.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If

        ' Each kind sets title, table, display fields, headers, widths, return fields and SQL for
        ' sugConsultaTabela; kinds 5 and 6 set none of these here, so the lookup runs with glbSQL
        ' as earlier code left it.
        If locidEmpenho = 1 Then
            glbTituloConsulta = "Empenhos Orçamentários"
            glbNomeTabela = "Empenho"

            If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
                ' Payment-based configurations show the paid value and the others show the
                ' liquidated value; the query selects both columns so either list works.
                glbCampo = "@nrEmpenho dtEmissaoEmpenho vlPago nrProcessoPrestacaoContas nmFornecedor"
            Else
                glbCampo = "@nrEmpenho dtEmissaoEmpenho vlLiquidado nrProcessoPrestacaoContas nmFornecedor"
            End If

            ' Headers and widths are parallel lists of five entries each, matching the five fields
            ' in glbCampo.
            glbNomeColunas = "[Empenho] [Data Emissão] [Valor] [Processo] [Credor]"
            glbTamanhoColunas = "9 12 15 16 40"
            ' Kind 1 returns only the empenho number, so glbItemSelect alone is enough below.
            glbRetorno = "nrEmpenho"

            glbSQL = "SELECT Empenho.nrEmpenho, dtEmissaoEmpenho, QueryFornecedor.nmFornecedor, VlLiquidado, VlPago, nrProcessoPrestacaoContas "
            glbSQL = glbSQL & "FROM QueryFornecedor, Empenho, ValoresEmpenho, "
            glbSQL = glbSQL & "     DATAVIEW_DESPESA_DESPESASECUNDARIA "
            ' Current-year empenhos only, with the year taken from the movement date.
            glbSQL = glbSQL & "WHERE Empenho.cdUnidadeGestora = " & locCdUG & " And Empenho.dtAnoEmissao = " & Year(glbDtMovimento)
            glbSQL = glbSQL & "  AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"
            glbSQL = glbSQL & "  AND QueryFornecedor.cdUnidadeGestora = " & Val(glbCdUgCriacao)
            ' ValoresEmpenho is joined at sequence 0 so the values come from the empenho itself
            ' and not from its subempenhos.
            glbSQL = glbSQL & "  AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & "  AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & "  AND Empenho.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora "
            ' Uses the secondary expense code when it is nonzero and otherwise the main code, to
            ' find the expense-view row.
            glbSQL = glbSQL & "  AND iif(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria) = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa "
            glbSQL = glbSQL & "  AND EXISTS (Select nrSequencia FROM "
            glbSQL = glbSQL & "             DATAVIEW_MOVIMENTO WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = Empenho.cdUnidadeGestora "
            glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.nrEmpenho = Empenho.nrEmpenho "
            glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.dtAnoEmissao = Empenho.dtAnoEmissao "
            glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.nrSequenciaSubempenho = 0 "
            ' Requires at least one movement of the listed types for the empenho itself (sequence
            ' 0).
            glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.cdTipoMovimento IN (836,837)) "
            glbSQL = glbSQL & " AND VlPago > 0"
            glbSQL = glbSQL & " AND cdCatEmpenho <> " & 1 'Empenho de Restos de exercícios anteriores
            ' The nature-of-expense level function is called in the database named by
            ' glbPrefixoPPA followed by PPA, and only the listed level-4 codes are kept.
            glbSQL = glbSQL & " AND " + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4) IN (41,42,43,48) " 'TGR 10617

        ElseIf locidEmpenho = 2 Then
            glbTituloConsulta = "Empenhos de Restos"
            glbNomeTabela = "Empenho"
            If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
                glbCampo = "@dtAnoEmissao nrEmpenho dtEmissaoEmpenho vlPago nrProcessoPrestacaoContas nmFornecedor"
            Else
                glbCampo = "@dtAnoEmissao nrEmpenho dtEmissaoEmpenho vlLiquidado nrProcessoPrestacaoContas nmFornecedor"
            End If
            glbNomeColunas = "[Ano] [Empenho] [Data Emissão] [Valor] [Processo] [Credor]"
            glbTamanhoColunas = "5 9 12 15 16 40"
            glbRetorno = "nrEmpenho dtAnoEmissao"

            ' Kind 2 lists empenhos from years before the movement year; DISTINCT keeps one line
            ' per empenho, and the year is returned along with the number.
            glbSQL = "SELECT distinct Empenho.dtAnoEmissao, Empenho.nrEmpenho, dtEmissaoEmpenho, QueryFornecedor.nmFornecedor, VlLiquidado, VlPago, nrProcessoPrestacaoContas "
            glbSQL = glbSQL & "FROM QueryFornecedor, Empenho, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.cdUnidadeGestora = " & locCdUG & " And Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
            glbSQL = glbSQL & " AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"
            glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & Val(glbCdUgCriacao)
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND EXISTS (Select nrSequencia FROM "
            glbSQL = glbSQL & "             DATAVIEW_MOVIMENTO_RESTOS WHERE DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = Empenho.cdUnidadeGestora "
            glbSQL = glbSQL & "                                         AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho = Empenho.nrEmpenho "
            glbSQL = glbSQL & "                                         AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = Empenho.dtAnoEmissao "
            glbSQL = glbSQL & "                                         AND DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho = 0 "
            glbSQL = glbSQL & "                                         AND DATAVIEW_MOVIMENTO_RESTOS.cdTipoMovimento IN (836,837)) "
            glbSQL = glbSQL & " AND VlPago > 0"
            glbSQL = glbSQL & " AND cdCatEmpenho <> " & 1 'Empenho de Restos de exercícios anteriores
            ' Remainder empenhos are classified from idnaturezaDespesaRestos through a different
            ' function instead of the expense view used for kind 1.
            glbSQL = glbSQL & " AND " + glbPrefixoPPA + "PPA.dbo.funRetornaNivelIdNatDespesa(idnaturezaDespesaRestos,4) IN (41,42,43,48) " 'TGR 10617

        ElseIf locidEmpenho = 3 Or locidEmpenho = 4 Then
            glbNomeTabela = "Empenho"
            If locidEmpenho = 4 Then
                If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
                    glbCampo = "@dtAnoEmissao nrEmpenho nrSequenciaSubempenho dtEmissaoEmpenho vlPago nrProcessoPrestacaoContas nmFornecedor"
                Else
                    glbCampo = "@dtAnoEmissao nrEmpenho nrSequenciaSubempenho dtEmissaoEmpenho vlLiquidado nrProcessoPrestacaoContas nmFornecedor"
                End If
                glbNomeColunas = "[Ano] [Empenho] [Sub.] [Data Emissão] [Valor] [Processo] [Credor]"
                glbTamanhoColunas = "5 9 5 12 15 16 40"
                glbRetorno = "nrEmpenho dtAnoEmissao nrSequenciaSubempenho"
            Else
                If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
                    glbCampo = "@nrEmpenho nrSequenciaSubempenho dtEmissaoEmpenho vlPago nrProcessoPrestacaoContas nmFornecedor"
                Else
                    glbCampo = "@nrEmpenho nrSequenciaSubempenho dtEmissaoEmpenho vlLiquidado nrProcessoPrestacaoContas nmFornecedor"
                End If
                glbNomeColunas = "[Empenho] [Sub.] [Data Emissão] [Valor] [Processo] [Credor]"
                glbTamanhoColunas = "9 5 12 15 16 40"
                glbRetorno = "nrEmpenho nrSequenciaSubempenho"
            End If

            ' The subempenho key (year, number, sequence) leads the select and drives the joins
            ' below.
            glbSQL = "SELECT distinct Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, Empenho.dtEmissaoEmpenho, QueryFornecedor.nmFornecedor, vlLiquidado, VlPago, nrProcessoPrestacaoContas "
            glbSQL = glbSQL & "FROM QueryFornecedor, Empenho, Subempenho, ValoresEmpenho "
            If locidEmpenho = 4 Then
                glbTituloConsulta = "Subempenhos de Restos"
                glbSQL = glbSQL & "WHERE Subempenho.cdUnidadeGestora = " & locCdUG & " And Subempenho.dtAnoEmissao < " & Year(glbDtMovimento)
            Else
                glbTituloConsulta = "Subempenhos"
                ' Kind 3 appends the expense view to the FROM list before WHERE, because its level
                ' filter below goes through that view.
                glbSQL = glbSQL & ", DATAVIEW_DESPESA_DESPESASECUNDARIA "
                glbSQL = glbSQL & "WHERE Subempenho.cdUnidadeGestora = " & locCdUG & " And Subempenho.dtAnoEmissao = " & Year(glbDtMovimento)
            End If
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Subempenho.nrEmpenho = Empenho.NrEmpenho AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"
            glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & Val(glbCdUgCriacao)
            ' ValoresEmpenho is matched on the subempenho sequence so each row shows that
            ' subempenho's values.
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao AND Subempenho.nrEmpenho = ValoresEmpenho.nrEmpenho AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            ' Kind 4 filters on remainder movements and idnaturezaDespesaRestos, and kind 3 on
            ' current movements and the expense view, matching the FROM list built above.
            If locidEmpenho = 4 Then
                glbSQL = glbSQL & " AND " + glbPrefixoPPA + "PPA.dbo.funRetornaNivelIdNatDespesa(idnaturezaDespesaRestos,4) IN (41,42,43,48) " 'TGR 10617
                glbSQL = glbSQL & " AND EXISTS (Select nrSequencia FROM "
                glbSQL = glbSQL & "             DATAVIEW_MOVIMENTO_RESTOS WHERE DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = Subempenho.cdUnidadeGestora "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho = Subempenho.nrEmpenho "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = Subempenho.dtAnoEmissao "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho = Subempenho.nrSequenciaSubempenho "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO_RESTOS.cdTipoMovimento IN (836,837)) "
            Else
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora "
                glbSQL = glbSQL & " AND iif(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria) = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa "
                glbSQL = glbSQL & " AND " + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4) IN (41,42,43,48) " 'TGR 10617
                glbSQL = glbSQL & " AND EXISTS (Select nrSequencia FROM "
                glbSQL = glbSQL & "             DATAVIEW_MOVIMENTO WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = Subempenho.cdUnidadeGestora "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.nrEmpenho = Subempenho.nrEmpenho "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.dtAnoEmissao = Subempenho.dtAnoEmissao "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.nrSequenciaSubempenho = Subempenho.nrSequenciaSubempenho "
                glbSQL = glbSQL & "                                  AND DATAVIEW_MOVIMENTO.cdTipoMovimento IN (836,837)) "
            End If
            glbSQL = glbSQL & " AND VlPago > 0"
            glbSQL = glbSQL & " AND cdCatEmpenho <> " & 1 'Empenho de Restos de exercícios anteriores
        End If

        ' Shows the lookup built from the glb* globals and leaves the choice in glbItemSelect,
        ' with extra return fields read through supRetiraRetorno.
        sugConsultaTabela(glbSQL)

        ' LocControle stays -1 only while the lookup is open.
        LocControle = 0

        ' An empty glbItemSelect means nothing was chosen and the fields are left as they were.
        If CBool(glbItemSelect <> "") Then
            If locidEmpenho = 1 Or locidEmpenho = 5 Then
                txtNrEmpenho.Text = glbItemSelect
            ElseIf locidEmpenho = 2 Or locidEmpenho = 6 Then
                ' Values are read in glbRetorno order with the last one left in glbItemSelect; for
                ' kind 2 that gives the number first and then the year.
                txtNrEmpenho.Text = supRetiraRetorno()
                mskdtAnoRestos.Text = glbItemSelect
                SendKeys("{TAB}", False)
            ElseIf locidEmpenho = 3 Then
                txtNrEmpenho.Text = supRetiraRetorno()
                mskNrSubempenho.Text = glbItemSelect
                SendKeys("{TAB}", False)
            ElseIf locidEmpenho = 4 Then
                ' Kind 4 returns three fields: the number and the year come through two
                ' supRetiraRetorno calls and the subempenho sequence is in glbItemSelect.
                txtNrEmpenho.Text = supRetiraRetorno()
                mskdtAnoRestos.Text = supRetiraRetorno()
                mskNrSubempenho.Text = glbItemSelect
                ' The queued tabs move focus past every key field just filled; kind 4 needs two
                ' because it filled two extra fields.
                SendKeys("{TAB}", False)
                SendKeys("{TAB}", False)
            End If
            ' Clears the selection so a later lookup does not find this stale value.
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Blocks both quote characters in the empenho number, since that text is placed inside quoted
    ''' SQL literals.
    ''' </summary>
    Private Sub txtnrEmpenho_KeyPress(ByRef KeyAscii As Short) Handles txtNrEmpenho.KeyPress
        If VB6VariantMethods.Chr6(KeyAscii) = """" Then
            KeyAscii = 0
        End If
        If VB6VariantMethods.Chr6(KeyAscii) = "'" Then
            KeyAscii = 0
        End If
    End Sub

End Class
