' Holds the print, clear, load, first-paint and destination-check handlers of a form that edits
' PPAProjetoAtividade records, either as actions ("ProjetoAtividade" in txtTipoOpcao) or as
' sub-actions (caption "Subação de Governo"). Printing reads the non-cancelled rows of the current
' plan version into snfProjetoAtividade and writes them as a spreadsheet report through the supXLS
' helpers, choosing the columns and code format by the same two tests. Form_Load sets the
' "#LIMPAR#" tag and raises glfPrimeiraVez. The first Form_Paint then clears the form and lowers
' the flag, so mskcdDestino_Leave ignores focus changes until the form has been painted. Clearing
' resets the controls, then either reloads the plan key (when glbModuloLOA is set) or sends the
' user back to the version field.
Imports GARMETIX.Financeira.Aplicacao.Comum
Imports GARMETIX.Financeira.Aplicacao.Seguranca
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dominio.Planejamento

Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs only when a version is filled in. vlnColuna is handed to supXLSInicializaRelatorio.
    ''' vlnColuna2 is the last column used for merging, borders and shading: 5 in action mode, 4 in
    ''' sub-action mode. When neither mode matches, both stay at zero and no title or column headers
    ''' are printed.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Current worksheet row given to every cell, merge, border and skip-line call. It starts
        ' at 1 for the first header line.
        Dim vlQuebraColuna As Integer
        Dim vlsParametros As String = ""
        Dim vlsFiltros As String = ""
        Dim vlnColuna As Short
        Dim vlnColuna2 As Short
        ' vlcdDestino is rebuilt for every row. vlcdProjeto keeps the cdProjetoAtividade of the
        ' last sub-action-mode row whose sub code was "0", so the rows that follow can be indented
        ' under it.
        Dim vlcdDestino As String = ""
        Dim vlcdProjeto As String = ""

        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            vlnColuna = 701
            vlnColuna2 = 5
        Else
            If Me.Caption = "Subação de Governo" Then
                vlnColuna = 701
                vlnColuna2 = 4
            End If
        End If

        ' The version is passed through Val, so text such as "12a" queries version 12 and
        ' non-numeric text queries version 0.
        If supCampoPreenchido(mskNrVersao) Then
            glbSQL = "SELECT  * FROM PPAProjetoAtividade"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " and nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " and idOperacao <> 'E'"       'apenas registros atuais (nao pode ser o cancelado!)
            ' Opens a snapshot into the form's snfProjetoAtividade. If opening fails, the routine
            ' ends without a message, without restoring the cursor and without clearing the form.
            If supCreateRecordset(glbSQL, 0, glbDataBasePA _
                                           , glbDataBasePAODBC _
                                           , TipoRecordset.snpSnapshot _
                                           , glbPlataforma _
                                           , snfProjetoAtividade) = True Then
                ' An empty result closes the recordset, warns the user and clears the form, so no
                ' report file is started.
                If snfProjetoAtividade.EOF Then
                    snfProjetoAtividade.Close()
                    supSMsgBox("M9999 - Não existem registros a serem impressos!", vbExclamation)
                    supLimpaForm(Me)
                Else
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    vlsParametros = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
                    vlsParametros = vlsParametros & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>"
                    ' If the report cannot be initialized, only the recordset is closed. Control
                    ' still falls through to restore the cursor and clear the form.
                    If Not supXLSInicializaRelatorio(vlnColuna, vlsParametros, True) Then
                        snfProjetoAtividade.Close()
                    Else
                        ' The header block is three rows (client name with UF, report title,
                        ' filter text), each merged from column 1 to vlnColuna2.
                        vlQuebraColuna = 1
                        supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, vlQuebraColuna, 1, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                        supXLSAgrupaCelulas(vlQuebraColuna, 1, vlQuebraColuna, vlnColuna2, 0, False)

                        supXLSPulaLinha(1, vlQuebraColuna)
                        If txtTipoOpcao.Text = "ProjetoAtividade" Then
                            supXLSImprimeCelula("Relação Cadastral de Ações de Governo do PPA", vlQuebraColuna, 1, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                        Else
                            If Me.Caption = "Subação de Governo" Then
                                supXLSImprimeCelula("Relação Cadastral de SubAções de Governo do PPA", vlQuebraColuna, 1, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                            End If
                        End If
                        supXLSAgrupaCelulas(vlQuebraColuna, 1, vlQuebraColuna, vlnColuna2, 0, False)
                        supXLSPulaLinha(1, vlQuebraColuna)

                        ' vlsFiltros is never assigned in this routine, so this prints an empty
                        ' merged row.
                        supXLSImprimeCelula(vlsFiltros, vlQuebraColuna, 1, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                        supXLSAgrupaCelulas(vlQuebraColuna, 1, vlQuebraColuna, vlnColuna2, 0, False)

                        ' Leaves a gap of two rows before the column-header row.
                        supXLSPulaLinha(2, vlQuebraColuna)

                        If txtTipoOpcao.Text = "ProjetoAtividade" Then
                            supXLSImprimeCelula("Ações de Governo", vlQuebraColuna, 1, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                            supXLSImprimeCelula("Descrição", vlQuebraColuna, 2, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                            supXLSImprimeCelula("Objetivo", vlQuebraColuna, 3, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                            supXLSImprimeCelula("Produto", vlQuebraColuna, 4, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                            supXLSImprimeCelula("Situação", vlQuebraColuna, 5, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                        Else
                            If Me.Caption = "Subação de Governo" Then
                                supXLSImprimeCelula("Ações e SubAtividades", vlQuebraColuna, 1, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                                supXLSImprimeCelula("Descrição", vlQuebraColuna, 2, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                                supXLSImprimeCelula("Objetivo", vlQuebraColuna, 3, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
                            End If
                        End If
                        ' The column-header row gets a thick outer border, thin inner lines and a
                        ' grey fill across columns 1 to vlnColuna2.
                        supXLSPoeBordas(vlQuebraColuna, 1, vlQuebraColuna, vlnColuna2, XL_BORDAEXTERNA.XL_BORDAEXTERNA_Grossa, 1, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_Fina, 1, 0, Nothing, Nothing)
                        supXLSPintaCelulas(vlQuebraColuna, 1, vlQuebraColuna, vlnColuna2, enuIndiceCores.CINZA_25, 0)
                        supXLSPulaLinha(1, vlQuebraColuna)

                        ' glbRelatorioCancelado is checked before each row. Cancelling drops the
                        ' remaining rows, but the report is still finalized and the recordset
                        ' closed.
                        Do While Not snfProjetoAtividade.EOF
                            If glbRelatorioCancelado Then Exit Do

                            If txtTipoOpcao.Text = "ProjetoAtividade" Then
                                vlcdDestino = snfProjetoAtividade("cdDestino").Value
                                ' Pads cdProjetoAtividade to three digits after the destination.
                                ' For destination "1": code "7" gives "1.007", "45" gives "1.045",
                                ' and "123" stays "1.123".
                                Select Case VB6Methods.Len6(snfProjetoAtividade("cdProjetoAtividade").Value)
                                    Case 1
                                        vlcdDestino = vlcdDestino & "." & "00" & snfProjetoAtividade("cdProjetoAtividade").Value
                                    Case 2
                                        vlcdDestino = vlcdDestino & "." & "0" & snfProjetoAtividade("cdProjetoAtividade").Value
                                    Case Else
                                        vlcdDestino = vlcdDestino & "." & snfProjetoAtividade("cdProjetoAtividade").Value
                                End Select

                                ' Column widths are set again on every row. The leading apostrophe
                                ' makes Excel store the code as text, so its zeros and dots are
                                ' not read as a number.
                                supXLSAjustaColuna(1, 17)
                                supXLSImprimeCelula("'" & vlcdDestino, vlQuebraColuna, 1, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)

                                supXLSAjustaColuna(2, 45)
                                supXLSImprimeCelula(RTrim(snfProjetoAtividade("dsProjetoAtividade").Value), vlQuebraColuna, 2, "E", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)

                                supXLSAjustaColuna(3, 45)
                                supXLSImprimeCelula(RTrim(snfProjetoAtividade("dsObjetivo").Value), vlQuebraColuna, 3, "J", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)

                                supXLSAjustaColuna(4, 8)
                                supXLSImprimeCelula(snfProjetoAtividade("cdProduto"), vlQuebraColuna, 4, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)

                                supXLSAjustaColuna(5, 9)
                                supXLSImprimeCelula(snfProjetoAtividade("inSituacao"), vlQuebraColuna, 5, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)

                            Else
                                If Me.Caption = "Subação de Governo" Then

                                    ' A sub code of "0" marks the action itself. Its code gets
                                    ' ".0000", for example destination "2" with action "15" gives
                                    ' "2.015.0000", and the action is remembered for the rows that
                                    ' follow.
                                    If snfProjetoAtividade("cdSubprojetoSubatividade").Value = "0" Then
                                        vlcdDestino = snfProjetoAtividade("cdDestino").Value
                                        Select Case VB6Methods.Len6(snfProjetoAtividade("cdProjetoAtividade").Value)
                                            Case 1
                                                vlcdDestino = vlcdDestino & "." & "00" & snfProjetoAtividade("cdProjetoAtividade").Value
                                            Case 2
                                                vlcdDestino = vlcdDestino & "." & "0" & snfProjetoAtividade("cdProjetoAtividade").Value
                                            Case Else
                                                vlcdDestino = vlcdDestino & "." & snfProjetoAtividade("cdProjetoAtividade").Value

                                        End Select
                                        vlcdDestino = vlcdDestino & ".0000"
                                        vlcdProjeto = snfProjetoAtividade("cdProjetoAtividade").Value
                                    Else
                                        vlcdDestino = snfProjetoAtividade("cdDestino").Value
                                        Select Case VB6Methods.Len6(snfProjetoAtividade("cdProjetoAtividade").Value)
                                            Case 1
                                                vlcdDestino = vlcdDestino & "." & "00" & snfProjetoAtividade("cdProjetoAtividade").Value
                                            Case 2
                                                vlcdDestino = vlcdDestino & "." & "0" & snfProjetoAtividade("cdProjetoAtividade").Value
                                            Case Else
                                                vlcdDestino = vlcdDestino & "." & snfProjetoAtividade("cdProjetoAtividade").Value

                                        End Select
                                        ' Pads the sub code to four digits. With destination "2",
                                        ' action "15" and sub code "3", the result is
                                        ' "2.015.0003"; a sub code of "1234" is appended
                                        ' unchanged.
                                        Select Case (VB6Methods.Len6(snfProjetoAtividade("cdSubprojetoSubatividade").Value))
                                            Case 1
                                                vlcdDestino = vlcdDestino & "." & "000" & snfProjetoAtividade("cdSubprojetoSubatividade").Value
                                            Case 2
                                                vlcdDestino = vlcdDestino & "." & "00" & snfProjetoAtividade("cdSubprojetoSubatividade").Value
                                            Case 3
                                                vlcdDestino = vlcdDestino & "." & "0" & snfProjetoAtividade("cdSubprojetoSubatividade").Value
                                            Case Else
                                                vlcdDestino = vlcdDestino & "." & snfProjetoAtividade("cdSubprojetoSubatividade").Value
                                        End Select

                                        ' Three leading spaces are added only when the row belongs
                                        ' to the action printed just before it. Indenting
                                        ' therefore depends on the order in which the recordset
                                        ' returns the rows.
                                        If vlcdProjeto = snfProjetoAtividade("cdProjetoAtividade").Value Then
                                            vlcdDestino = Space(3) & vlcdDestino
                                        End If

                                    End If

                                    supXLSAjustaColuna(1, 20)
                                    supXLSImprimeCelula("'" & vlcdDestino, vlQuebraColuna, 1, "E", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)

                                    supXLSAjustaColuna(2, 50)
                                    ' Unlike the action branch, the description here is printed as
                                    ' the field itself, without RTrim.
                                    supXLSImprimeCelula(snfProjetoAtividade("dsProjetoAtividade"), vlQuebraColuna, 2, "C", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)

                                    supXLSAjustaColuna(3, 50)
                                    supXLSImprimeCelula(CStr(snfProjetoAtividade("dsObjetivo").Value), vlQuebraColuna, 3, "J", 0, XL_ESTILO.XL_ESTILO_Normal, "", Nothing, Nothing, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", True, 0)
                                End If
                            End If

                            ' Each data row gets a normal outer border and thin inner lines over
                            ' the same column span as the header.
                            supXLSPoeBordas(vlQuebraColuna, 1, vlQuebraColuna, vlnColuna2, XL_BORDAEXTERNA.XL_BORDAEXTERNA_Normal, 1, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_Fina, 1, 0, Nothing, Nothing)
                            supXLSPulaLinha(1, vlQuebraColuna)
                            snfProjetoAtividade.MoveNext()
                        Loop

                        ' Page setup uses the global margin and orientation values. It runs after
                        ' all rows are written, just before the report is finalized.
                        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
                        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
                        snfProjetoAtividade.Close()
                    End If

                    ' Reached after a successful report and after a failed initialization alike.
                    ' Both paths restore the cursor and clear the form.
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    supLimpaForm(Me)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the edit controls to their initial state. The product field is shown and cleared only
    ''' in action mode.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            mskcdProduto.Visible = True
            mskcdProduto.Clear()
        End If

        ' The link combo is reset to index 0 only for UF "PR" with a movement year of 2004 or
        ' later.
        If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004 Then
            cboVinculadoFundef.ListIndex = 0
        End If

        lblOperacao.Caption = ""

        mskcdDestino.Enabled = True
        mskcdDestino.Clear()
        lbldsDestino.Caption = ""

        mskcdProjAtividade.Enabled = True
        mskcdProjAtividade.Clear()
        lbldaProjAtividade.Caption = ""

        ' Spaces are removed before comparing, so "Subprojeto Subatividade" typed with spaces also
        ' enables the sub-project field.
        If Replace(Trim(txtTipoOpcao.Text), " ", "") = "SubprojetoSubatividade" Then
            mskcdSubProjeto.Enabled = True
            mskcdSubProjeto.Clear()
        Else
            mskcdSubProjeto.Enabled = False
        End If

        txtdsProjAtividade.Clear()
        txtdsObjetivo.Clear()

        cboSituacao.ListIndex = 0
        cboSituacao.Enabled = True

        ' subControleBotoes runs first, and the two lines after it force Grava and Exclui off
        ' whatever it set.
        Call subControleBotoes()
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        glfNovoPPA = False

        txtdsDetalhamento.Clear()
        txtdsDetalhamento.Visible = False
        lblUnidade.Caption = "Unidade: "
        lblUnidade.Visible = False
        txtdsProjAtividade.Caption = "Descrição"
        txtdsObjetivo.Caption = "Objetivo"
        txtdsDetalhamento.Caption = "Detalhamento Ação"
        fraAcoes.Enabled = False
        txtfoco.Enabled = True


        ' In LOA mode, the plan key is reloaded and mskNrVersao_Leave is called directly to redo
        ' its version logic, then focus goes to the destination. Otherwise the version must be
        ' typed again and printing stays disabled.
        If glbModuloLOA Then
            Call funCarregaDadosChavePrimaria()
            Call mskNrVersao_Leave()
            Call supVoltaCampo(mskcdDestino)
        Else
            sbbButtonBar.ButtonEnabled("Imprime") = False
            mskNrVersao.Enabled = True
            mskNrVersao.Clear()
            glfStatusPPA = ""
            Call supVoltaCampo(mskNrVersao)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Errors anywhere in the setup are caught and shown as a translated message built from Err.
    ''' </summary>
    Private Sub Form_Load()

        Try
            Call subPoeHelpContexIdObjetos(Me)

            ' Set until the first Form_Paint, so mskcdDestino_Leave does not validate while the
            ' form is still being built.
            glfPrimeiraVez = True

            ' Marker that Form_Paint uses to clear the form exactly once.
            Me.Tag = "#LIMPAR#"

            ' Moves txtfoco far off-screen, so it can hold focus without being seen.
            txtfoco.Top = -5000

            ' Grava and Exclui start out following the user's permissions, before
            ' supAtribuiPermissaoBotoes applies the general button rules.
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, True, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, True, False)

            Call supAtribuiPermissaoBotoes(Me)

            Call supCentralizaForm(Me)
            Call supTornaLabelTransparente(Me)

            'carrega o tipo da operacao (nova ou em andamento)
            cboSituacao.AddItem("Nova", -1)
            ' Index 0 is "Nova", the entry that sbbButtonBar_Limpa selects.
            cboSituacao.AddItem("Em Andamento", -1)

            sbbButtonBar.ButtonVisible("Insere") = False
            sbbButtonBar.ButtonVisible("Altera") = False
            sbbButtonBar.ButtonVisible("Extingue") = False
            sbbButtonBar.ButtonVisible("Desfaz") = False
            sbbButtonBar.ButtonVisible("Bloqueado") = False

            If glbModuloLOA Then
                ' If the PPA data cannot be loaded, funCriaPPA(2010) is called and the load is
                ' tried once more; the result of the second attempt is not checked.
                If CarregaDadosPPALOA() = False Then
                    Call funCriaPPA(2010)
                    CarregaDadosPPALOA()
                End If

                mskNrVersao.Text = glbDadosPPA.nrVersao
                Call AjustaFormularioLOA(fraPPA, fraAcoes, Me)
            End If

            ' From movement year 2007 on, the combo offers "Sem Vinculação"/"FUNDEB" instead of
            ' "Não"/"Sim". In both cases index 0 is the first entry, which is selected right
            ' after.
            If Year(glbDtMovimento) >= 2007 Then
                lblVinculadoFundef.Caption = "Vinculado:"
                cboVinculadoFundef.Width = 1580
                cboVinculadoFundef.AddItem("Sem Vinculação", -1)
                cboVinculadoFundef.AddItem("FUNDEB", -1)
            Else
                cboVinculadoFundef.AddItem("Não", -1)
                cboVinculadoFundef.AddItem("Sim", -1)
            End If

            cboVinculadoFundef.ListIndex = 0
            glfNovoPPA = False


            txtdsDetalhamento.Visible = False
            lblUnidade.Visible = False
            txtdsProjAtividade.Caption = "Descrição"
            txtdsObjetivo.Caption = "Objetivo"
            funAbreBancoDadosSQL_LOA(0, 0)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' On the first paint after loading, the tag is consumed, so the clearing and key preview
    ''' happen once. glfPrimeiraVez is lowered on every paint.
    ''' </summary>
    Private Sub Form_Paint()

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            Call supLimpaForm(Me)

            ' PERMITE KEYPREVIEW DO FORMULARIO
            Me.KeyPreview = True
        End If

        'garante que não vai rodar novamente, desnecessariamente, pois nada do que estiver contido nele precisa ser refeito.
        glfPrimeiraVez = False

    End Sub

    ''' <summary>
    ''' Checks the destination when focus leaves the field and labels it as project, activity or
    ''' special operations.
    ''' </summary>
    Private Sub mskcdDestino_Leave() Handles mskcdDestino.Leave

        If glfPrimeiraVez Then Exit Sub

        If Not supValidaCampo(mskcdDestino) Then Exit Sub

        ' When glbPortaria42 is 2, the check runs even when the field is not reported as filled.
        If (glbPortaria42 = 2 OrElse supCampoPreenchido(mskcdDestino)) Then
            ' Under glbPortaria42 = 2, a value of zero is normalized through Val (for example "00"
            ' becomes "0") and labelled "Operações Especiais". Focus is not moved.
            If (glbPortaria42 = 2 And Val(mskcdDestino.Text) = 0) Then
                mskcdDestino.Text = Val(mskcdDestino.Text)
                lbldsDestino.Caption = "Operações Especiais"
                Exit Sub
            End If
            If mskcdDestino.Text = "" Then
                supSMsgBox("Informe um Destino!", vbExclamation)
                lbldsDestino.Caption = ""
                supVoltaCampo(mskcdDestino)
                Exit Sub
            End If
            ' Only the single odd digits 1, 3, 5, 7 and 9 mean "Projeto". Any other value, such as
            ' "2" or "11", is labelled "Atividade".
            If (mskcdDestino.Text = "1" _
                Or mskcdDestino.Text = "3" _
                Or mskcdDestino.Text = "5" _
                Or mskcdDestino.Text = "7" _
                Or mskcdDestino.Text = "9") Then
                lbldsDestino.Caption = "Projeto"
            Else
                lbldsDestino.Caption = "Atividade"
            End If

            ' After a valid destination, focus moves on to the project/activity code field.
            supVoltaCampo(mskcdProjAtividade)
        End If

    End Sub

End Class
