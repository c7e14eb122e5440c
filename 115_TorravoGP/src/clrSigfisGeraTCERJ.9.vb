' Drives a form that exports employee data into one of eleven spreadsheet layouts, 212_A2 through
' 212_A12, chosen by the position selected in cboPlanilha. Form_Load fills the combo and the
' default period, sbbButtonBar_Limpa resets the form and changes into the company folder, and
' cmdSeleciona_Click lets the user refine the criteria held in dadosSelecaoFuncionario. The output
' path is proposed in txtnmArquivo_Enter and split into glfNmDir and glfNmArquivo by
' txtNMArquivo_Leave, the only place here that enables the Gera button. sbbButtonBar_Grava then
' selects the employees, opens the spreadsheet report and runs the GeraPlanilha routine matching
' the combo index. It keeps the file on success and deletes it on the cancel, empty or failure
' paths that reach its closing cleanup.
Imports SULibrary

Partial Public Class clrSigfisGeraTCERJ

    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' After txtNMArquivo_Leave this holds only the file name, without its folder;
    ''' txtnmArquivo_Enter also stores here a default name containing "212_A", which is what lets
    ''' that default be replaced when the layout changes.
    ''' </summary>
    Private glfNmArquivo As String = ""

    ''' <summary>
    ''' Folder part of the output path; after txtNMArquivo_Leave it ends with a backslash, but a
    ''' CurDir value may not, which is why txtnmArquivo_Enter checks the last character before
    ''' joining.
    ''' </summary>
    Private glfNmDir As String = ""
    Private glfTabelaWork As String = ""
    Private glfMascara As String = ""
    Private glfExtensaoPlanilha As String = ""
    ''' <summary>
    ''' Cleared before SelecionaFuncionarios runs and read right after it; any non-empty text is
    ''' shown to the user and stops the generation.
    ''' </summary>
    Private glfErro As String = ""

    ''' <summary>
    ''' Selection criteria shared across the form: Form_Load sets defaults, frmSeleciona edits them,
    ''' and the period fields are rewritten from dtDe and dtAte each time the form is cleared.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Runs one generation. Each path that reaches the code after the nested blocks deletes the
    ''' file and clears the form; only the success branch leaves through Exit Sub before it, so that
    ''' branch alone keeps the generated spreadsheet.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        ' Reset so a cancel left over from an earlier run does not stop this one.
        glfCancelaProcesso = False


        If Not supCampoPreenchido(Me.txtnmArquivo) Then Exit Sub

        If Not supCampoPreenchido(mskNivel) Then Exit Sub

        ' Checked before any screen change, so the Gera button is still enabled and the user can
        ' complete the mappings and try again.
        If Not VerificaInstalacaoDePara() Then
            supSMsgBox("Existem relacionamentos De-Para de (Tipos de Admissão ou Situação do Contrato) que não foram preenchidos. Geração cancelada.", 48)
            Exit Sub
        End If

        ' Disabled for the whole run; it is enabled again only by txtNMArquivo_Leave once a file
        ' name is confirmed.
        sbbButtonBar.Buttons("Gera").Enabled = False
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = False
        pnlAviso.Caption = "Aguarde selecionando dados"


        glfErro = ""

        ' Processando
        If glfCancelaProcesso = True Then
        Else
            ' Leaves its rows in snpFuncionario, which each branch below closes.
            SelecionaFuncionarios()
            If glfErro <> "" Then
                supSMsgBox(glfErro, 48)
            Else
                ' EOF right after selection means no employee matched; the recordset is closed
                ' here and control falls into the cleanup, which also deletes any file with the
                ' chosen name.
                If snpFuncionario.EOF Then
                    pnlAviso.Visible = False
                    cmdCancelaProcesso.Visible = False
                    pnlAviso.Caption = ""

                    supSMsgBox("Não existem dados para impressão.", 48)
                    snpFuncionario.Close()
                Else

                    ' A False result leaves at once, without the closing cleanup.
                    If CriaPlanilha() = False Then
                        Exit Sub
                    End If

                    ' Inicializando o Excel

                    glbSQL = "<ME:00,20><MD:01,00><MS:02,50><MI:02,50><CS:01,30><CI:01,30><ORIENT:2>"
                    ' The report receives the full text of txtnmArquivo, folder included, as its
                    ' output path, appended after the formatting tags.
                    glbSQL = glbSQL & "<CAMINHOARQUIVO=" & Me.txtnmArquivo.Text & ">"
                    glbSQL = glbSQL & "<CABECALHODIREITO=" & "." & ">"


                    ' Lets the form repaint the waiting panel before the report is opened.
                    VBLibrary.VB6Methods.DoEvents6()
                    ' If opening fails, only the recordset is closed here; control then reaches
                    ' the cleanup at the end, which deletes the file.
                    If Not supXLSInicializaRelatorio(147, glbSQL, False) Then
                        snpFuncionario.Close()
                    Else
                        ' Index n selects sheet "Planilha A" followed by n+2, so index 3 (item
                        ' 212_A5) selects Planilha A5; this mapping must stay in step with the
                        ' item order added in Form_Load.
                        Select Case cboPlanilha.ListIndex
                            Case 0
                                supXLSSelecionaPlanilha("Planilha A2")
                            Case 1
                                supXLSSelecionaPlanilha("Planilha A3")
                            Case 2
                                supXLSSelecionaPlanilha("Planilha A4")
                            Case 3
                                supXLSSelecionaPlanilha("Planilha A5")
                            Case 4
                                supXLSSelecionaPlanilha("Planilha A6")
                            Case 5
                                supXLSSelecionaPlanilha("Planilha A7")
                            Case 6
                                supXLSSelecionaPlanilha("Planilha A8")
                            Case 7
                                supXLSSelecionaPlanilha("Planilha A9")
                            Case 8
                                supXLSSelecionaPlanilha("Planilha A10")
                            Case 9
                                supXLSSelecionaPlanilha("Planilha A11")
                            Case 10
                                supXLSSelecionaPlanilha("Planilha A12")
                            Case Else
                                Exit Sub
                        End Select

                        ' Runs the generator for the same index; if glfCancelaProcesso is set when
                        ' it returns, control jumps to CancelaProcesso so the partial spreadsheet
                        ' is closed and then deleted.
                        Select Case cboPlanilha.ListIndex
                            Case 0
                                GeraPlanilha_A2()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 1
                                GeraPlanilha_A3()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 2
                                GeraPlanilha_A4()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 3
                                GeraPlanilha_A5()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 4
                                GeraPlanilha_A6()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 5
                                GeraPlanilha_A7()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 6
                                GeraPlanilha_A8()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 7
                                GeraPlanilha_A9()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 8
                                GeraPlanilha_A10()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 9
                                GeraPlanilha_A11()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case 10
                                GeraPlanilha_A12()
                                If glfCancelaProcesso = True Then
                                    GoTo CancelaProcesso
                                End If
                            Case Else
                                Exit Sub
                        End Select

                        snpFuncionario.Close()

                        ' Closes the spreadsheet; the file stays on disk because this branch exits
                        ' before the Kill below.
                        supXLSFinalizaRelatorio("", "", "", True, True)

                        pnlAviso.Visible = False
                        cmdCancelaProcesso.Visible = False
                        pnlAviso.Caption = ""

                        supSMsgBox("Processo de geração concluído.", 64)
                        ' Clearing the form empties the period fields, so they are rewritten as
                        ' mm/yyyy from the saved selection.
                        supLimpaForm(Me.Form)
                        Me.mskdtDe.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
                        Me.mskDtAte.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
                        Exit Sub

' Closes recordset and report, then falls through into the shared cleanup, which deletes the
' partly written file.
CancelaProcesso:
                        snpFuncionario.Close()
                        supXLSFinalizaRelatorio("", "", "", True, True)
                    End If
                End If
            End If
        End If
        ' Errors are ignored from here on, so a file that was never created does not stop the
        ' cleanup; Kill receives the bare name in glfNmArquivo, which is looked up in the current
        ' directory.
        On Error Resume Next
        Kill(glfNmArquivo)
        supLimpaForm(Me.Form)
        Me.mskdtDe.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        Me.mskDtAte.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        pnlAviso.Caption = ""

    End Sub
    ''' <summary>
    ''' Resets the form for a new run: the period fields show the selection dates but stay
    ''' read-only, Gera stays disabled until a file name is confirmed, and the current directory
    ''' moves to the company folder.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            LimpaFormNovo(Me.Form)
            Me.mskdtDe.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            Me.mskDtAte.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            Me.mskdtDe.Enabled = False
            Me.mskDtAte.Enabled = False
            sbbButtonBar.Buttons("Gera").Enabled = False
            glfNmArquivo = ""

            ' The company code is padded to four digits and placed under glbPathDatabase, with a
            ' backslash added only when the base path lacks one; for company 7 this enters
            ' glbPathDatabase & "\0007", which CurDir then gives as the default output folder.
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))
            glfNmDir = CStr(VBLibrary.VB6VariantMethods.CurDir6(""))
            sbbButtonBar.Buttons("Gera").Enabled = False
            ' Returns the combo to the first layout, 212_A2.
            Me.cboPlanilha.ListIndex = 0

            Me.mskcdOrganograma.Enabled = False

            Me.mskcdOrganograma.Text = CStr(Me.dadosSelecaoFuncionario.cdOrganograma)
            mskcdOrganograma.Description = BuscaDescricao("Organograma", CStr(Me.dadosSelecaoFuncionario.cdOrganograma), "cdOrganograma", "dsOrganograma", "")

            supVoltaCampo(Me.cboPlanilha)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the shared selection screen with the function field, further selection screens and the
    ''' check-location option hidden, then copies its results back into the form.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"               'Mostra botão para não executar mais nenhuma outra tela de seleção
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"               'Oculta o campo de função
            dadosSelecaoFuncionario.inMostraOpcaoLocalCCheque.Value = "N"
            dadosSelecaoFuncionario.inFuncao = 0

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)


            ' glfDtCompetencia below is read from the field's FormattedText with "01/" in front,
            ' giving day 1 of the starting month.
            Me.mskdtDe.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
            Me.mskDtAte.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)

            'Atribui as datas da seleção a variaveis globais.
            glfDtCompetencia = "01/" & mskdtDe.FormattedText


            Me.mskcdOrganograma.Text = CStr(Me.dadosSelecaoFuncionario.cdOrganograma)
            mskcdOrganograma.Description = BuscaDescricao("Organograma", CStr(Me.dadosSelecaoFuncionario.cdOrganograma), "cdOrganograma", "dsOrganograma", "")

            ' A level of 0 is replaced by the value from BuscaUltimoNível, and so is a typed level
            ' for which ProcuraNivel returns nothing; the description is then read for whichever
            ' level remains.
            If Val(Me.mskNivel.Text) = 0 Then
                Me.mskNivel.Text = CStr(BuscaUltimoNível(Me.mskcdOrganograma.Text))
            Else
                glbRetorno = ProcuraNivel(Me.mskcdOrganograma.Text, CStr(Val(Me.mskNivel.Text)))
                If glbRetorno = "" Then Me.mskNivel.Text = CStr(BuscaUltimoNível(Me.mskcdOrganograma.Text))
            End If
            mskNivel.Description = ProcuraNivel(Me.mskcdOrganograma.Text, CStr(Val(Me.mskNivel.Text)))

            ' Focus goes to the button bar when a file name was already accepted, otherwise back
            ' to the layout combo.
            If Me.sbbButtonBar.Buttons("Gera").Enabled Then
                supVoltaCampo(Me.sbbButtonBar)
            Else
                supVoltaCampo(Me.cboPlanilha)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Prepares the form once: layout list, default selection period, the installation setting
    ''' glfInQuebra and the spreadsheet type.
    ''' </summary>
    Sub Form_Load()

        Dim snpTXT As VBLibrary.DAORecordset = Nothing

        Try

            ajustaPropriedadesPadrao(Me.Form)

            ' Makes the first Form_Paint clear the form once.
            glfPrimeiraVez = True

            ' The item order defines the index used by each Select Case in this class: index 0 is
            ' 212_A2 through index 10 for 212_A12.
            Call Me.cboPlanilha.AddItem("212_A2", -1)
            Call Me.cboPlanilha.AddItem("212_A3", -1)
            Call Me.cboPlanilha.AddItem("212_A4", -1)
            Call Me.cboPlanilha.AddItem("212_A5", -1)
            Call Me.cboPlanilha.AddItem("212_A6", -1)
            Call Me.cboPlanilha.AddItem("212_A7", -1)
            Call Me.cboPlanilha.AddItem("212_A8", -1)
            Call Me.cboPlanilha.AddItem("212_A9", -1)
            Call Me.cboPlanilha.AddItem("212_A10", -1)
            Call Me.cboPlanilha.AddItem("212_A11", -1)
            Call Me.cboPlanilha.AddItem("212_A12", -1)

            dadosSelecaoFuncionario.inOrdemClass.Value = "A"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' End of period: one month is added, then one day taken away; when glbDtRef is day 1
            ' of a month this gives the last day of that month.
            dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                ' Fallback start is day 1 of glbDtRef's month, built as "01/" plus its mm/yyyy.
                dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If

            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            glfDtCompetencia = glbDtRef

            Me.mskdtDe.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            Me.mskDtAte.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

            ' If the installation table cannot be opened the load stops here, before the file name
            ' is reset and LerTipoPlanilha runs.
            If Not supCreateRecordset("SELECT * FROM SigfisInstalacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardReadOnly, glbPlataforma, snpTXT) Then
                Exit Sub
            End If

            ' glfInQuebra stays 0 when the installation table has no row or inQuebraLotacao is
            ' null or not positive; the Finally closes the recordset in each of these cases.
            glfInQuebra = 0
            Try
                If Not snpTXT.EOF Then
                    If Not IsNull(snpTXT("inQuebraLotacao").Value) Then
                        If snpTXT("inQuebraLotacao").Value > 0 Then
                            glfInQuebra = snpTXT("inQuebraLotacao").Value
                        End If
                    End If
                End If
            Finally
                snpTXT.Close()
            End Try

            glfNmArquivo = ""

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            LerTipoPlanilha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the form only on the first paint after load, using the flag set in Form_Load.
    ''' </summary>
    Sub Form_Paint()

        Try

            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Proposes the full output path when the file field gets focus.
    ''' </summary>
    Sub txtnmArquivo_Enter()

        Try

            If cboPlanilha.ListIndex = -1 Then cboPlanilha.ListIndex = 0

            ' A name that is empty or still contains "212_A" counts as a default and is rebuilt
            ' for the current layout, so picking another layout changes the proposal; a name the
            ' user typed without "212_A" is kept.
            If Trim(glfNmArquivo) = "" Or InStr(glfNmArquivo, "212_A") > 0 Then 'Então posiciona o nome da planilha
                Select Case cboPlanilha.ListIndex
                    Case 0
                        glfNmArquivo = "212_A2" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 1
                        glfNmArquivo = "212_A3" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 2
                        glfNmArquivo = "212_A4" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 3
                        glfNmArquivo = "212_A5" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 4
                        glfNmArquivo = "212_A6" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 5
                        glfNmArquivo = "212_A7" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 6
                        glfNmArquivo = "212_A8" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 7
                        glfNmArquivo = "212_A9" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 8
                        glfNmArquivo = "212_A10" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 9
                        glfNmArquivo = "212_A11" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                    Case 10
                        glfNmArquivo = "212_A12" & glfExtensaoPlanilha
                        GoTo SaiPosicao
                End Select
                ' Reached only for an index outside 0 to 10.
                glfNmArquivo = "212_A" & glfExtensaoPlanilha
            End If

SaiPosicao:

            ' The comparison ignores case, so an extension already typed in different case is not
            ' added twice.
            If InStr(1, glfNmArquivo, glfExtensaoPlanilha, vbTextCompare) <= 0 Then
                glfNmArquivo += glfExtensaoPlanilha
            End If

            If glfNmDir = "" Then
                glfNmDir = CStr(VBLibrary.VB6VariantMethods.CurDir6(""))
            End If

            ' Joins folder and name with a single backslash; for the company folder and index 3
            ' the field shows that folder, then "\212_A5" and the extension.
            If Right(glfNmDir, 1) = "\" Then
                Me.txtnmArquivo.Text = glfNmDir & Trim(glfNmArquivo)
            Else
                Me.txtnmArquivo.Text = glfNmDir & "\" & Trim(glfNmArquivo)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Backspace, tab, period, digits, colon, backslash and letters pass; any other key is set to 0
    ''' and dropped, so spaces, hyphens and underscores cannot be typed.
    ''' </summary>
    Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)

        Try

            Select Case KeyAscii
                Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122
                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Splits the confirmed path into folder and name and enables Gera only when a long enough name
    ''' remains.
    ''' </summary>
    Sub txtNMArquivo_Leave()

        Dim Ind As Short

        Try

            If Not supValidaCampo(Me.txtnmArquivo) Then Exit Sub

            If Not supCampoPreenchido(Me.txtnmArquivo) Then Exit Sub

            If InStr(1, Me.txtnmArquivo.Text, glfExtensaoPlanilha, vbTextCompare) <= 0 Then Me.txtnmArquivo.Text += glfExtensaoPlanilha

            glfNmDir = ""
            glfNmArquivo = ""

            ' Start positions are scanned from the end: InStr finds the first backslash at or
            ' after Ind, so the first hit as Ind falls is the last backslash; "C:\Dados\x.xls"
            ' gives folder "C:\Dados\" and name "x.xls".
            Ind = CShort(VBLibrary.VB6Methods.Len6(Me.txtnmArquivo.Text))
            Do While Ind >= 1
                If InStr(Ind, Me.txtnmArquivo.Text, "\", vbTextCompare) > 0 Then
                    glfNmDir = Mid(Me.txtnmArquivo.Text, 1, InStr(Ind, Me.txtnmArquivo.Text, "\", vbTextCompare))
                    glfNmArquivo = Mid(Me.txtnmArquivo.Text, VBLibrary.VB6Methods.Len6(glfNmDir) + 1, VBLibrary.VB6Methods.Len6(Me.txtnmArquivo.Text))
                    Exit Do
                End If
                Ind -= 1
            Loop

            ' With no backslash the text is a bare name: the current directory and a separator are
            ' prefixed and the same split runs again, now sure to find one.
            If glfNmDir = "" Then
                glfNmDir = CStr(VBLibrary.VB6VariantMethods.CurDir6(""))
                Me.txtnmArquivo.Text = glfNmDir & "\" & Me.txtnmArquivo.Text
                Ind = CShort(VBLibrary.VB6Methods.Len6(Me.txtnmArquivo.Text))
                Do While Ind >= 1
                    If InStr(Ind, Me.txtnmArquivo.Text, "\", vbTextCompare) > 0 Then
                        glfNmDir = Mid(Me.txtnmArquivo.Text, 1, InStr(Ind, Me.txtnmArquivo.Text, "\", vbTextCompare))
                        glfNmArquivo = Mid(Me.txtnmArquivo.Text, VBLibrary.VB6Methods.Len6(glfNmDir) + 1, VBLibrary.VB6Methods.Len6(Me.txtnmArquivo.Text))
                        Exit Do
                    End If
                    Ind -= 1
                Loop
            End If

            If InStr(1, glfNmArquivo, glfExtensaoPlanilha, vbTextCompare) <= 0 Then
                glfNmArquivo += glfExtensaoPlanilha
            End If

            ' Measured after the extension is appended; below 5 characters the name is rejected,
            ' focus returns to the field and Gera stays disabled.
            If VBLibrary.VB6Methods.Len6(glfNmArquivo) < 5 Then
                supSMsgBox("Nome do arquivo não foi informado.", 48)
                supVoltaCampo(Me.txtnmArquivo)
                Exit Sub
            End If

            sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
