' Controls the legal-document (DocumentoLegal) form: it prints a listing of every stored document,
' clears and unlocks the key fields, hands the current document to frmCadastraAtoLegal, jumps to
' the first stored document, and sets the form up on load. The key of type, year and number passes
' between methods through the key text boxes, glfNrDocto and the shared glbDocumentoLegal object.
' Form_Load fills those fields from glbDocumentoLegal, and cmdMovimento_Click writes them back
' before opening the other form. When glbFrmDocumentotoLegal is set, Form_Load disables the other
' open forms and Form_Unload enables them again under the same flag.
Imports GP.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrAtoLegal
    Inherits SUControlador

#Region "Campos do Form"
#End Region

#Region "Variáveis Globais do Form"

#End Region

#Region "Trigger TCE"
#End Region

    ''' <summary>
    ''' Reads every DocumentoLegal row ordered by number and year, opens report AlAtol@@@.rel with a
    ''' header, prints one fixed-width line per row and finalizes the report; the outer Finally
    ''' restores the pointer and focus on every exit path, including the early Exit Sub ones.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim rsRecordSet As DAORecordset
        Dim strLinha As String = ""

        Try
            Screen6.MousePointer = ERROR_BAD_FORMAT

            ' If the query cannot be opened the method returns without a message; the outer
            ' Finally still resets the pointer and moves focus.
            If Not supCreateRecordset("SELECT * FROM DocumentoLegal " &
                    "ORDER BY NrDocumentoLegal, DtAnoDocumentoLegal", 0,
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot,
                    glbPlataforma,
                    rsRecordSet) Then
                Exit Sub
            End If

            With rsRecordSet
                Try
                    ' An empty table only shows a message, and the inner Finally still closes the
                    ' recordset.
                    If .EOF Then
                        Call supSMsgBox("Não existem dados para impressão.",
                                vbOKOnly + vbExclamation)
                        Exit Sub
                    End If
                    Call supParametrosConfiguracaoRelatorio("C",
                                    0,
                                    "AlAtol@@@.rel", 0, True,
                                    1)
                    modSUFORMS.frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                    ' The header is passed as four <@...@> segments: company name, report title,
                    ' the reference date as mm/yyyy (for example 03/2024), and a single blank.
                    If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" &
                            "<@Relação Documento Legal@>" &
                            "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" &
                            "<@" & " " & "@>", Nothing) = False Then
                        Exit Sub
                    End If

                    strLinha = "             Número/Ano Vigência  Dt.Emissão  Dt.Public.  Tp.Docto  Tp.Public.  Ano/Nr.Oficial  Fundam.  Descrição"
                    Call supImprimeLinha(strLinha, "")

                    Do While Not .EOF

                        ' A cancelled report leaves the loop through Exit Do, so
                        ' supFinalizaRelatorio still runs for the rows already printed.
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' While the page-skip flag is set, the column header is printed again
                        ' before the row, so a new page also starts with the column titles.
                        If glbSaltouPagina Then
                            strLinha = "             Número/Ano Vigência  Dt.Emissão  Dt.Public.  Tp.Docto  Tp.Public.  Ano/Nr.Oficial  Fundam.  Descrição"
                            Call supImprimeLinha(strLinha, "")
                        End If

                        ' Rows whose number is "0" and year is 0 are not printed; MoveNext must
                        ' come before Continue Do, or the loop would test the same row forever.
                        If !nrDocumentoLegal.Value = "0" And
                                !dtAnoDocumentoLegal.Value = 0 Then
                            .MoveNext()
                            Continue Do
                        End If

                        ' The line starts as 132 blanks, and supMontaLinha places each field at
                        ' increasing positions (14, 19, 25, 35, 47, 63, 75, 81 or 85, 86, 100,
                        ' 106), so any field that is skipped stays blank.
                        strLinha = Space(132)

                        Call supMontaLinha(strLinha,
                            Trim(!nrDocumentoLegal.Value & Space(ERROR_BAD_FORMAT - Len6(!nrDocumentoLegal.Value))),
                            5, "D", 14)

                        ' The year is padded to four digits, so 2021 gives "/2021" and 5 gives
                        ' "/0005".
                        Call supMontaLinha(strLinha, "/" & Format6(!dtAnoDocumentoLegal.Value, "0000", 0, 0), 5, "D", 19)

                        ' Each date is placed only when IsDate6 accepts it; the validity date is
                        ' shortened to dd/mm/yy, while the issue and publication dates go in as
                        ' stored with width 10.
                        If IsDate6(!dtVigencia.Value) Then
                            Call supMontaLinha(strLinha, Format6(!dtVigencia.Value, "dd/mm/yy", 0, 0), 8, "E", 25)
                        End If

                        If IsDate6(!DtEmissao.Value) Then
                            Call supMontaLinha(strLinha, !DtEmissao.Value, 10, "E", 35)
                        End If

                        If IsDate6(!dtPublicacao.Value) Then
                            Call supMontaLinha(strLinha, !dtPublicacao.Value, 10, "E", 47)
                        End If

                        ' Codes of zero or below are left blank, not printed as 0.
                        If !cdTipoDocumentoLegal.Value > 0 Then
                            Call supMontaLinha(strLinha, Format6(!cdTipoDocumentoLegal.Value, "@@@@", 0, 0), 4, "D", 63)
                        End If

                        glbParametro += String6(6, " ")

                        If !CdTipoPublicacao.Value > 0 Then
                            Call supMontaLinha(strLinha, Format6(!CdTipoPublicacao.Value, "@@@@", 0, 0), 4, "D", 75)
                        End If

                        glbParametro = glbParametro & Space(7)

                        ' With an official year of 2020 the text "2020/" is placed at 81; without
                        ' one, only the slash is placed at 85, so the separator still appears.
                        If !DtAnoOficial.Value > 0 Then
                            Call supMontaLinha(strLinha, Format6(!DtAnoOficial.Value, "@@@@", 0, 0) & "/", 5, "D", 81)
                        Else
                            Call supMontaLinha(strLinha, "/", 1, "D", 85)
                        End If

                        If Trim(!NrOficial.Value) <> "" Then
                            ' The official number is cut to 9 characters and padded back to 9, so
                            ' "123" becomes "123" followed by six spaces.
                            Call supMontaLinha(strLinha, Mid(!NrOficial.Value, 1, 9) & Space(9 - Len6(Mid(!NrOficial.Value, 1, 9))), 9, "D", 86)
                        End If

                        glbParametro = glbParametro & Space(2)

                        If !CdFundamentacaoLegal.Value > 0 Then
                            Call supMontaLinha(strLinha, Format6(!CdFundamentacaoLegal.Value, "@@@@", 0, 0), 4, "D", 100)
                        Else
                            glbParametro = glbParametro & Space(4) & Space(4)
                        End If

                        ' The description is trimmed, cut to 30 characters and padded to 30, then
                        ' placed at 106 with length 27.
                        Call supMontaLinha(strLinha, Mid(Trim(!DsDocumentoLegal.Value), 1, 30) & Space(30 - Len6(Mid(Trim(!DsDocumentoLegal.Value), 1, 30))), 27, "E", 106)

                        Call TiraEnter()

                        Call supImprimeLinha(strLinha, "")

                        .MoveNext()
                    Loop

                    ' Reached both at the end of the data and after a cancellation.
                    Call supFinalizaRelatorio(Nothing)
                Finally
                    ' Closing here runs on every path out of the inner Try, including the
                    ' empty-table exit and errors.
                    .Close()
                End Try
            End With

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)

            Exit Sub
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Focus after printing goes to the type field when its Description is empty, otherwise
            ' to the legal-basis field when the number box is locked, otherwise to the number box.
            If mskcdTipoDocumentoLegal.Description = "" Then
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
            ElseIf Not txtNrDocto.Enabled Then
                Call supVoltaCampo(mskCdFundamentacao)
            Else
                Call supVoltaCampo(txtNrDocto)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and the TCE trigger data, then unlocks the key fields starting from the
    ''' first empty one, in the order type, year, number, and puts focus there; if all three still
    ''' hold text, nothing is unlocked.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Call Limpa_form()
            Call locFactoryTriggerTCE.LimparForm()

            ' An empty type unlocks every key field, the lotação box and the lookup button,
            ' because the whole key must be typed again.
            If mskcdTipoDocumentoLegal.Text = "" Then
                mskcdTipoDocumentoLegal.Enabled = True
                mskDtAnoDocumento.Enabled = True
                txtNrDocto.Enabled = True
                txtcdLotacao.Enabled = True
                cmdConsultaDocto.Enabled = True
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
                Exit Sub
            End If

            If mskDtAnoDocumento.Text = "" Then
                mskDtAnoDocumento.Enabled = True
                cmdConsultaDocto.Enabled = True
                Call supVoltaCampo(mskDtAnoDocumento)
                Exit Sub
            End If

            If txtNrDocto.Text = "" Then
                txtNrDocto.Enabled = True
                txtcdLotacao.Enabled = True
                cmdConsultaDocto.Enabled = True
                Call supVoltaCampo(txtNrDocto)
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the menu tag before supLePermissoesFuncao so permissions are read for that entry, then
    ''' passes the current key through glbDocumentoLegal for frmCadastraAtoLegal to read.
    ''' </summary>
    Public Sub cmdMovimento_Click()

        Try
            modGPLIB.mdiPrincipal.mnusobre.Tag = "menuAtosLegaisGI"
            Call supLePermissoesFuncao(modGPLIB.mdiPrincipal.mnusobre)

            glbDocumentoLegal.ChamaMovimento = True
            glbDocumentoLegal.cdReferencia = "1"
            glbDocumentoLegal.TipoMovimento = 0
            ' Val turns an empty or non-numeric box into 0, so a blank type or year is passed as
            ' 0.
            glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDocumentoLegal.Text)
            glbDocumentoLegal.Ano = Val(mskDtAnoDocumento.Text)
            glbDocumentoLegal.Numero = glfNrDocto

            glbItemSelect = "MC@ "
            ' The button stays disabled while Show runs and is enabled again once Show returns.
            Me.cmdMovimento.Enabled = False
            Call supLePermissoesFuncao(Me.sbbButtonBar.Menu)
            GPForms.frmCadastraAtoLegal.Show(0, Nothing)
            Me.cmdMovimento.Enabled = True

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the button itself is the active control. It loads the row with the lowest
    ''' type, year and number among rows whose type and number are positive, shows it through
    ''' Leitura, and the Finally always enables the button again.
    ''' </summary>
    Public Sub cmdPrimeiroDocto_Click()

        Try
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroDocto Then
                Me.cmdPrimeiroDocto.Enabled = False

                If Not supCreateRecordset("SELECT TOP 1 *" & vbCrLf &
                        "                FROM DocumentoLegal" & vbCrLf &
                        "                WHERE CdTipoDocumentoLegal > 0" & vbCrLf &
                        "                " & vbTab & "AND NrDocumentoLegal > 0" & vbCrLf &
                        "                ORDER BY CdTipoDocumentoLegal" & vbCrLf &
                        "                " & vbTab & ",DtAnoDocumentoLegal" & vbCrLf &
                        "                " & vbTab & ",NrDocumentoLegal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpTemp) Then
                    Exit Sub
                End If

                With snpTemp
                    Try
                        ' With no matching row, focus goes to the year field if it is enabled,
                        ' otherwise to the legal-basis field.
                        If .EOF Then
                            If Me.mskDtAnoDocumento.Enabled Then
                                Call supVoltaCampo(Me.mskDtAnoDocumento)
                            Else
                                Call supVoltaCampo(Me.mskCdFundamentacao)
                            End If
                            Exit Sub
                        End If
                        Me.mskcdTipoDocumentoLegal.Text = !cdTipoDocumentoLegal.Value
                        Me.mskDtAnoDocumento.Text = !dtAnoDocumentoLegal.Value
                        ' Joining with "" makes a Null number an empty string.
                        glfNrDocto = "" & !nrDocumentoLegal.Value
                    Finally
                        .Close()
                    End Try
                End With

                ' The number box is filled from glfNrDocto only after the recordset is closed, and
                ' Leitura then reads the document from the three key fields.
                Me.txtNrDocto.Text = glfNrDocto
                Leitura()
                Call supVoltaCampo(Me.mskCdFundamentacao)

                ' glfInIncluir is reset to 0 once an existing document is shown.
                glfInIncluir = 0

            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)

            Exit Sub
        Finally
            Me.cmdPrimeiroDocto.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Builds glfMascaraLotacao from the first 47 characters of the mask: each '#' is appended,
    ''' each '.' starts over, and any other character (including the empty result past the end)
    ''' stops the scan. So "##.####.###" gives "###", the last group of '#' before the stop.
    ''' </summary>
    Private Sub ContaMascara()

        Dim I As Object
        Dim strCaracter As String

        glfMascaraLotacao = ""

        For I = 1 To 47
            strCaracter = Mid(glfDsMascara.Value, I, 1)

            Select Case strCaracter
                Case "#"
                    glfMascaraLotacao = Trim(glfMascaraLotacao & "#")

                Case "."
                    glfMascaraLotacao = ""

                Case Else
                    Exit For
            End Select
        Next I
    End Sub

    ''' <summary>
    ''' Registers six numeric TCE parameter fields, sets up the form and its combo, loads a document
    ''' passed in through glbDocumentoLegal, and reads InstalacaoAtoLegal to decide whether the
    ''' lotação box is shown and how long it may be.
    ''' </summary>
    Public Sub Form_Load()

        Try
            FactoryTriggerTCE_Initialize()
            With locParametrosTCE
                .Insert()
                .AddField("CdTipoDocumentoLegal", enuContainerDataType.tpNumber)
                .AddField("DtAnoDocumentoLegal", enuContainerDataType.tpNumber)
                .AddField("NrDocumentoLegal", enuContainerDataType.tpNumber)
                .AddField("DtVigenciaTCE", enuContainerDataType.tpNumber)
                .AddField("CdTipoAtoPessoalTCE", enuContainerDataType.tpNumber)
                .AddField("Form_Height", enuContainerDataType.tpNumber)
            End With

            DoEvents6()

            ' Every open form except mdiPrincipal and frmCadastraAtoLegal is disabled; Form_Unload
            ' enables them again under the same flag.
            If glbFrmDocumentotoLegal Then
                Dim I As Object
                For I = 0 To Forms6.Count - 1
                    If Forms6(I).Name() <> "mdiPrincipal" Then
                        If Forms6(I).Name() <> "frmCadastraAtoLegal" Then
                            Forms6(I).Enabled = False
                        End If
                    End If
                Next I
            End If

            ajustaPropriedadesPadrao(Me.Form)
            glbDocumentoLegal.inModal = True

            ' For the listed module codes the movement button is hidden; for the rest it is shown
            ' here and may still be hidden below when cdReferencia is "0".
            If glbDocumentoLegal.InModulo = "AL" Or
                glbDocumentoLegal.InModulo = "CSQ" Or
                glbDocumentoLegal.InModulo = "CS" Or
                glbDocumentoLegal.InModulo = "RE" Or
                glbDocumentoLegal.InModulo = "RE" Or
                glbDocumentoLegal.InModulo = "RR" Or
                glbDocumentoLegal.InModulo = "MA" Or
                glbDocumentoLegal.InModulo = "MF" Or
                glbDocumentoLegal.InModulo = "MC" Or
                glbDocumentoLegal.InModulo = "MV" Then
                cmdMovimento.Visible = False
            Else
                cmdMovimento.Visible = True
            End If

            Call cboTipoSelecao.AddItem("", -1)
            Call cboTipoSelecao.AddItem("Concurso Público", -1)
            Call cboTipoSelecao.AddItem("Teste Seletivo", -1)
            ' Index 0 selects the blank entry, so no selection type is chosen at first.
            cboTipoSelecao.ListIndex = 0

            With locFactoryTriggerTCE
                Call .Init(Me.Form)
            End With

            Call Limpa_form()

            ' A document is preloaded only when both year and number are set; the type is copied
            ' only when it is positive.
            If glbDocumentoLegal.Ano <> 0 And glbDocumentoLegal.Numero <> "" Then
                With Me
                    .mskDtAnoDocumento.Text = glbDocumentoLegal.Ano
                    If glbDocumentoLegal.TipoDocumento > 0 Then
                        .mskcdTipoDocumentoLegal.Text = glbDocumentoLegal.TipoDocumento
                    End If
                    glfNrDocto = glbDocumentoLegal.Numero
                End With
                Leitura()
            End If

            ' The pointer is changed during the InstalacaoAtoLegal read and set back to vbDefault
            ' near the end of the method.
            Screen6.MousePointer = ERROR_BAD_FORMAT

            'DESENVOLVIM-172-Exibir campo descricao MASCARA Iniciativa  Particular
            If Not supCreateRecordset("InstalacaoAtoLegal", 0,
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    dbOpenSnapshot, glbPlataforma, snpTemp) Then
                Exit Sub
            End If

            With snpTemp
                Try
                    If Not .EOF Then
                        ' The mask is used only when it is non-null and has at least one '.'; the
                        ' lotação box is then limited to the length from ContaMascara, for example
                        ' 4 for "##.####".
                        If IsNull(!dsMascara.Value) Then
                            glfUsaMascara = False
                        Else
                            If InStr(!dsMascara.Value, ".") = 0 Then
                                glfUsaMascara = False
                            Else
                                glfUsaMascara = True
                                glfDsMascara.Value = !dsMascara.Value
                                Call ContaMascara()
                                glfTamanho = Len6(glfMascaraLotacao)
                                txtcdLotacao.MaxLength = glfTamanho
                            End If
                        End If
                    End If
                Finally
                    .Close()
                End Try
            End With

            If glfUsaMascara Then
                txtcdLotacao.Visible = True
                lblnmLotacao.Visible = True
            Else
                txtcdLotacao.Visible = False
                lblnmLotacao.Visible = False
            End If

            ' Unless ChamaMovimento is 2, the key is copied into the boxes again and a TAB
            ' keystroke is queued so that focus leaves the current field.
            If glbDocumentoLegal.TipoDocumento > 0 And glbDocumentoLegal.ChamaMovimento <> 2 Then
                mskcdTipoDocumentoLegal.Text = glbDocumentoLegal.TipoDocumento
                mskDtAnoDocumento.Text = glbDocumentoLegal.Ano
                glfNrDocto = glbDocumentoLegal.Numero
                txtNrDocto.Text = glfNrDocto
                modRotinas.SendKeys("{TAB}", False)
            End If

            If cmdMovimento.Visible = True Then
                If glbDocumentoLegal.cdReferencia = "0" Then
                    cmdMovimento.Visible = False
                Else
                    cmdMovimento.Visible = True
                End If
            End If

            ' In the SIPREV module the movement button can still be visible, but it is disabled.
            If glbNmModulo = "SIPREV" Then
                cmdMovimento.Enabled = False
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            'DESENVOLVIM-172-Exibir campo descricao MASCARA Fim

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets every step run even if one form cannot be enabled, so the modal
    ''' flags are always cleared.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If glbFrmDocumentotoLegal Then
            Dim I As Object
            For I = 0 To Forms6.Count - 1
                If Forms6(I).Name() <> "mdiPrincipal" Then
                    If Forms6(I).Name() <> "frmCadastraAtoLegal" Then
                        Forms6(I).Enabled = True
                    End If
                End If
            Next I
        End If

        glbDocumentoLegal.inModal = False
        ' Clearing the flag means the next load leaves other forms enabled unless the caller sets
        ' it again.
        glbFrmDocumentotoLegal = False
        DoEvents6()

    End Sub

End Class
