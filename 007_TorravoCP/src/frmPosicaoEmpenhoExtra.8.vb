' Part of a form that prints the position of an extra-budgetary document, a restos commitment or a
' restos sub-commitment, depending on the option text in txtTipoOpcao. The option change handler
' sets up the caption, the visible fields and locEspecificacao, and the commitment-number Leave
' handler checks the typed number. subMontaSubempenhoRestosPago only writes the sub-commitment
' query into glbSQL. ListaMovimentoRestos then reads the current snpRelatorio row and prints that
' document's movements from earlier years. So the row it reads must expose the AnoEmissao,
' Empenho, nrSubempenho and cdUnidadeGestora columns that the query gives by alias.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Current report row. ListaMovimentoRestos reads AnoEmissao, Empenho, cdUnidadeGestora and,
    ''' for sub-commitments, nrSubempenho from it to filter MovimentoRestos, so it must sit on a
    ''' valid row before that method is called.
    ''' </summary>
    Dim snpRelatorio As DAORecordset

    ''' <summary>
    ''' Date of the last printed movement, used to suppress repeated dates. ListaMovimentoRestos
    ''' resets it to 1/1/1900 so that the first row always prints its date.
    ''' </summary>
    Dim locDtMovimento As Date

    ''' <summary>
    ''' Copied into locEspecificacao for the extra-document and sub-commitment options, while the
    ''' restos commitment option uses locnrEspecifExtra instead.
    ''' </summary>
    Dim locnrEspecificacao As Short

    Private Sub txtnrEmpenho_Leave() Handles txtnrEmpenho.Leave
        ' An empty field is refused and focus returns to it. The number 999999 also presets the
        ' month field, and, for the sub-commitment option, fixes the sub-commitment number at 9999
        ' and locks it.
        If supValidaCampo(txtnrEmpenho) Then
            If txtnrEmpenho.Text = "" Then
                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbOKOnly + vbExclamation)
                supVoltaCampo(txtnrEmpenho)
            ElseIf txtnrEmpenho.Text = "999999" Then
                mskdtMes.Text = "99"
                If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                    msknrSubempenho.Text = "9999"
                    msknrSubempenho.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change
        ' Load6 runs first so the controls exist before their captions and visibility are changed.
        ' The form is centred last because the extra-document branch changes its height.
        VB6Methods.Load6(Me)
        ' Option texts are compared exactly, so any other text leaves the layout as it was apart
        ' from the load and centring.
        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
            Me.Caption = "Posição de Documento Extraorçamentário"
            locEspecificacao = locnrEspecificacao
            msknrSubempenho.Visible = False
            msknrSubempenho.Enabled = False
            lblnrSubempenho.Visible = False
            fraContaContabil.Visible = True
            ' Only this branch resizes the form, and the other two branches keep whatever height
            ' is current.
            Me.Height = 4300
            fraEmpenho.Caption = "Documento"
            chkMvtoAnteriores.Visible = False
        ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Then
            Me.Caption = "Posição de Empenho de Restos"
            locEspecificacao = locnrEspecifExtra
            msknrSubempenho.Visible = False
            msknrSubempenho.Enabled = False
            lblnrSubempenho.Visible = False
            chkMvtoAnteriores.Visible = True
        ElseIf txtTipoOpcao.Text = "Posição Subempenho Restos" Then
            Me.Caption = "Posição de Subempenho de Restos"
            locEspecificacao = locnrEspecificacao
            msknrSubempenho.Visible = True
            msknrSubempenho.Enabled = True
            lblnrSubempenho.Visible = True
            chkMvtoAnteriores.Visible = True
        End If
        supCentralizaForm(Me)
    End Sub

    ''' <summary>
    ''' Prints nothing unless chkMvtoAnteriores is checked.
    ''' </summary>
    Private Sub ListaMovimentoRestos()
        If chkMvtoAnteriores.Value Then

            ' Sentinel date, so the date check in the loop treats the next row as the first row.
            locDtMovimento = #1/1/1900#

            If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                glbSQL = "SELECT DtMovimento, nrSequencia,"
                ' Picks the counterpart column per movement. Types 433/434, or 453/454 with system
                ' history 455, 456, 536, 537, 543 or 544, use cdContraPartida. Types 472/473 use
                ' cdReceita, and all others use cdContaContabil. Example: type 453 with history
                ' 536 gives cdContraPartida, while type 453 with history 530 falls through to
                ' cdContaContabil.
                glbSQL = glbSQL &
                        " IIF((cdTipoMovimento = 433 or cdTipoMovimento = 434) OR ((cdTipoMovimento = 453 or cdTipoMovimento = 454) AND (cdHistoricoSistema = 455 OR cdHistoricoSistema = 456 OR cdHistoricoSistema = 536 OR cdHistoricoSistema = 537 OR cdHistoricoSistema = 543 OR cdHistoricoSistema = 544)), cdContraPartida," &
                        "IIF(cdTipoMovimento = 472 or cdTipoMovimento = 473,cdReceita,cdContaContabil)) as Contrapartida,"

                glbSQL = glbSQL &
                         " vlMovimento, nrComplHistorico, cdHistoricoSistema, cdHistoricoPadrao, " &
                         " cdTipoMovimento, cdReceita, nrDocumentoPagto, dtDocumento, cdHistoricoSistema, cdUnidadeGestora" &
                         " FROM MovimentoRestos"
                glbSQL = glbSQL &
                          " WHERE idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio.Item("AnoEmissao").Value &
                          " AND nrEmpenho = '" & snpRelatorio.Item("Empenho").Value & "'"
                ' For RS, movements dated 2003 or earlier are left out of the listing.
                If glbUFPrefeitura = "RS" Then
                    ':::Não imprimir no Relatório 2004 os valores anteriores a 2004, pois segundo a equipe do RS, relação editada anteriormente e gravadas no banco
                    '+++ deveriam ser consideradas, e não seria correto alterar posições existentes.
                    glbSQL = glbSQL & " AND Year(MovimentoRestos.dtMovimento) > 2003"
                End If

                'Não exibir consolidação de reversão contábil
                glbSQL = glbSQL & " AND NOT ( ( cdtipomovimento = 464 AND cdhistoricosistema <> 534) OR ( cdtipomovimento = 465 AND cdhistoricosistema <> 535) )"

                ' Restricts the rows to the report row's management unit and sorts them by date
                ' and then sequence, the order that the date-suppression logic in the loop depends
                ' on.
                glbSQL = glbSQL &
                          " AND cdUnidadeGestora = " & snpRelatorio.Item("cdUnidadeGestora").Value &
                          " ORDER BY dtMovimento, nrSequencia"
            Else
                glbSQL = "SELECT DtMovimento, nrSequencia,"
                ' Here types 472/473 are tested first and give cdReceita. Next, types 445, 446,
                ' 453 or 454 with history 455, 456, 530, 543 or 544 give cdContrapartida, and
                ' everything else gives cdContaContabil.
                glbSQL = glbSQL &
                       " IIF(cdTipoMovimento = 472 OR cdTipoMovimento = 473,cdReceita,iif(((cdTipoMovimento = 445 or cdTipoMovimento = 446 or cdTipoMovimento = 453 or cdTipoMovimento = 454) AND (cdHistoricoSistema = 455 OR cdHistoricoSistema = 456 OR cdHistoricoSistema = 530 OR cdHistoricoSistema = 543 OR cdHistoricoSistema = 544)), cdContrapartida,cdContaContabil)) as ContraPartida,"

                glbSQL = glbSQL &
                         " vlMovimento, nrComplHistorico, cdHistoricoSistema, cdHistoricoPadrao, " &
                         " cdTipoMovimento, cdReceita, nrDocumentoPagto, dtDocumento, cdUnidadeGestora" &
                         " FROM MovimentoRestos"
                ' Adds the sub-commitment sequence from the report row as a filter, so only that
                ' sub-commitment's movements are listed.
                glbSQL = glbSQL &
                          " WHERE idEmpenho = 1 And dtAnoEmissao = " & snpRelatorio.Item("AnoEmissao").Value &
                          " AND nrEmpenho = '" & snpRelatorio.Item("Empenho").Value & "'" &
                          " AND nrSequenciaSubempenho = " & snpRelatorio.Item("nrSubempenho").Value
                If glbUFPrefeitura = "RS" Then
                    ':::Não imprimir no Relatório 2004 os valores anteriores a 2004, pois segundo a equipe do RS, relação editada anteriormente e gravadas no banco
                    '+++ deveriam ser consideradas, e não seria correto alterar posições existentes.
                    glbSQL = glbSQL & " AND Year(MovimentoRestos.dtMovimento) > 2003"
                End If

                'Não exibir consolidação de reversão contábil
                glbSQL = glbSQL & " AND NOT (cdTipoMovimento IN (464,465))"

                glbSQL = glbSQL &
                          " AND cdUnidadeGestora = " & snpRelatorio.Item("cdUnidadeGestora").Value &
                          " ORDER BY dtMovimento, nrSequencia"
            End If

            ' If the recordset cannot be opened, the method returns and nothing is printed.
            If Not supCreateRecordSet(glbSQL, 0,
                    glbDatabaseMvto, glbDatabaseMvtoODBC, DBConst.dbOpenDynaset,
                    glbPlataforma, snpMovimentoRestos) Then
                Exit Sub
            End If
            If Not snpMovimentoRestos.EOF Then
                ' With fewer than 5 lines left, a new page is started and no header is printed
                ' here. The header block at the top of the loop prints it when glbSaltouPagina is
                ' set.
                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                Else
                    ' The unit label goes at column 2 and the unit name at column 19, taken from
                    ' the first movement row.
                    supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                    supMontaLinha(locLinha, funBuscaUG(snpMovimentoRestos.Item("cdUnidadeGestora").Value, False, ""), 50, "E", 19)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha("------------------------------------------------- Movimentação de Exercícios Anteriores --------------------------------------------", "")
                    ' When entries are numbered, the header adds an Nro. column that matches the
                    ' sequence printed at column 1 in the loop.
                    If locidNumeraLancamento = "S" Then
                        supImprimeLinha("   Nro. Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor", "<N>")
                    Else
                        supImprimeLinha("        Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor", "<N>")
                    End If
                    supImprimeLinha("", "")
                End If
            End If

            Do While Not snpMovimentoRestos.EOF

                ' A cancelled report stops the loop, but the recordset is still closed after it.
                If glbRelatorioCancelado Then Exit Do
                ' Reprints the unit and column headers after a page break, with the same layout as
                ' the block above the loop.
                If glbSaltouPagina Then
                    supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                    supMontaLinha(locLinha, funBuscaUG(snpMovimentoRestos.Item("cdUnidadeGestora").Value, False, ""), 50, "E", 19)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha("------------------------------------------------- Movimentação de Exercícios Anteriores --------------------------------------------", "")
                    If locidNumeraLancamento = "S" Then
                        supImprimeLinha("   Nro. Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor", "<N>")
                    Else
                        supImprimeLinha("        Data     Historico                 Nº e Data do Documento                     Contrapartida                            Valor", "<N>")
                    End If
                    supImprimeLinha("", "")
                End If

                If locidNumeraLancamento = "S" Then
                    supMontaLinha(locLinha, snpMovimentoRestos.Item("nrSequencia").Value, 7, "D", 1)
                End If
                ' A date is printed only when the day or month differs from the last printed date;
                ' the year is not compared. Example: rows on 10.03, 10.03 and 11.03 show the date
                ' on the first and third rows only.
                If locDtMovimento > #1/1/1900# Then
                    If VB6Methods.Format6(snpMovimentoRestos.Item("dtMovimento").Value, "dd", 0, 0) <> VB6Methods.Format6(locDtMovimento, "dd", 0, 0) Or
                        VB6Methods.Format6(snpMovimentoRestos.Item("dtMovimento").Value, "mm", 0, 0) <> VB6Methods.Format6(locDtMovimento, "mm", 0, 0) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpMovimentoRestos.Item("dtMovimento").Value, "dd.mm.yy", 0, 0), 8, "E", 9)
                        locDtMovimento = snpMovimentoRestos.Item("dtMovimento").Value
                    End If
                Else
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimentoRestos.Item("dtMovimento").Value, "dd.mm.yy", 0, 0), 8, "E", 9)
                    locDtMovimento = snpMovimentoRestos.Item("dtMovimento").Value
                End If

                ' Only when type, system history and standard history all match (453/454, 536/537,
                ' 576/577) is the standard history code used for the text. Otherwise the system
                ' history code is used. Either text is cut to 25 characters at column 18.
                If (InInt(snpMovimentoRestos.Item("cdTipoMovimento").Value, "453,454") And
                    InInt(snpMovimentoRestos.Item("cdhistoricosistema").Value, "536,537") And
                    InInt(snpMovimentoRestos.Item("cdHistoricoPadrao").Value, "576,577")) Then

                    supMontaLinha(locLinha, Mid(funBuscaHistoricoPadrao(snpMovimentoRestos.Item("cdHistoricoPadrao").Value, False),
                                1, 25), 25, "E", 18)
                Else
                    supMontaLinha(locLinha, Mid(funBuscaHistoricoPadrao(snpMovimentoRestos.Item("cdhistoricosistema").Value, False),
                                1, 25), 25, "E", 18)
                End If

                ' A counterpart of zero or less leaves its column blank.
                If snpMovimentoRestos.Item("ContraPartida").Value > 0 Then
                    supMontaLinha(locLinha, snpMovimentoRestos.Item("ContraPartida").Value, 5, "D", 87)
                End If

                supMontaLinha(locLinha, VB6Methods.Format6(snpMovimentoRestos.Item("vlMovimento").Value, "#####,###,###,##0.00", 0, 0), 19, "D", 114)
                ' A zero payment document number is not printed.
                If snpMovimentoRestos.Item("nrDocumentoPagto").Value <> 0 Then
                    supMontaLinha(locLinha, snpMovimentoRestos.Item("nrDocumentoPagto").Value, 9, "D", 44)
                End If


                ' The document date always goes at column 57. With a document number it reads as
                ' "de date" after the number, and without one "Documento de" fills the number's
                ' column instead.
                If Not IsNull(snpMovimentoRestos.Item("dtDocumento").Value) Then
                    If snpMovimentoRestos.Item("nrDocumentoPagto").Value <> 0 Then
                        supMontaLinha(locLinha, "de", 2, "E", 54)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpMovimentoRestos.Item("dtDocumento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 57)
                    Else
                        supMontaLinha(locLinha, "Documento de ", 13, "E", 44)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpMovimentoRestos.Item("dtDocumento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 57)
                    End If
                End If

                supImprimeLinha(locLinha, "")

                snpMovimentoRestos.MoveNext()
            Loop
            snpMovimentoRestos.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only fills glbSQL; running the query is left to the caller. The zero amounts and the aliases
    ''' (AnoEmissao, Empenho, nrSubempenho) give the result the column names that
    ''' ListaMovimentoRestos reads from snpRelatorio.
    ''' </summary>
    Private Sub subMontaSubempenhoRestosPago()
        glbSQL = "SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao AS AnoEmissao,"
        glbSQL = glbSQL & " Empenho.nrEmpenho AS Empenho,"
        glbSQL = glbSQL & " SubempenhoRestosPago.dtEmissaoSubempenho AS dtEmissao,"
        glbSQL = glbSQL & " cdTipoLicitacao, nrLicitacao, nrSolicitacao, dtAnoProcessoCompra, nrProcessoCompra,"
        glbSQL = glbSQL & " cdFornecedor AS cdCredor, 0 as vlEmpenhado, 0 as vlLiquidado, 0 as vlAnulado, 0 as vlPago,"
        glbSQL = glbSQL & " cdCatEmpenho, dtConvenio as dtAnoConvenio, nrContrato, null as dtPrestacaoContas,"
        glbSQL = glbSQL & " cdOrgaoRestos, cdUnidadeRestos, cdObjetoDespesa, cdFuncaoRestos,"
        glbSQL = glbSQL & " cdProgramaRestos, cdSubProgramaRestos, cdProjetoAtividadeRestos,"
        glbSQL = glbSQL & " cdCategoriaRestos, idPortaria42Restos, cdFonteRecurso"
        glbSQL = glbSQL & ", nrSequenciaSubempenho AS nrSubempenho,"
        glbSQL = glbSQL & " dtEmissaoSubempenho AS EmissaoSubempenho,"
        glbSQL = glbSQL & " cdDepartamentoRestos, cdAplicacao, dtAnoLicitacao, dtHomologacao, dtAnoContrato, nrContratoSuperior, "
        glbSQL = glbSQL & " cdConvenio, nrConvenioSuperior, 0 AS vlReserva "
        glbSQL = glbSQL & " FROM Empenho, SubempenhoRestosPago"
        glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & Val(mskdtAno.Text)
        ' Left-pads the typed number with zeros to six characters and doubles any single quote.
        ' Example: "123" becomes '000123'.
        glbSQL = glbSQL & " AND Empenho.nrEmpenho ='" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
        glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = SubempenhoRestosPago.dtAnoEmissao"
        glbSQL = glbSQL & " AND Empenho.nrEmpenho = SubempenhoRestosPago.nrEmpenho"
        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = SubempenhoRestosPago.cdUnidadeGestora"
        ' Val turns non-numeric sub-commitment text into 0.
        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
        ' Unless the unit group is consolidated, the commitment's management unit must belong to
        ' the current group.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
    End Sub

    ''' <summary>
    ''' Returns the description that FugObterDescricaoCaracteristicaPeculiar gives for the code,
    ''' without changing it.
    ''' </summary>
    Private Function funBuscaCaracteristicaPeculiar(parCaracteristicaPeculiar As Integer) As String
        funBuscaCaracteristicaPeculiar = FugObterDescricaoCaracteristicaPeculiar(parCaracteristicaPeculiar)
    End Function

End Class
