Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Classes.Validators
Imports GARMETIX.Financeira.Utils

Partial Public Class frmDocumentoLiquidacao
    Inherits SUForm
    Implements IPesquisaOpenForm

    Private Sub txtNrEmpenho_Leave() Handles txtNrEmpenho.Leave
        ' The services and empty view models are created up front. Each view model is replaced by
        ' whatever its service returns, so a Nothing result from the service means the lookup
        ' failed or nothing was chosen.
        Dim lcMovimentoServico As GARMETIX.Financeira.Aplicacao.MovimentoServico = New GARMETIX.Financeira.Aplicacao.MovimentoServico(False)
        Dim lcMovimentoViewModel As GARMETIX.Financeira.Aplicacao.MovimentoViewModel = New GARMETIX.Financeira.Aplicacao.MovimentoViewModel()
        Dim lcEmpenhoServico As GARMETIX.Financeira.Aplicacao.EmpenhoServico = New GARMETIX.Financeira.Aplicacao.EmpenhoServico(False)
        Dim lcEmpenhoViewModel As GARMETIX.Financeira.Aplicacao.EmpenhoViewModel = New GARMETIX.Financeira.Aplicacao.EmpenhoViewModel()

        Dim lcDoctoLiquidacaoServico As GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico = New GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico(False)
        Dim lcDoctoLiquidacaoViewModel As GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoViewModel = New GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoViewModel()
        Dim automaticTab As Short

        Try
            ' Both checks leave without any message of their own, so an invalid or blank number
            ' stops all lookups and nothing on the form changes.
            If supValidaCampo(txtNrEmpenho) = False Then Exit Sub
            If supCampoPreenchido(txtNrEmpenho) = False Then Exit Sub

            ' Left-pads the trimmed number with zeros to six characters, so "45" becomes "000045".
            ' The queries below then compare against the padded form.
            txtNrEmpenho.Text = VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text)

            If glfDoctoLiquidacao.EhUf_PA_RO() Then
                ' Looks the commitment up by management unit, issue year and padded number. A
                ' Nothing result shows a message and returns focus to the number box.
                lcEmpenhoViewModel = lcEmpenhoServico.Obter(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, glbDatabaseMvtoODBC)

                If lcEmpenhoViewModel Is Nothing Then
                    supSMsgBox("Empenho não Cadastrado.", vbInformation)
                    supVoltaCampo(txtNrEmpenho)
                    Exit Sub
                End If

                ' Remembers whether the commitment has sub-commitments. The branches for ListIndex
                ' 0 below use this to send focus to mskNrSubempenho when no movement is found,
                ' instead of reporting an error.
                locTemSubempenho = glfDoctoLiquidacao.funExisteSubempenhos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), 0, glbDatabaseMvtoODBC)

                ' A null supplier code becomes 0 so that the CInt on the next line still succeeds.
                ' The supplier name is then looked up for the commitment's own management unit.
                mskCdFornecedor.Text = If(IsNull(lcEmpenhoViewModel.cdFornecedor), 0, lcEmpenhoViewModel.cdFornecedor)
                lblnmFornecedor.Caption = funBuscaFornecedor(CInt(mskCdFornecedor.Text), lcEmpenhoViewModel.cdUnidadeGestora, False)

                ' A non-zero expense code takes the primary/secondary path. Zero means the
                ' commitment has no direct expense code, and the else branch takes the category
                ' from the nature recorded for restos.
                If lcEmpenhoViewModel.cdDespesa <> 0 Then
                    glfCdDespesa = If(IsNull(lcEmpenhoViewModel.cdDespesa), 0, lcEmpenhoViewModel.cdDespesa)
                    glfCdDespesaSecundaria = If(IsNull(lcEmpenhoViewModel.cdDespesaSecundaria), 0, lcEmpenhoViewModel.cdDespesaSecundaria)

                    ' The secondary code wins whenever it is positive. For example, primary 120
                    ' with secondary 0 shows 120, and primary 120 with secondary 125 shows 125.
                    mskCdDespesa.Text = If(glfCdDespesaSecundaria > 0, glfCdDespesaSecundaria, glfCdDespesa)

                    '-------------------------------------------------------------------------------------------------------------
                    'Substitui o código antigo, realocado, verificando se a despesa vinculada é uma secundária, inserido os códigos 
                    'secundários. foi inserida esta nova rotina, que faz a leitura do banco, e então, compara-se para montar a tela
                    lbldsContaDespesa.Caption = funBuscaDsDespesa(Val(mskCdDespesa.Text), lcEmpenhoViewModel.cdUnidadeGestora, False)

                    'Despacho O_385/2012/CTR/Subsec. Contab.
                    'Frisando (letras maúsculas/minúsculas) que no Siafisico a Despesa Primária deverá ser informada com 06 campos pois não existe ainda 
                    'a possibilidade de cadastro de despesa secundária. Dessa forma o usuário deverá separar a DESPESA SECUNDÁRIA ao executar os Procedimentos 
                    '(na Liquidação, Empenho, Restos, etc), portanto, a dica é "pegar a despesa primária" e filtrar até o sexto "." ao invés do oitavo na tela 
                    'da Classificação da Despesa, seguindo as alterações do Chefe abaixo.

                    If funMascaraDespesa(CInt(mskCdDespesa.Text)) = True Then
                        ' funMascaraDespesa must succeed first. The category mask is then stripped
                        ' at the return level and re-applied with the expense mask, so the label
                        ' shows only the truncated level in that format.
                        lblcdCategoria.Caption = supTiraMascara(glbMascDespesaCat.Value, glfDoctoLiquidacao.NivelRetorno)
                        lblcdCategoria.Caption = supEditaMascara(Trim(lblcdCategoria.Caption), glfDoctoLiquidacao.MascaraDespesa)
                    End If
                    '-------------------------------------------------------------------------------------------------------------
                Else
                    ' The expense box is cleared so that no code from an earlier commitment stays
                    ' next to a category that now comes from the restos nature id.
                    mskCdDespesa.Text = ""

                    lblcdCategoria.Caption = fugRetornacdNaturezaDespesa(lcEmpenhoViewModel.idNaturezaDespesaRestos)

                    lbldsContaDespesa.Caption = funBuscaCatEconomicaCompleta(lblcdCategoria.Caption, 0, VB6SpecialMethods.ByVal6(lcEmpenhoViewModel.dtEmissaoEmpenho))
                End If

                ' The restos organ and unit are kept in form-level fields for later steps of the
                ' form. The issue date is both stored and shown.
                glfCdOrgaoRestos = lcEmpenhoViewModel.cdOrgaoRestos
                glfCdUnidadeRestos = lcEmpenhoViewModel.cdUnidadeRestos

                locdtEmissaoEmpenho = lcEmpenhoViewModel.dtEmissaoEmpenho
                mskdtEmissao.Text = lcEmpenhoViewModel.dtEmissaoEmpenho
            End If

            If glbUFPrefeitura = "RO" Then
                ' Once a movement has been picked from a list in estorno mode, the flag stays
                ' True. Any later Leave of this box then returns here without querying again or
                ' overwriting the chosen values.
                If locSelecionouLiquidacao Then
                    Exit Sub
                End If

                locSelecionouSubEmpenho = False
                ' This defaults to True, so the proven total is kept unless the ListIndex 1 path
                ' reads a false inExisteDoctoAjuste from the movement.
                glfExisteDoctoAjuste = True

                If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 1 Then 'Estorno
                    If cboEstorno.ListIndex = 0 Then
                        ' In mode 0 the reversal number is forced to "0" before the query. The
                        ' query also filters on the sub-commitment box and glfNrSequencia.
                        txtnrEstorno.Text = "0"
                        If Not supConsultaSQL(lcMovimentoServico.ObterSQLMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(Val(mskNrSubempenho.Text)), glfNrSequencia, CInt(Val(txtnrEstorno.Text)), glbUFPrefeitura, " AND cdTipoMovimento = 443", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                        ' When no row matches and the commitment has sub-commitments, focus
                        ' quietly moves to the sub-commitment box so the user can narrow the
                        ' search. Otherwise the missing liquidation is reported.
                        If snpMovimento.EOF Then
                            If locTemSubempenho Then
                                supVoltaCampo(mskNrSubempenho)
                            Else
                                supSMsgBox("Empenho sem Liquidação.", vbInformation)
                                supVoltaCampo(txtNrEmpenho)
                            End If
                            snpMovimento.Close()
                            Exit Sub
                        ElseIf snpMovimento.RecordCount > 1 Then
                            lcMovimentoViewModel = lcMovimentoServico.ConsultarMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), 0, 0, 0, glbUFPrefeitura, glbDatabaseMvtoODBC, cboEstorno.ListIndex, " AND cdTipoMovimento = 443")

                            If lcMovimentoViewModel IsNot Nothing Then
                                Call FunAtribuirNumEstornoLiquidacao(0, lcMovimentoViewModel.NrSequencia, lcMovimentoViewModel.DtMovimento, lcMovimentoViewModel.VlMovimento)
                                locSelecionouLiquidacao = True
                            Else
                                supSMsgBox("Não foi escolhida nenhuma Seqüência de Liquidação!", vbInformation)
                                supVoltaCampo(txtNrEmpenho)
                                Exit Sub
                            End If
                        Else
                            ' A single match is applied straight from the current recordset row,
                            ' with no picker.
                            Call FunAtribuirNumEstornoLiquidacao(0, snpMovimento("nrSequencia").Value, snpMovimento("dtMovimento").Value, snpMovimento("vlMovimento").Value)
                        End If
                        snpMovimento.Close()
                    Else
                        ' Mode 1 uses a separate query that also takes the SQL prefix and the
                        ' exercise. Sub-commitment 0 is passed together with the type code given
                        ' in the call.
                        If Not supConsultaSQL(lcMovimentoServico.ObterSQLMovimentoAnulacaoSubEmpenho(glbPrefixoSql, glbExercicio, Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), 0, 444), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                        If snpMovimento.EOF Then
                            supSMsgBox("Empenho sem Estorno Liquidação.", vbInformation)
                            snpMovimento.Close()
                            supVoltaCampo(txtNrEmpenho)
                            Exit Sub
                        Else
                            If snpMovimento.RecordCount > 1 Then
                                lcMovimentoViewModel = lcMovimentoServico.ConsultarMovimentoAnulacaoSubEmpenho(glbPrefixoSql, glbExercicio, CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), txtNrEmpenho.Text, CInt(0), CInt(444), glbDatabaseMvtoODBC)

                                If lcMovimentoViewModel IsNot Nothing Then
                                    ' Unlike mode 0, this path passes the sequence number as the
                                    ' first argument and the system sequence as the second. It
                                    ' also takes inExisteDoctoAjuste, which later decides whether
                                    ' the proven total counts.
                                    Call FunAtribuirNumEstornoLiquidacao(lcMovimentoViewModel.NrSequencia, lcMovimentoViewModel.NrSequenciaSistema, lcMovimentoViewModel.DtMovimento, lcMovimentoViewModel.VlMovimento)
                                    glfExisteDoctoAjuste = lcMovimentoViewModel.inExisteDoctoAjuste
                                    locSelecionouLiquidacao = True
                                Else
                                    supSMsgBox("Não foi escolhida nenhuma Seqüência de Estorno da Liquidação", vbInformation)
                                    supVoltaCampo(txtNrEmpenho)
                                    Exit Sub
                                End If
                            Else
                                Call FunAtribuirNumEstornoLiquidacao(snpMovimento("nrSequencia").Value, snpMovimento("nrSequenciaSistema").Value, snpMovimento("dtMovimento").Value, snpMovimento("vlMovimento").Value)
                                glfExisteDoctoAjuste = snpMovimento("inExisteDoctoAjuste").Value
                            End If
                        End If
                        snpMovimento.Close()
                    End If 'Estorno
                Else 'Restos
                    ' Restos modes, ListIndex 2 and 3. The picker call passes mode numbers 5 and 6
                    ' in place of the combo index, and each mode narrows its query with an extra
                    ' cdHistoricoSistema condition.
                    If Not locSelecionouLiquidacao Then
                        If cboEstorno.ListIndex = 2 Then
                            txtnrEstorno.Text = "0"
                            If Not supConsultaSQL(lcMovimentoServico.ObterSQLMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), CInt(0), CInt(0), glbUFPrefeitura, " AND cdTipoMovimento = 443 AND cdHistoricoSistema = 534", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                            If snpMovimento.EOF Then
                                supSMsgBox("Empenho sem Liquidação Restos.", vbInformation)
                                snpMovimento.Close()
                                supVoltaCampo(txtNrEmpenho)
                                Exit Sub
                            ElseIf snpMovimento.RecordCount > 1 Then
                                lcMovimentoViewModel = lcMovimentoServico.ConsultarMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), CInt(0), CInt(0), glbUFPrefeitura, glbDatabaseMvtoODBC, 5, " AND cdTipoMovimento = 443 AND cdHistoricoSistema = 534")
                                If lcMovimentoViewModel IsNot Nothing Then
                                    Call FunAtribuirNumEstornoLiquidacao(0, lcMovimentoViewModel.NrSequencia, lcMovimentoViewModel.DtMovimento, lcMovimentoViewModel.VlMovimento)
                                    ' The liquidation year and value are saved from the fields
                                    ' that FunAtribuirNumEstornoLiquidacao has just filled. The
                                    ' chosen row's values are therefore what ends up in these
                                    ' fields.
                                    locdtAnoLiquidacao = Year(mskdtLiquidacao.Text)
                                    locvlLiquidacao = txtValor.Text
                                    locSelecionouLiquidacao = True
                                Else
                                    supSMsgBox("Não foi selecionada a Seqüência de Liquidação de Restos.", vbInformation)
                                    supVoltaCampo(txtNrEmpenho)
                                    Exit Sub
                                End If
                            Else
                                Call FunAtribuirNumEstornoLiquidacao(0, snpMovimento("nrSequencia").Value, snpMovimento("dtMovimento").Value, snpMovimento("vlMovimento").Value)
                                locdtAnoLiquidacao = Year(mskdtLiquidacao.Text)
                                locvlLiquidacao = txtValor.Text
                            End If
                            snpMovimento.Close()
                        ElseIf cboEstorno.ListIndex = 3 Then
                            If Not supConsultaSQL(lcMovimentoServico.ObterSQLMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), CInt(0), CInt(0), glbUFPrefeitura, " AND cdTipoMovimento = 444 AND cdHistoricoSistema = 535", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                            If snpMovimento.EOF Then
                                supSMsgBox("Empenho sem Estorno Liquidação.", vbInformation)
                                snpMovimento.Close()
                                supVoltaCampo(txtNrEmpenho)
                                Exit Sub
                            ElseIf snpMovimento.RecordCount > 1 Then
                                ' After a row is chosen here, the recordset is closed and queried
                                ' again, this time by sub-commitment and reversal number. That
                                ' second query shows whether the chosen movement is a restos
                                ' movement.
                                lcMovimentoViewModel = lcMovimentoServico.ConsultarMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), CInt(0), CInt(0), glbUFPrefeitura, glbDatabaseMvtoODBC, 6, " AND cdTipoMovimento = 444 AND cdHistoricoSistema = 535")

                                If lcMovimentoViewModel IsNot Nothing Then
                                    Call FunAtribuirNumEstornoLiquidacao(lcMovimentoViewModel.NrSequencia, lcMovimentoViewModel.NrSequenciaSistema, lcMovimentoViewModel.DtMovimento, lcMovimentoViewModel.VlMovimento)
                                    locSelecionouLiquidacao = True
                                Else
                                    snpMovimento.Close()
                                    supSMsgBox("Não foi escolhida nenhuma Seqüência de Estorno da Liquidação de Restos.", vbInformation)
                                    supVoltaCampo(txtNrEmpenho)
                                    Exit Sub
                                End If
                                snpMovimento.Close()
                                ' This is a provisional year taken from the global movement date.
                                ' When the second query below finds a restos movement, the year is
                                ' overwritten with the commitment's issue year.
                                locdtAnoLiquidacao = Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
                                locvlLiquidacao = txtValor.Text

                                If Not supConsultaSQL(lcMovimentoServico.ObterSQLMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(Val(mskNrSubempenho.Text)), CInt(0), CInt(Val(txtnrEstorno.Text)), glbUFPrefeitura, "", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                                If Not snpMovimento.EOF Then
                                    ' For a restos movement the liquidation number becomes the
                                    ' commitment number, and the year becomes the commitment's
                                    ' issue year.
                                    If snpMovimento("inMovimentoRestos").Value Then
                                        txtnrLiquidacao.Text = txtNrEmpenho.Text
                                        locdtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
                                    End If
                                End If
                            Else
                                ' With a single row, the second argument is the commitment number
                                ' if the row is flagged as restos, and the system sequence if not.
                                ' The year follows the same rule, falling back to the year of the
                                ' movement date.
                                Call FunAtribuirNumEstornoLiquidacao(snpMovimento("nrSequencia").Value, If(snpMovimento("inMovimentoRestos").Value, txtNrEmpenho.Text, snpMovimento("nrSequenciaSistema").Value), snpMovimento("dtMovimento").Value, snpMovimento("vlMovimento").Value)
                                If snpMovimento("inMovimentoRestos").Value Then
                                    locdtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
                                Else
                                    locdtAnoLiquidacao = Year(snpMovimento("dtMovimento").Value)
                                End If
                                locvlLiquidacao = txtValor.Text
                            End If
                            ' The label is changed to read as a reversal only in mode 3. The
                            ' recordset closed here is the one from whichever query ran last.
                            lblLiquidado.Caption = "Estornado:"
                            snpMovimento.Close()
                        End If
                    End If 'Not locSelecionouLiquidacao
                    ' Clearing the flag in the restos modes means that the next Leave of the box
                    ' goes through the lookup again. The estorno modes keep the flag set.
                    locSelecionouLiquidacao = False
                    locDtLiquidacao = mskdtLiquidacao.Text
                End If 'Restos

                '------------------------------------------------------------------------------------------- 
                ' none: Se a nota for a primeira a ser comprovada e for anterior a restos/estorno,
                '       a liquidação e valores liquidados são compatíveis
                ' estorno restos: Se não, a consulta tem os parametros de movimento (ano, seq, dtMov, hist)
                '       para trazer o valor a comprovar da última nota sem prejudicar a comprovação
                '------------------------------------------------------------------------------------------- 
                locTotalComprovado = lcDoctoLiquidacaoServico.ObterValorComprovado(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, cboEstorno.ListIndex, CDbl(0), CInt(0), CStr(""), CInt(0), glfExisteDoctoAjuste)

                '-------------------------------------------------------------------------------------------------------------
                'Fins Comprobatórios:
                '    1-Estorno de Liquidação: Informações trazidas do movimento de Estorno de Liquidação, onde o valor liquidado representa este valor.
                '    2-Estorno de Liquidação Restos: Informações trazidas do movimento de Liquidação Restos
                '-------------------------------------------------------------------------------------------------------------
                glfVlLiquidado = txtValor.Text
                ' The liquidated value comes from txtValor, which FunAtribuirNumEstornoLiquidacao
                ' filled. CDec will raise an error if that box is empty or not numeric, and the
                ' Catch below then clears the form.
                lblVlLiquidado.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00")
                '-------------------------------------------------------------------------------------------------------------

                If Not glfExisteDoctoAjuste Then
                    ' With no adjustment document, nothing counts as proven. A liquidation of
                    ' 1,000.00 with 400.00 proven then shows 0.00 proven and 1,000.00 to prove,
                    ' instead of 600.00.
                    locTotalComprovado = 0
                End If

                lblVlComprovado.Caption = VB6Methods.Format6(locTotalComprovado, "#,###,###,###,##0.00")
                lblVlaComprovar.Caption = VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00")

                ' Sub-commitment entry is locked once a movement is fixed. The document type is
                ' reset to its first entry and focus moves there.
                mskNrSubempenho.Enabled = False

                cboTipoDocumento.ListIndex = 0 'Nota Fiscal

                supVoltaCampo(cboTipoDocumento)

            ElseIf glbUFPrefeitura = "PA" Then
                ' Clears every document field before the lookup so that nothing from a previously
                ' loaded commitment survives if this commitment has no stored document.
                cboTipoDocumento.ListIndex = 0 'Nota Fiscal
                txtnrSerie.Text = ""
                txtNrDocumento.Text = ""
                mskNrSubempenho.Text = ""
                mskResponsavelLiquidacao.Text = ""
                mskResponsavelLiquidacao.Description = ""
                txtVlICMSDestacado.Text = VB6Methods.Format6(0, "0.00")
                txtVlICMSRetido.Text = VB6Methods.Format6(0, "0.00")
                txtSerieSefa.Text = ""
                msknrSeloSEFA.Text = ""
                mskcdCST.Text = ""
                txtNrNotaFiscalEletronica.Text = Nothing
                If cboEstorno.ListIndex = 0 Then
                    txtnrEstorno.Text = "0"
                    ' In PA mode 0 the query passes glfNrSequencia but sub-commitment 0. Here
                    ' FunAtribuirNumEstornoLiquidacao returns a result that is checked, and the
                    ' handler stops if it is False.
                    If Not supConsultaSQL(lcMovimentoServico.ObterSQLMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), glfNrSequencia, CInt(0), glbUFPrefeitura, " AND cdTipoMovimento = 443", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                    If snpMovimento.EOF Then
                        If locTemSubempenho Then
                            supVoltaCampo(mskNrSubempenho)
                        Else
                            supSMsgBox("Empenho sem Liquidação.", vbInformation)
                            supVoltaCampo(txtNrEmpenho)
                        End If
                        snpMovimento.Close()
                        Exit Sub
                    End If

                    If snpMovimento.RecordCount > 1 Then
                        lcMovimentoViewModel = lcMovimentoServico.ConsultarMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), CInt(0), CInt(0), glbUFPrefeitura, glbDatabaseMvtoODBC, 7, " AND cdTipoMovimento = 443")

                        If lcMovimentoViewModel IsNot Nothing Then
                            If Not FunAtribuirNumEstornoLiquidacao(0, lcMovimentoViewModel.NrSequencia, lcMovimentoViewModel.DtMovimento, lcMovimentoViewModel.VlMovimento) Then Exit Sub
                        Else
                            snpMovimento.Close()
                            supSMsgBox("Não foi escolhida nenhuma Seqüência de Liquidação.", vbInformation)
                            supVoltaCampo(txtNrEmpenho)
                            Exit Sub
                        End If
                    Else
                        If Not FunAtribuirNumEstornoLiquidacao(0, snpMovimento("nrSequencia").Value, snpMovimento("dtMovimento").Value, snpMovimento("vlMovimento").AsDecimal().Value) Then Exit Sub
                    End If
                    snpMovimento.Close()
                Else
                    ' Any other combo index is handled as a reversal in PA. The picker here also
                    ' returns the document date, which is written into the document's issue-date
                    ' box.
                    If Not supConsultaSQL(lcMovimentoServico.ObterSQLMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), CInt(0), CInt(0), glbUFPrefeitura, " AND cdTipoMovimento = 444", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                    If snpMovimento.EOF Then
                        supSMsgBox("Empenho sem estorno de Liquidação.", vbInformation)
                        snpMovimento.Close()
                        supVoltaCampo(txtNrEmpenho)
                        Exit Sub
                    Else
                        If snpMovimento.RecordCount > 1 Then
                            lcMovimentoViewModel = lcMovimentoServico.ConsultarMovimentos(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(0), CInt(0), CInt(0), glbUFPrefeitura, glbDatabaseMvtoODBC, 8, " AND cdTipoMovimento = 444")

                            If lcMovimentoViewModel IsNot Nothing Then
                                If Not FunAtribuirNumEstornoLiquidacao(lcMovimentoViewModel.NrSequencia, lcMovimentoViewModel.NrSequenciaSistema, lcMovimentoViewModel.DtMovimento, lcMovimentoViewModel.VlMovimento) Then Exit Sub
                                mskdtEmissaoDocto.Text = lcMovimentoViewModel.DtDocumento.ToSqlComData()
                            Else
                                snpMovimento.Close()
                                supSMsgBox("Não foi escolhida nenhuma Seqüência de Estorno da Liquidação.", vbInformation)
                                supVoltaCampo(txtNrEmpenho)
                                Exit Sub
                            End If
                        Else
                            If Not FunAtribuirNumEstornoLiquidacao(snpMovimento("nrSequencia").Value, snpMovimento("nrSequenciaSistema").Value, snpMovimento("dtMovimento").Value, snpMovimento("vlMovimento").AsDecimal().Value) Then Exit Sub
                        End If
                    End If
                    snpMovimento.Close()
                End If

                locTotalComprovado = 0
                ' The position is 1 for mode 0 and 2 for every other mode. The same value feeds
                ' both the proven-total query and the TCE data lookup, so the two stay consistent.
                Dim posicaoLiquidacao As Integer = If(cboEstorno.ListIndex = 0, 1, 2)
                ' Unlike RO, PA passes 0 in place of the combo index and False for the adjustment
                ' flag, and always keeps the returned total.
                locTotalComprovado = lcDoctoLiquidacaoServico.ObterValorComprovado(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, CInt(0), CDbl(0), CInt(0), CStr(""), CInt(posicaoLiquidacao), CBool(False))

                glfVlLiquidado = txtValor.Text
                lblVlLiquidado.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00")
                lblVlComprovado.Caption = VB6Methods.Format6(locTotalComprovado, "#,###,###,###,##0.00")
                lblVlaComprovar.Caption = VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00")

                ' If nothing remains to prove, the stored document is reloaded into the form.
                ' Otherwise txtValor is set to the remainder, for example 1,000.00 liquidated
                ' minus 250.00 proven gives 750.00.
                If (glfVlLiquidado - locTotalComprovado) = 0 Then
                    lcDoctoLiquidacaoViewModel = lcDoctoLiquidacaoServico.ObterDadosTCE(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), posicaoLiquidacao, Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC)
                    If lcDoctoLiquidacaoViewModel IsNot Nothing Then
                        ' Marks that the fields were filled automatically, so focus skips ahead at
                        ' the end of the handler rather than returning to the document type.
                        automaticTab = 1
                        sugPosicionaCombo(cboTipoDocumento, lcDoctoLiquidacaoViewModel.tpDocumento)
                        txtnrSerie.Text = lcDoctoLiquidacaoViewModel.nrSerie
                        txtNrDocumento.Text = lcDoctoLiquidacaoViewModel.nrDocumento
                        mskdtEmissaoDocto.Text = lcDoctoLiquidacaoViewModel.dtEmissaoDocto.ToString()
                        mskResponsavelLiquidacao.Text = lcDoctoLiquidacaoViewModel.cdPessoaResponsavel
                        mskResponsavelLiquidacao.Description = lcDoctoLiquidacaoViewModel.nmPessoa
                        txtVlICMSDestacado.Text = VB6Methods.Format6(lcDoctoLiquidacaoViewModel.vlICMSDestacado, "#,###,###,###,##0.00")
                        txtVlICMSRetido.Text = VB6Methods.Format6(lcDoctoLiquidacaoViewModel.vlICMSRetido, "#,###,###,###,##0.00")
                        txtSerieSefa.Text = lcDoctoLiquidacaoViewModel.nrSerieSeloSEFA
                        msknrSeloSEFA.Text = lcDoctoLiquidacaoViewModel.nrSeloSEFA
                        mskcdCST.Text = lcDoctoLiquidacaoViewModel.cdCST
                        txtNrNotaFiscalEletronica.Text = lcDoctoLiquidacaoViewModel.nrNotaFiscalEletronica
                        ' The electronic invoice number can be edited only when the restored
                        ' document type is the entry at index 6.
                        If cboTipoDocumento.ListIndex = 6 Then
                            txtNrNotaFiscalEletronica.Enabled = True
                        Else
                            txtNrNotaFiscalEletronica.Enabled = False
                        End If
                        ' The attachment buttons that take the last two flags are enabled only
                        ' when the stored document has a positive attachment id.
                        glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, True, lcDoctoLiquidacaoViewModel.ID_ARQUIVO_ANEXADO > 0, lcDoctoLiquidacaoViewModel.ID_ARQUIVO_ANEXADO > 0, False)

                        ' The third argument is True when a reversal number is present, so the
                        ' REINF data is filled in for the reversal case.
                        glfDoctoLiquidacao.SubPreencheDadosREINF(lcDoctoLiquidacaoViewModel.ID, Val(mskcdUG.Text), Val(txtnrEstorno.Text) > 0)
                        glfDoctoLiquidacao.SubPreencheAquisicaoProducaoRural(lcDoctoLiquidacaoViewModel)
                    End If
                    ' The message appears only when the form is not being driven by a search
                    ' (glfPesquisa is Nothing) and no reversal number is set.
                    If (glfPesquisa Is Nothing) AndAlso Val(txtnrEstorno.Text) = 0 Then
                        supSMsgBox("Não há valor a comprovar.", vbInformation)
                    End If
                Else
                    txtValor.Text = VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00")
                End If

                ' The commitment, sub-commitment and due-date boxes are locked, which keeps them
                ' matched to the movement chosen above.
                txtNrEmpenho.Enabled = False
                mskNrSubempenho.Enabled = False
                mskDtVencimento.Enabled = False

                ' After an automatic fill, focus is put on the document number and then advanced
                ' one field. Otherwise the user starts at the document type.
                If automaticTab = 1 Then
                    supVoltaCampo(txtNrDocumento)
                    supProximoCampo(Me)
                Else
                    supVoltaCampo(cboTipoDocumento)
                End If
            Else

                ' This is the path for every UF other than RO or PA, where the form is loaded from
                ' the stored data.
                Call subCarregaDadosForm()

                ' Verificar se o documento de liquidação já foi cadastrado
                Call subVerificaDocumento()

            End If

        Catch ex As Exception
            ' Any error is reported through the system message handler, and the form is then
            ' cleared, so partial data from a failed lookup is not left on screen.
            Call sugTrataMensagensSistema(ex)
            supLimpaForm(Nothing)
        End Try
    End Sub

End Class
