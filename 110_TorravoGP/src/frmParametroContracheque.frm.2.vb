' When the report-code field loses focus, the code is checked and the matching
' ContraChequeRelatorio row is loaded into the form. The two message captions are then filled from
' Texto, and the field-position rows from ContraChequeRelatorioCampo are appended to a front array
' or a back array. The handler works on state shared across the partial class: the recordsets
' snpParametroContraCheque and snpPosicaoCampo, the flag locRegistroExiste, the arrays
' TabPosicaoCampo and TabPosicaoCampoVerso, and the button bar. The order is fixed: validate, call
' subMoveCampoContracheque, load the header, look up the messages, load the field positions, then
' set visibility from the selected contracheque type. Any exception goes to supTrataErro.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class frmParametroContracheque
    Inherits frmBase

    '**** Definições de VARRIAVEIS para a rotina.

    Private Sub mskcdRelatorio_Leave() Handles mskcdRelatorio.Leave

        ' A single local recordset serves both Texto lookups below, the general message first and
        ' the birthday message second.
        Dim snpMensagem As DAORecordset = Nothing

        Try
            ' A failed validation leaves every control and array as it was, because nothing has
            ' been read yet.
            If Not supValidaCampo(mskcdRelatorio) Then Exit Sub

            ' An empty code also exits at this point, so subMoveCampoContracheque and the queries
            ' run only when a code has been typed.
            If Not supCampoPreenchido(mskcdRelatorio) Then Exit Sub
            ' This call runs after validation and before any database read, so whatever it sets
            ' can then be replaced by the loaded values.
            subMoveCampoContracheque()

            '*** Abre os dados no Banco de Dados
            If supCreateRecordset("SELECT * FROM ContraChequeRelatorio WHERE " & _
                                  "cdRelatorio = " & Val(mskcdRelatorio.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.tpForwardOnly, glbPlataforma, _
                                  snpParametroContraCheque) = 0 Then
                ' A zero return from supCreateRecordset stops the whole load. Val turns the typed
                ' code into a number, so "007" queries cdRelatorio = 7, and non-numeric text
                ' queries 0.
                Exit Sub
            End If

            ' The flag becomes True only after every header column has been copied without error.
            ' If the load stops or throws partway through, it stays False.
            locRegistroExiste = False

            ' Whether saving is allowed comes from the permission check and does not depend on the
            ' record existing. The same check runs again once loading finishes.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me, False, False)

            '**** O relatorio ja existe ou nao
            If Not snpParametroContraCheque.EOF Then
                ' Copy is enabled only when an existing report was found. The Else branch turns it
                ' off for a new code.
                sbbButtonBar.Buttons.Item("Cópia").Enabled = True

                '**** CAMPOS PRINCIPAL DO REGISTRO
                '*** Carrega o registro.
                txtnmRelatorio.Text = snpParametroContraCheque("nmRelatorio").Value
                msknrLinhaCcheque.Text = CStr(snpParametroContraCheque("nrLinhaRelatorio").Value)
                msknrColunaCcheque.Text = CStr(snpParametroContraCheque("nrColunaRelatorio").Value)
                msknrOcorrContracheque.Text = CStr(snpParametroContraCheque("nrOcorrenciaRelatorio").Value)
                ' A null vertical count is shown as "2". The other nullable columns below fall
                ' back to "0" or to an empty string.
                mskNrContrachequePagina.Text = If(IsNull(snpParametroContraCheque("nrCCVertical").Value), "2", CStr(snpParametroContraCheque("nrCCVertical").Value))
                msknrLinhaEntreCCheque.Text = CStr(snpParametroContraCheque("nrLinhaEntreRelatorio").Value)
                msknrLinhaEntreCChequeVerso.Text = If(IsNull(snpParametroContraCheque("nrLinhaEntreRelatorioVerso").Value), "0", CStr(snpParametroContraCheque("nrLinhaEntreRelatorioVerso").Value))
                msknrColunaEntreCcheque.Text = CStr(snpParametroContraCheque("nrColunaEntreRelatorio").Value)
                ' A null copy count gives an empty field, and Val then reads it as 0, so the via
                ' options further down stay disabled.
                mskNumeroVias.Text = If(IsNull(snpParametroContraCheque("nrVias").Value), "", CStr(snpParametroContraCheque("nrVias").Value))
                ' An empty message code here makes the Texto lookup below skip this message, and
                ' its caption keeps whatever it held before.
                mskcdMensagemGeral.Text = If(IsNull(snpParametroContraCheque("cdMensagemGeral").Value), "", CStr(snpParametroContraCheque("cdMensagemGeral").Value))
                mskcdMensagemAni.Text = If(IsNull(snpParametroContraCheque("cdMensagemAniversario").Value), "", CStr(snpParametroContraCheque("cdMensagemAniversario").Value))

                mskLinhasInicioFrente.Text = If(IsNull(snpParametroContraCheque("nrLinhaInicioFrente").Value), "0", CStr(snpParametroContraCheque("nrLinhaInicioFrente").Value))
                mskLinhasInicioVerso.Text = If(IsNull(snpParametroContraCheque("nrLinhaInicioVerso").Value), "0", CStr(snpParametroContraCheque("nrLinhaInicioVerso").Value))

                ' The via-position options are enabled only when both occurrences and copies are
                ' above one. For example, 2 occurrences and 3 copies enables them, while 1
                ' occurrence and 3 copies disables them. Disabling does not hide them; visibility
                ' is settled again in the final Select.
                If Val(msknrOcorrContracheque.Text) > 1 And Val(mskNumeroVias.Text) > 1 Then
                    optViaAbaixo.Visible = True
                    optViaLado.Visible = True
                    optViaAbaixo.Enabled = True
                    optViaLado.Enabled = True
                Else
                    optViaAbaixo.Enabled = False
                    optViaLado.Enabled = False
                End If

                ' A null inViaAbaixo is treated like True, so "below" is selected by default.
                If IsNull(snpParametroContraCheque("inViaAbaixo").Value) Then
                    optViaAbaixo.Value = True
                    optViaLado.Value = False
                Else
                    If snpParametroContraCheque("inViaAbaixo").Value Then
                        optViaAbaixo.Value = True
                        optViaLado.Value = False
                    Else
                        optViaAbaixo.Value = False
                        optViaLado.Value = True
                    End If
                End If

                ' Print-type codes 0 and 6 both select list entry 0, and any other value selects
                ' entry 1. For example, code 3 selects 1.
                If Val(snpParametroContraCheque("cdTipoImpressao").Value) = 0 Then
                    cboTipoImpressao.ListIndex = 0
                ElseIf Val(snpParametroContraCheque("cdTipoImpressao").Value) = 6 Then
                    cboTipoImpressao.ListIndex = 0
                Else
                    cboTipoImpressao.ListIndex = 1
                End If

                ' Stored codes S, P, L, 3 and 4 map to list entries 0 to 4 in that order. A null
                ' or unrecognised code falls back to 0. This ListIndex later decides which
                ' controls are shown.
                If IsNull(snpParametroContraCheque("idTipoContracheque").Value) Then
                    cboTipoContracheque.ListIndex = 0
                Else
                    Select Case CStr(snpParametroContraCheque("idTipoContracheque").Value)
                        Case "S"
                            cboTipoContracheque.ListIndex = 0
                        Case "P"
                            cboTipoContracheque.ListIndex = 1
                        Case "L"
                            cboTipoContracheque.ListIndex = 2
                        Case "3"
                            cboTipoContracheque.ListIndex = 3
                        Case "4"
                            cboTipoContracheque.ListIndex = 4
                        Case Else
                            cboTipoContracheque.ListIndex = 0
                    End Select
                End If

                ' The image path is trimmed, so padded database text does not carry trailing
                ' spaces into the field.
                txtFigura.Text = If(IsNull(snpParametroContraCheque("dsCaminhoFigura").Value), "", Trim(CStr(snpParametroContraCheque("dsCaminhoFigura").Value)))
                ' A null flag means unchecked. Any other value is converted to an integer and used
                ' directly as the checkbox state.
                If IsNull(snpParametroContraCheque("inInverteVerso").Value) Then
                    chkInverteVerso.Value = VBRUN.CheckBoxConstants.vbUnchecked
                Else
                    chkInverteVerso.Value = CType(CInt(snpParametroContraCheque("inInverteVerso").Value), VBRUN.CheckBoxConstants)
                End If

                locRegistroExiste = True

                ' Delete is enabled only here, from the permission check, after an existing record
                ' has fully loaded.
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me, False, False)
            Else
                sbbButtonBar.Buttons.Item("Cópia").Enabled = False
            End If

            ' This lookup also runs when no report was found, using whatever code the field
            ' already held.
            If mskcdMensagemGeral.Text <> "" Then
                If supCreateRecordset("Select * from Texto where cdTexto = " & Val(mskcdMensagemGeral.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.tpForwardOnly, glbPlataforma, _
                                      snpMensagem) = 0 Then
                    ' Leaving here also skips loading the field positions and the enabling steps
                    ' at the end.
                    Exit Sub
                End If
                If Not snpMensagem.EOF Then
                    ' If the text code has no row, the caption keeps its previous value.
                    lblMensagemGeral.Caption = snpMensagem("NmTexto").Value
                End If
                ' The recordset is closed here because the same variable is reused for the
                ' birthday message.
                snpMensagem.Close()
            End If

            If mskcdMensagemAni.Text <> "" Then
                If supCreateRecordset("Select * from Texto where cdTexto = " & Val(mskcdMensagemAni.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.tpForwardOnly, glbPlataforma, _
                                      snpMensagem) = 0 Then
                    Exit Sub
                End If
                If Not snpMensagem.EOF Then
                    ' The same rules apply as for the general message: the caption changes only
                    ' when a Texto row exists.
                    lblMensagemAniversario.Caption = snpMensagem("NmTexto").Value
                End If
            End If

            ' Rows come sorted by record type, then line, then column. Each array therefore
            ' receives its fields in reading order, line by line, left to right.
            If supCreateRecordset("SELECT * FROM ContraChequeRelatorioCampo " & _
                                  " where " & _
                                  " ContraChequeRelatorioCampo.cdRelatorio=" & Val(mskcdRelatorio.Text) & _
                                  " ORDER BY ContraChequeRelatorioCampo.cdTipoRegistro, ContraChequeRelatorioCampo.nrLinha, ContraChequeRelatorioCampo.nrColuna", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.tpForwardOnly, glbPlataforma, _
                                  snpPosicaoCampo) = 0 Then
                Exit Sub
            End If

            If Not snpPosicaoCampo.EOF Then
                While Not snpPosicaoCampo.EOF
                    ' Only cdTipoRegistro 1 goes to the front array. Any other value, including 2,
                    ' goes to the back array.
                    If CInt(snpPosicaoCampo("cdTipoRegistro").Value) = 1 Then
                        ' The array grows by one while keeping its existing entries, and the new
                        ' last slot is filled. For example, an upper bound of 4 becomes 5 and
                        ' element 5 receives this row. Entries already present before this load
                        ' are kept by the Preserve.
                        ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nmTabela = If(IsNull(snpPosicaoCampo("nmTabela").Value), "", CStr(snpPosicaoCampo("nmTabela").Value))
                        ' Most numeric columns are assigned straight from the recordset, so their
                        ' null handling depends on the structure field types. Only the text
                        ' columns get an explicit empty-string default.
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrRepeticoes = snpPosicaoCampo("nrRepeticoes").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdVerbaEspecifica = snpPosicaoCampo("cdVerba").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoVerba = snpPosicaoCampo("cdTipoVerba").Value
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsCaracterInutil = If(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), _
                                                                                        "", CStr(snpPosicaoCampo("dsCaracterInutilizacao").Value))
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).idUltimoCcheque = If(IsNull(snpPosicaoCampo("idImpressao").Value), "", _
                                                                                       CStr(snpPosicaoCampo("idImpressao").Value))
                        TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsNiveisFaixaSalarial = If(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", _
                                                                                             CStr(snpPosicaoCampo("dsNiveisFaixaSalarial").Value))
                        ' The front layout is rebuilt once for each appended front row, so it
                        ' always reflects the array up to the current row.
                        subMontaLayOut(0)
                    Else
                        ' This is the same append-and-fill pattern as the front branch, applied to
                        ' the back-side array.
                        ReDim Preserve TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1) + 1)
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nmTabela = If(IsNull(snpPosicaoCampo("nmTabela").Value), "", CStr(snpPosicaoCampo("nmTabela").Value))
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrRepeticoes = snpPosicaoCampo("nrRepeticoes").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).cdVerbaEspecifica = snpPosicaoCampo("cdVerba").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).cdTipoVerba = snpPosicaoCampo("cdTipoVerba").Value
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).dsCaracterInutil = If(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), _
                                                                                        "", CStr(snpPosicaoCampo("dsCaracterInutilizacao").Value))
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).idUltimoCcheque = If(IsNull(snpPosicaoCampo("idImpressao").Value), "", _
                                                                                       CStr(snpPosicaoCampo("idImpressao").Value))
                        TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).dsNiveisFaixaSalarial = If(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", _
                                                                                             CStr(snpPosicaoCampo("dsNiveisFaixaSalarial").Value))
                        ' The back layout is rebuilt once for each appended back row.
                        subMontaLayOutVerso(0)
                    End If
                    ' Without this step the loop would never reach EOF.
                    snpPosicaoCampo.MoveNext()
                End While
            End If
            ' The field-position recordset is closed whether or not it returned any rows.
            snpPosicaoCampo.Close()

            ' After a successful load the code field is locked, so this handler cannot reload a
            ' different code over the current one.
            mskcdRelatorio.Enabled = False
            ' The save permission is checked again once loading is complete.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me, False, False)
            ' This is enabled here but may be turned off again by the Case Else below.
            sbbButtonBar.Buttons.Item("Troca Layout").Enabled = True
            mskNrContrachequePagina.Enabled = True
            supVoltaCampo(txtnmRelatorio)
            EscondeBarraDeCampos()

            ' Entry 2 shows the back-side spacing and start-row fields and hides columns,
            ' occurrences, copies, image and print type. Entries 3 and 4 do the same but also show
            ' column spacing and occurrences. Every other entry (0, 1) hides the back-side fields,
            ' disables Troca Layout, and shows copies, image and print type.
            Select Case cboTipoContracheque.ListIndex
                Case 2
                    sbbButtonBar.Buttons.Item("Troca Layout").Enabled = True
                    mskNrContrachequePagina.Visible = True
                    msknrLinhaEntreCChequeVerso.Visible = True
                    mskLinhasInicioFrente.Visible = True
                    mskLinhasInicioVerso.Visible = True
                    msknrColunaEntreCcheque.Visible = False
                    msknrOcorrContracheque.Visible = False
                    chkInverteVerso.Visible = False
                    mskNumeroVias.Visible = False
                    txtFigura.Visible = False
                    cboTipoImpressao.Visible = False
                    lblTipoImpressao.Visible = False
                    optViaAbaixo.Visible = False
                    optViaLado.Visible = False
                Case 3
                    sbbButtonBar.Buttons.Item("Troca Layout").Enabled = True
                    mskNrContrachequePagina.Visible = True
                    msknrLinhaEntreCChequeVerso.Visible = True
                    mskLinhasInicioFrente.Visible = True
                    mskLinhasInicioVerso.Visible = True
                    msknrColunaEntreCcheque.Visible = True
                    msknrOcorrContracheque.Visible = True
                    chkInverteVerso.Visible = False
                    mskNumeroVias.Visible = False
                    txtFigura.Visible = False
                    cboTipoImpressao.Visible = False
                    lblTipoImpressao.Visible = False
                    optViaAbaixo.Visible = False
                    optViaLado.Visible = False
                Case 4
                    sbbButtonBar.Buttons.Item("Troca Layout").Enabled = True
                    mskNrContrachequePagina.Visible = True
                    msknrLinhaEntreCChequeVerso.Visible = True
                    mskLinhasInicioFrente.Visible = True
                    mskLinhasInicioVerso.Visible = True
                    msknrColunaEntreCcheque.Visible = True
                    msknrOcorrContracheque.Visible = True
                    chkInverteVerso.Visible = False
                    mskNumeroVias.Visible = False
                    txtFigura.Visible = False
                    cboTipoImpressao.Visible = False
                    lblTipoImpressao.Visible = False
                    optViaAbaixo.Visible = False
                    optViaLado.Visible = False
                Case Else
                    ' For single-sided types the layout-switch button stays disabled, even though
                    ' it was enabled just above.
                    sbbButtonBar.Buttons.Item("Troca Layout").Enabled = False
                    mskNrContrachequePagina.Visible = False
                    msknrLinhaEntreCChequeVerso.Visible = False
                    mskLinhasInicioFrente.Visible = False
                    mskLinhasInicioVerso.Visible = False
                    msknrColunaEntreCcheque.Visible = True
                    msknrOcorrContracheque.Visible = True
                    chkInverteVerso.Visible = False
                    mskNumeroVias.Visible = True
                    txtFigura.Visible = True
                    cboTipoImpressao.Visible = True
                    lblTipoImpressao.Visible = True
                    ' The via options become visible only when both counts exceed one. Otherwise
                    ' their visibility is left as earlier steps set it.
                    If Val(msknrOcorrContracheque.Text) > 1 And Val(mskNumeroVias.Text) > 1 Then
                        optViaAbaixo.Visible = True
                        optViaLado.Visible = True
                    End If
            End Select
            ' The focus call is repeated after the visibility changes, which may have shown or
            ' hidden controls around the name field.
            supVoltaCampo(txtnmRelatorio)

        Catch ex As Exception
            ' Any exception in the load lands here with Err. When that happens, locRegistroExiste
            ' may still be False and the arrays may be partly filled.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
