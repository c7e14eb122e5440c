' Collects filter values (management unit, bank, agency, activity, creditor range, ordering) and
' prints creditor reports through the text report routines. ImprimeTabela builds the report
' parameter string, publishes the signers, starts the report, picks one body routine from
' txtTipoOpcao and chkCredorSaldo, then prints the closing sections and finishes the report.
' ImprimeRelCadReduzida walks snpRelatorio from its current position and runs one
' ContaCorrenteFornecedor query per creditor, filtered by the bank and agency fields. The Leave
' handlers check each field as focus leaves it and fill the description labels. mskcdUG_Leave also
' sets locidFormaContabilizacao and locCdUG, which the rest of the form shares. In the bank and
' agency fields 9999 skips the lookup and the query filter, and UG codes of 9000 or more switch
' both the header and the data rows to the layout that includes a UG column.
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support

Partial Public Class frmRelacaoFornecedor
    Inherits SUControls.SUForm

#Region "Declarações de Variáveis"

#End Region

#Region "Rotinas do Formulário"

    ''' <summary>
    ''' Prints one creditor per snpRelatorio record: optional header, one 132-character data line,
    ''' then one line per matching bank account, or a single line when there are none.
    ''' </summary>
    Private Sub ImprimeRelCadReduzida()

        Do While Not snpRelatorio.EOF
            ' Cancellation is checked once per creditor, so the creditor being printed finishes
            ' first; ImprimeTabela still prints the footer afterwards.
            If glbRelatorioCancelado Then Exit Do

            'Controle de quebra de página em casa de salto
            If glbLinhasRestantes < 5 Then
                supNovaPagina()
                glbSaltouPagina = True
            End If

            If glbSaltouPagina Then
                '**** Monta Cabeçalho do Relatório ****

                locLinha = String6(132, " ")
                supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")

                ' This uses the same 9000 split as the data rows below, so headings and data
                ' columns stay aligned; editing a padded literal shifts the heading against the
                ' data.
                If Val(mskcdUG.Text) >= 9000 Then
                    locLinha = "                                                                      "
                    locLinha = locLinha & " UG           "
                    supImprimeLinha(locLinha, "<N>")

                    locLinha = "Credor Nome                                                  "
                    locLinha = locLinha & "                                           "
                    locLinha = locLinha & "                  "
                    locLinha = locLinha & "                    "
                    locLinha = locLinha & "              "
                    locLinha = locLinha & "Conta Corrente"
                    supImprimeLinha(locLinha, "<N>")

                    locLinha = "                                                                      "
                    locLinha = locLinha & "                          "
                    locLinha = locLinha & "                                "
                    locLinha = locLinha & "            "
                    locLinha = locLinha & "                                  "
                    ' This literal contains a tab character between the words, not only spaces.
                    locLinha = locLinha & "   Banco	 Agência DG Numero   DG"
                    supImprimeLinha(locLinha, "<N>")

                Else
                    locLinha = ""
                    locLinha = "Credor Nome                                                  "
                    locLinha = locLinha & "                       "
                    locLinha = locLinha & " Conta Corrente"
                    supImprimeLinha(locLinha, "<N>")

                    locLinha = "                    "
                    locLinha = locLinha & "                              "
                    locLinha = locLinha & "                           "
                    locLinha = locLinha & "  Banco Agência DG  Conta Corrente DG"
                    supImprimeLinha(locLinha, "<N>")

                End If
                supImprimeLinha(locLinha, "")

            End If


            ' A fresh 132-space line for each creditor, so values from the previous creditor are
            ' not carried over.
            locLinha = String6(132, " ")

            If Val(mskcdUG.Text) >= 9000 Then
                ' The UG code is zero-padded to four digits, e.g. 12 prints as "0012".
                supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "0000"), 4, "D", 1)
                supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 6)

                supMontaLinha(locLinha, Mid(snpRelatorio("nmFornecedor").Value, 1, 50), 50, "E", 12)

                ' idTipoFornecedor picks the document column: 1 gives an 11-digit masked number
                ' (1234567 becomes "00001234567", then "000.012.345-67"), 2 a 14-digit mask, 3 or
                ' 4 the first 18 characters of nrInscricaoEstadual, 14 to 19 a fixed label plus
                ' nrInscricaoEstadual further right, and any other type the raw nrCGCCPF with zero
                ' shown as a space.
                If snpRelatorio("idTipoFornecedor").Value = 1 Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio("nrCGCCPF").Value), "", Format6(snpRelatorio("nrCGCCPF").Value, "00000000000")), "&&&.&&&.&&&-&&"), 14, "E", 63)
                ElseIf snpRelatorio("idTipoFornecedor").Value = 2 Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio("nrCGCCPF").Value), "", Format6(snpRelatorio("nrCGCCPF").Value, "00000000000000")), "&&.&&&.&&&/&&&&-&&"), 18, "E", 63)
                ElseIf snpRelatorio("idTipoFornecedor").Value = 3 Or snpRelatorio("idTipoFornecedor").Value = 4 Then
                    supMontaLinha(locLinha, If(IsNull(snpRelatorio("nrInscricaoEstadual").Value), "", Strings.Left(snpRelatorio("nrInscricaoEstadual").Value, 18)), 18, "E", 63)
                ElseIf snpRelatorio("idTipoFornecedor").Value > 13 And snpRelatorio("idTipoFornecedor").Value < 20 Then
                    supMontaLinha(locLinha, "Inscrição Genérica", 18, "E", 63)
                    supMontaLinha(locLinha, snpRelatorio("nrInscricaoEstadual").Value, 20, "E", 83)

                Else
                    supMontaLinha(locLinha, If(IsNull(snpRelatorio("nrCGCCPF").Value), "", If(snpRelatorio("nrCGCCPF").Value = 0, " ", snpRelatorio("nrCGCCPF").Value)), 14, "E", 63)
                End If
                ' The phone is written only for types below 14, so rows of types 14 to 19 keep
                ' that area for the inscription text; appending "" turns a null phone into an
                ' empty string before Left.
                If snpRelatorio("idTipoFornecedor").Value < 14 Then
                    supMontaLinha(locLinha, Strings.Left(snpRelatorio("nrTelefone").Value & "", 16) & " ", 16, "E", 82)
                End If
            Else
                ' The layout for UG codes below 9000 has no UG column and starts the code, name,
                ' document and phone columns further left (2, 8, 60, 80).
                supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 2)

                supMontaLinha(locLinha, Mid(snpRelatorio("nmFornecedor").Value, 1, 50), 50, "E", 8)

                If snpRelatorio("idTipoFornecedor").Value = 1 Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio("nrCGCCPF").Value), "", Format6(snpRelatorio("nrCGCCPF").Value, "00000000000")), "&&&.&&&.&&&-&&"), 14, "E", 60)
                ElseIf snpRelatorio("idTipoFornecedor").Value = 2 Then
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio("nrCGCCPF").Value), "", Format6(snpRelatorio("nrCGCCPF").Value, "00000000000000")), "&&.&&&.&&&/&&&&-&&"), 18, "E", 60)
                ElseIf snpRelatorio("idTipoFornecedor").Value = 3 Or snpRelatorio("idTipoFornecedor").Value = 4 Then
                    supMontaLinha(locLinha, If(IsNull(snpRelatorio("nrInscricaoEstadual").Value), "", Strings.Left(snpRelatorio("nrInscricaoEstadual").Value, 18)), 18, "E", 60)
                ElseIf snpRelatorio("idTipoFornecedor").Value > 13 And snpRelatorio("idTipoFornecedor").Value < 20 Then
                    supMontaLinha(locLinha, "Inscrição Genérica", 18, "E", 60)
                    supMontaLinha(locLinha, snpRelatorio("nrInscricaoEstadual").Value, 20, "E", 80)

                Else
                    supMontaLinha(locLinha, If(IsNull(snpRelatorio("nrCGCCPF").Value), "", If(snpRelatorio("nrCGCCPF").Value = 0, " ", snpRelatorio("nrCGCCPF").Value)), 14, "E", 60)
                End If
                If snpRelatorio("idTipoFornecedor").Value < 14 Then
                    supMontaLinha(locLinha, Strings.Left(snpRelatorio("nrTelefone").Value & "", 16), 16, "E", 80)
                End If
            End If

            ' Accounts are read for the creditor and management unit of the current snpRelatorio
            ' record, with the values placed straight into the SQL text.
            glbSQL = "SELECT * FROM ContaCorrenteFornecedor"
            glbSQL = glbSQL & " WHERE " & _
                  "cdFornecedor = " & snpRelatorio("cdFornecedor").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value

            ' 9999 in the bank field drops the bank filter and the agency filter together; the
            ' agency filter applies only under a specific bank, e.g. bank 1 with agency 9999 adds
            ' only "cdBanco = 1".
            If Val(mskcdBanco.Text) <> 9999 Then
                glbSQL = glbSQL & " AND cdBanco = " & Val(mskcdBanco.Text)
                If Val(mskcdAgencia.Text) <> 9999 Then
                    glbSQL = glbSQL & " AND cdAgencia = " & Val(mskcdAgencia.Text)
                End If
            End If

            ' If the query fails, the cursor is restored and the loop ends early, so the remaining
            ' creditors are not printed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, ModSUSQL.defSnapShot, glbPlataforma, snpContaCorrenteFornecedor) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                'Error Handler
                Exit Sub
            End If

            ' Account columns are written into the same locLinha that holds the creditor data, so
            ' each account line repeats the creditor columns.
            If Not snpContaCorrenteFornecedor.EOF Then
                Do While Not snpContaCorrenteFornecedor.EOF
                    ' Bank columns are written only for accounts whose cdBanco is above zero.
                    If snpContaCorrenteFornecedor("cdBanco").Value > 0 Then

                        supMontaLinha(locLinha, snpContaCorrenteFornecedor("cdBanco").Value, 4, "D", 99)
                        supMontaLinha(locLinha, snpContaCorrenteFornecedor("cdAgencia").Value, 4, "D", 107)
                        ' The hyphen and check digit are added only when the trimmed digit field
                        ' is not blank.
                        If Trim(snpContaCorrenteFornecedor("dgAgencia").Value) <> "" Then
                            supMontaLinha(locLinha, "-", 1, "E", 111)
                            supMontaLinha(locLinha, snpContaCorrenteFornecedor("dgAgencia").Value, 2, "E", 112)
                        End If
                        supMontaLinha(locLinha, snpContaCorrenteFornecedor("cdContaCorrente").Value, 12, "D", 118)
                        If Trim(snpContaCorrenteFornecedor("dgContaCorrente").Value) <> "" Then
                            supMontaLinha(locLinha, "-", 1, "E", 130)
                            supMontaLinha(locLinha, snpContaCorrenteFornecedor("dgContaCorrente").Value, 2, "E", 131)
                        End If

                    End If
                    supImprimeLinha(locLinha, "")
                    snpContaCorrenteFornecedor.MoveNext()
                Loop
            Else
                ' A creditor with no matching account still prints its data line.
                supImprimeLinha(locLinha, "")
            End If
            ' The account recordset is reopened for every creditor, so it is closed here before
            ' moving to the next record.
            snpContaCorrenteFornecedor.Close()
            snpRelatorio.MoveNext()

        Loop

    End Sub

    ''' <summary>
    ''' Order matters: parameters, signers, report start, body, additional information or closing
    ''' comment, footer, finish. Either early exit restores the cursor before anything is printed.
    ''' </summary>
    Private Sub ImprimeTabela()

        Dim ug As Integer
        Dim OrdenacaoRel As String = ""
        Dim locParametroXML As String
        Dim locDataInicial As Date
        Dim locDataFinal As Date

        ug = Val(mskcdUG.Text)

        ' The ordering text only goes into the report parameters; if neither option is set it
        ' stays empty.
        If optOpcao(0).Value Then
            OrdenacaoRel = "Alfabética"
        ElseIf optOpcao(1).Value Then
            OrdenacaoRel = "Numérica"
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Prepara e contrói o XML com os dados
        locParametroXML = _
                    "<@ " & glbnmEstado & "@>" & _
                    "<@ " & locExercicio & "@>" & _
                    "<@ " & glbnmPrefeitura _
                    & "@>" & _
                    "<@ " & OrdenacaoRel & "@>" & _
                    "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
                    "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
                    "<1/6>" & _
                    If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        'Inclui os integrantes que irão assinar o relatório integrantes.xml
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, CType(ug, Short), enuTipoSaidaRelatorio.enuTexto, locParametroXML) Then
            ' A failure in signer publishing stops the routine before the report is started.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Inicializar Relatório SUPRINT
        If Not supInicializaRelatorio(loccdRelatorio, locParametroXML, Nothing) Then
            ' If the report cannot be started, no body routine runs.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Relação Cadastral Normal
        If txtTipoOpcao.Text = "Relação Cadastral" And (chkCredorSaldo.Value = 0) Then
            ' The three independent checks pick at most one body: normal or reduced cadastral list
            ' from chkCredorSaldo 0 or 1, or the alphabetical list; any other text prints no body
            ' but still reaches the footer and finish.
            ImprimeRelacaoCadastral()
        End If

        'Relação Cadastral Reduzida
        If txtTipoOpcao.Text = "Relação Cadastral" And ((chkCredorSaldo.Value = 1)) Then
            ImprimeRelCadReduzida()
        End If

        If txtTipoOpcao.Text = "Relação Alfabética" Then
            imprimeRelacaoAlfa()
        End If

        ' The fiscal year range is built as day/month text, so CDate needs a day-first culture for
        ' "31/12/" to parse.
        locDataInicial = CDate("01/01/" & glbExercicio)
        locDataFinal = CDate("31/12/" & glbExercicio)

        ' The closing comment is printed only when the additional-information routine returns
        ' False.
        If Not fugImprimeInformacaoAdicionalRelatorio(CShort(ug), loccdRelatorio, 1, locDataInicial, locDataFinal, 0, 0, Nothing, 0, enuOrientacao.Retrato, False, 0, 0, #1/1/1900#) Then
            ImprimeComentarioFinal()
        End If

        'Imprime o rodapé do relatório
        ImprimeRodapeRelatorioRel()

        'Finaliza o relatório na impressora
        supFinalizaRelatorio(Nothing)

        'Encerra o uso da escampa de ampuletas
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
#End Region

#Region "Rotinas Genéricas"


    ''' <summary>
    ''' Releasing clsGrupoUnidadeGestora means the header code that reads its description cannot run
    ''' after the form unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        'Rotina executada sempre que o formulário for descarregado

        Me.Hide()

        'Libera as instancias do objeto clsGrupoUnidadeGestora
        clsGrupoUnidadeGestora = Nothing


    End Sub


#End Region

#Region "Objetos do Formulário"

    Private Sub mskcdAgencia_ButtonClick() Handles mskcdAgencia.ButtonClick
        ' The agency search is limited to the bank code in mskcdBanco; when a value comes back,
        ' TAB moves focus on so the Leave check runs.
        mskcdAgencia.Text = funConsultaAgencia(Val(mskcdBanco.Text))
        If mskcdAgencia.Text <> "" Then
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdAgencia_Leave() Handles mskcdAgencia.Leave
        If supValidaCampo(mskcdAgencia) Then
            If supCampoPreenchido(mskcdAgencia) Then
                ' 9999 skips the lookup; any other code must resolve to a description, otherwise
                ' the field is cleared and focus returns to it.
                If Val(mskcdAgencia.Text) <> 9999 Then
                    lbldsAgencia.Caption = funProcuraAgencia(Val(mskcdBanco.Text), Val(mskcdAgencia.Text))
                    If lbldsAgencia.Caption = "" Then
                        supSMsgBox("M1552 - Agência Invalida!", vbExclamation)
                        mskcdAgencia.Text = ""
                        supVoltaCampo(mskcdAgencia)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskcdAtividade_ButtonClick() Handles mskcdAtividade.ButtonClick
        Dim locTabela As String = "AtividadeFornecedor"
        ' funConsultaTabela reports the choice through glbItemSelect, which is reset after use so
        ' a later lookup does not pick up an old selection.
        funConsultaTabela(locTabela, True)
        If glbItemSelect <> "" Then
            mskcdAtividade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6

            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdAtividade_Leave() Handles mskcdAtividade.Leave
        If supValidaCampo(mskcdAtividade) Then
            ' 999 skips the activity lookup.
            If Val(mskcdAtividade.Text) <> 999 Then

                'Seleciona a descrição
                glbSQL = "SELECT dsAtividade FROM AtividadeFornecedor"
                glbSQL = glbSQL & " WHERE " & _
                "cdAtividade = " & Val(mskcdAtividade.Text)

                ' This lookup uses the shared glbSnapShot, so both branches close it before any
                ' other query reuses it.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, defSnapShot, glbPlataforma) Then
                    'Error Handler
                    Exit Sub
                End If

                If glbSnapShot.EOF Then
                    supSMsgBox("M1785 - Atividade não cadastrada!", vbExclamation)
                    glbSnapShot.Close()
                    supVoltaCampo(mskcdAtividade)
                Else
                    lbldsAtividade.Caption = glbSnapShot("dsAtividade").Value
                    glbSnapShot.Close()
                End If

            End If
        End If
    End Sub

    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick
        ' Same pattern as the agency button: a returned code moves focus on so mskcdBanco_Leave
        ' checks it.
        mskcdBanco.Text = funConsultaBanco()
        If mskcdBanco.Text <> "" Then
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave
        If supValidaCampo(mskcdBanco) Then
            If supCampoPreenchido(mskcdBanco) Then
                ' 9999 means every bank and skips the name lookup; an unknown code clears the
                ' field and returns focus.
                If Val(mskcdBanco.Text) <> 9999 Then
                    lbldsBanco.Caption = funProcuraBanco((Val(mskcdBanco.Text)))
                    If lbldsBanco.Caption = "" Then
                        supSMsgBox("M1552 - Banco inexistente!", vbExclamation)
                        mskcdBanco.Text = ""
                        supVoltaCampo(mskcdBanco)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskCdCredorFinal_Leave() Handles mskcdCredorFinal.Leave
        If supValidaCampo(mskcdCredorFinal) Then
            If supCampoPreenchido(mskcdCredorFinal) Then
                ' Codes are compared as numbers through Val, and on failure focus goes back to the
                ' initial field rather than the final one.
                If Val(mskcdCredorFinal.Text) < Val(mskcdCredorInicial.Text) Then
                    supSMsgBox("M1786 - Credor Final menor que Credor Inicial!", vbExclamation)
                    supVoltaCampo(mskcdCredorInicial)
                End If
            End If
        End If
    End Sub

    Private Sub mskCdCredorInicial_Leave() Handles mskcdCredorInicial.Leave

        If supValidaCampo(mskcdCredorInicial) Then
            ' The initial creditor code is required; empty text keeps focus on the field.
            If mskcdCredorInicial.Text = "" Then
                supSMsgBox("M1787 - Informe o código do Credor Inicial!", vbExclamation)
                supVoltaCampo(mskcdCredorInicial)
            End If
        End If

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        'Chama a rotina de consulta das unidades gestoras

        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG,
                      enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        With clsGrupoUnidadeGestora

            'Chama a rotina de validação do código da unidade gestora
            If .funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

                ' Only codes below 9000 are looked up in UnidadeGestora in the movement database;
                ' 9000 and above force idFormaContabilizacao to 1.
                If Val(mskcdUG.Text) < 9000 Then

                    'Pega o cdFormatoRelUG de UnidadeGestora
                    glbSQL = "SELECT * FROM UnidadeGestora"
                    glbSQL = glbSQL & " WHERE " & _
                    "cdUnidadeGestora = " & Val(mskcdUG.Text)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, defSnapShot, glbPlataforma, snpUnidadeGestora) Then
                        Exit Sub
                    End If

                    If snpUnidadeGestora.EOF Then
                        supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                        snpUnidadeGestora.Close()
                        supVoltaCampo(mskcdUG)
                        Exit Sub
                    End If

                    locidFormaContabilizacao = snpUnidadeGestora("idFormaContabilizacao").Value

                    snpUnidadeGestora.Close()

                Else
                    locidFormaContabilizacao = 1

                End If
                ' locCdUG takes glbCdUgCriacao instead of the typed code when the institution type
                ' is 1 and the accounting form is 1, e.g. UG 9001 with glbTipoInstituicao 1 gives
                ' form 1 and so glbCdUgCriacao.
                If glbTipoInstituicao = 1 And locidFormaContabilizacao = 1 Then
                    locCdUG = Val(glbCdUgCriacao)
                Else
                    locCdUG = Val(mskcdUG.Text)
                End If

                'Garante que o Usuário tenha acesso a Unidade Gestora que esta sendo "logado"
                If glbPermissaoUG <> 9999 Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                        supVoltaCampo(mskcdUG)
                    End If
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Choosing option 1 (numeric ordering) clears and disables chkTipo; any other option enables
    ''' it again.
    ''' </summary>
    Private Sub optOpcao_Click(ByRef Index As Short)

        If optOpcao(1).Value Then
            chkTipo.Value = 0
            chkTipo.Enabled = False
        Else
            chkTipo.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' On leaving, option 1 disables chkTipo again; unlike the click handler, this never re-enables
    ''' it.
    ''' </summary>
    Private Sub optOpcao_Leave(ByRef Index As Short)

        If optOpcao(1).Value Then
            chkTipo.Value = 0
            chkTipo.Enabled = False
        End If

    End Sub

#End Region

End Class
