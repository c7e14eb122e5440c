' Handles the events of a form that edits label layouts, stored as report-parameter rows with
' report type 2. Leaving the code field loads the label's header row into the fields. It then
' appends each stored field position to TabPosicaoCampo and calls subMoveCampoEtiqueta and
' subMontaLayOut to draw it. The size fields are checked as the user leaves them, and tab 1 fills
' default sizes before it resizes the print area. Mouse handlers on the field labels share
' UltimoMouseDown, locXAnterior and locIndexAnterior to select, hover-caption and drag fields.
' Several surfaces hide the caption again.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmParametroEtiqueta
Inherits frmBase
    
    ''' <summary>
    ''' Loads the header first and then the field positions; both queries must open before the code
    ''' field is locked.
    ''' </summary>
    Private Sub mskcdRelatorio_Leave() Handles mskcdRelatorio.Leave
        Try
            If Not supValidaCampo(mskcdRelatorio) Then Exit Sub
            If Not funVerificaControle(mskcdRelatorio) Then Exit Sub
            ' Runs before any query, so it happens even when the lookup later finds nothing or a
            ' recordset fails to open.
            subMoveCampoEtiqueta()
            
            ' The code is put into the SQL through Val, so only its leading number is used; for
            ' example "12A" becomes 12. The report type is always fixed at 2.
            glbSQL = "SELECT * FROM ParametroRelatorio WHERE "
            glbSQL = glbSQL & "cdTipoRelatorio = 2 and "
            glbSQL = glbSQL & "cdRelatorio = " & Val(mskcdRelatorio.Text)
            
            ' A result of 0 ends the handler here, leaving the fields empty and the code field
            ' still enabled, because the disabling step further down is never reached.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SNPParametroEtiqueta) = 0 Then Exit Sub
            
            ' Starts as False and becomes True only when a header row is found, so a missing row
            ' is treated as a new record.
            locRegistroExiste = False
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            
            If Not SNPParametroEtiqueta.EOF Then
                sbbButtonBar.ButtonEnabled("Cópia") = True
                
                txtnmRelatorio.Text = SNPParametroEtiqueta("nmRelatorio").Value
                msknrLinhaEtiqueta.Text = SNPParametroEtiqueta("nrLinhaRelatorio").Value
                msknrColunaEtiqueta.Text = SNPParametroEtiqueta("nrColunaRelatorio").Value
                ' The record width kept in locnrTamanhoRegistro is the column count just loaded,
                ' held as text converted on assignment.
                locnrTamanhoRegistro = msknrColunaEtiqueta.Text
                msknrOcorrenciaEtiqueta.Text = SNPParametroEtiqueta("nrOcorrenciaRelatorio").Value
                msknrLinhaEntreEtiqueta.Text = SNPParametroEtiqueta("nrLinhaEntreRelatorio").Value
                msknrColunaEntreEtiqueta.Text = SNPParametroEtiqueta("nrColunaEntreRelatorio").Value
                ' A null copy count leaves the field blank; mskNumeroVias_Leave later turns a
                ' blank into "1".
                If IsNull(SNPParametroEtiqueta("nrVias").Value) Then
                    mskNumeroVias.Text = ""
                Else
                    mskNumeroVias.Text = SNPParametroEtiqueta("nrVias").Value
                End If
                ' Types 0 and 6 both select the first print-type entry, and any other value, such
                ' as 3, selects the second.
                If Val(SNPParametroEtiqueta("cdTipoImpressao").Value) = 0 Then
                    cboTipoImpressao.ListIndex = 0
                ElseIf Val(SNPParametroEtiqueta("cdTipoImpressao").Value) = 6 Then
                    Me.cboTipoImpressao.ListIndex = 0
                Else
                    cboTipoImpressao.ListIndex = 1
                End If
                
                locRegistroExiste = True
                ' Delete is enabled only for an existing record; this branch does not disable it
                ' for a new one.
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            Else
                sbbButtonBar.ButtonEnabled("Cópia") = False
            End If
            
            
            ' Runs even when no header row exists. Ordering by line and then column appends the
            ' fields in reading order.
            glbSQL = "SELECT * FROM PosicaoCampoRelatorio "
            glbSQL = glbSQL & "where (PosicaoCampoRelatorio.cdTipoRelatorio = 2 "
            glbSQL = glbSQL & "and PosicaoCampoRelatorio.cdRelatorio="
            glbSQL = glbSQL & Val(mskcdRelatorio.Text) & ") "
            glbSQL = glbSQL & "ORDER BY PosicaoCampoRelatorio.nrLinha, PosicaoCampoRelatorio.nrColuna"
            
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPosicaoCampo) = 0 Then Exit Sub
             
            ' Ends as 0 when the label has no stored positions and as -1 when at least one was
            ' read.
            StatusLog = 0
            If Not snpPosicaoCampo.EOF Then
                StatusLog = -1
                Do While Not snpPosicaoCampo.EOF
                    ' Grows the array by one on each row and writes to the new last slot; for
                    ' example, an upper bound of 2 becomes 3 and the row lands at index 3.
                    ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                    ' Null code, level and indicator columns become 0, "" or 0, and a null table
                    ' name becomes a single space; the earlier columns are copied without a null
                    ' check.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdVerbaEspecifica = IIf(IsNull(snpPosicaoCampo("cdVerba").Value), 0, snpPosicaoCampo("cdVerba").Value)
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsNiveisFaixaSalarial = IIf(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", snpPosicaoCampo("dsNiveisFaixaSalarial").Value)
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdIndicador = IIf(IsNull(snpPosicaoCampo("cdIndicadorFuncional").Value), 0, snpPosicaoCampo("cdIndicadorFuncional").Value)
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nmTabela = IIf(IsNull(snpPosicaoCampo("nmTabela").Value), " ", snpPosicaoCampo("nmTabela").Value)
                    
                    ' Draws the entry just appended, so it must come after every field of that
                    ' slot is set.
                    subMontaLayOut()
                    snpPosicaoCampo.MoveNext()
                Loop
            End If
            ' Runs only on the normal path; an exception inside the loop jumps to the handler and
            ' leaves the recordset open.
            snpPosicaoCampo.Close()

            ' Locks the key once both loads finish, so the loaded positions cannot be saved under
            ' another code.
            mskcdRelatorio.Enabled = False
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            
            If Not supValidaCampo(txtnmRelatorio) Then Exit Sub
            If Not funVerificaControle(txtnmRelatorio) Then Exit Sub
            
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    
    Private Sub txtnmRelatorio_Leave() Handles txtnmRelatorio.Leave
        Try
            If Not supValidaCampo(txtnmRelatorio) Then Exit Sub
            If Not funVerificaControle(txtnmRelatorio) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    
    ''' <summary>
    ''' Tab 0 hides the field bar and returns focus to the line count. Tab 1 prepares the layout
    ''' canvas.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Try
            Select Case picPrincipal.Tab
            Case 0
                Call EscondeBarraDeCampos()
                supVoltaCampo(msknrLinhaEtiqueta)
            Case 1
                ' Defaults of 4 lines, 30 columns and 2 occurrences apply only to blank fields;
                ' typed values are kept.
                msknrLinhaEtiqueta.Text = IIf(msknrLinhaEtiqueta.Text = "", "4", msknrLinhaEtiqueta.Text)
                msknrColunaEtiqueta.Text = IIf(msknrColunaEtiqueta.Text = "", "30", msknrColunaEtiqueta.Text)
                msknrOcorrenciaEtiqueta.Text = IIf(msknrOcorrenciaEtiqueta.Text = "", "2", msknrOcorrenciaEtiqueta.Text)
                ' The canvas is sized from the line and column counts, so those counts must be
                ' filled before this call.
                Call AjustaPicImpressao(msknrLinhaEtiqueta.Text, msknrColunaEtiqueta.Text)
                Call MostraBarraDeCampos()
                picEtiqueta.Focus()
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub msknrLinhaEtiqueta_Leave() Handles msknrLinhaEtiqueta.Leave
        Try
            If Not supValidaCampo(msknrLinhaEtiqueta) Then Exit Sub
            If Not funVerificaControle(msknrLinhaEtiqueta) Then Exit Sub
            ' Values above 70 are reported, replaced by 70 and focus goes back on tab 0; for
            ' example 85 becomes 70.
            If Val(msknrLinhaEtiqueta.Text) > 70 Then
                Call supSMsgBox("Número de Linhas não pode ser maior que 70 (" & msknrLinhaEtiqueta.Text & ").", vbExclamation)
                Me.msknrLinhaEtiqueta.Text = "70"
                supVoltaCampoComSSTab(picPrincipal, msknrLinhaEtiqueta, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub msknrColunaEtiqueta_Leave() Handles msknrColunaEtiqueta.Leave
        Try
            If Not supValidaCampo(msknrColunaEtiqueta) Then Exit Sub
            If Not funVerificaControle(msknrColunaEtiqueta) Then Exit Sub
            ' Same cap rule for columns: anything above 150, such as 180, is reset to 150.
            If Val(msknrColunaEtiqueta.Text) > 150 Then
                Call supSMsgBox("O número máximo permitido de colunas é 150.", vbExclamation)
                Me.msknrColunaEtiqueta.Text = "150"
                supVoltaCampoComSSTab(picPrincipal, msknrColunaEtiqueta, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub msknrOcorrenciaEtiqueta_Leave() Handles msknrOcorrenciaEtiqueta.Leave
        Try
            If Not supValidaCampo(msknrOcorrenciaEtiqueta) Then Exit Sub
            If Not funVerificaControle(msknrOcorrenciaEtiqueta) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub mskNumeroVias_Leave() Handles mskNumeroVias.Leave
        Try
            If Not supValidaCampo(mskNumeroVias) Then Exit Sub
            ' Only an empty text or exactly "0" is changed to one copy; other values pass through
            ' unchanged.
            If mskNumeroVias.Text = "" Or mskNumeroVias.Text = "0" Then mskNumeroVias.Text = "1"
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Acts as the last field of the first tab: it sends focus back while the name is blank,
    ''' otherwise it opens the layout tab.
    ''' </summary>
    Private Sub cboTipoImpressao_Leave() Handles cboTipoImpressao.Leave
        Try
            If txtnmRelatorio.Text = "" Then
                supVoltaCampo(txtnmRelatorio)
            Else
                picPrincipal.Tab = 1
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Shifting the canvas and the vertical ruler by the same negative offset keeps them aligned;
    ''' for example NewValue 120 puts both Tops at -120.
    ''' </summary>
    Private Sub vsbScroll_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbScroll.Scroll
        picEtiqueta.Top = 0 - e.NewValue
        picEscalaV.Top = 0 - e.NewValue
    End Sub

    ''' <summary>
    ''' Horizontal counterpart: the canvas and the horizontal ruler move left together.
    ''' </summary>
    Private Sub hsbScroll_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbScroll.Scroll
        picEtiqueta.Left = 0 - e.NewValue
        picEscalaH.Left = 0 - e.NewValue
    End Sub

    ''' <summary>
    ''' Opens the settings of the field whose label was double-clicked, using the same index as
    ''' TabPosicaoCampo.
    ''' </summary>
    Private Sub lbldsCampo_DblClick(ByRef Index As Short)
        Try
            subParametroCampo(Index)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub lbldsCampo_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' The press point is kept so MouseMove can decide whether the pointer has moved far
            ' enough to count as a drag.
            UltimoMouseDown = New PointF(x, Y)

            ' Resets every field label to the colour of the first label, so only the pressed label
            ' stays red afterwards.
            For Each Item In lbldsCampo
                Item.BackColor = Me.lbldsCampo_000.BackColor
            Next

            lbldsCampo(Index).BackColor = Color.Red
            Me.lblnmCampo.Visible = False
            locXAnterior = x
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub lbldsCampo_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            ' A drag starts when EstaArrastando reports one from the stored press point and the
            ' current point. Otherwise the handler shows the hover caption.
            If modRotinasForms.EstaArrastando(lbldsCampo(Index), Button, UltimoMouseDown, New PointF(x, Y)) Then
                lblnmCampo.Visible = False

                Call modRotinasForms.DesenharSilhuetaAoArrastar(lbldsCampo(Index))

                lbldsCampo(Index).Drag(VBRUN.DragConstants.vbBeginDrag)

            ElseIf lblnmCampo.Caption <> TabPosicaoCampo(Index).dsLabelRelatorio Or Me.lblnmCampo.Visible = False Then

                ' The caption is updated only when its text differs or it is hidden, which avoids
                ' repositioning it on every move over the same field.
                lblnmCampo.Caption = TabPosicaoCampo(Index).dsLabelRelatorio
                lblnmCampo.Visible = True
                lblnmCampo.AutoSize = True
                ' Left-aligns the caption with the field unless it would pass the canvas edge, in
                ' which case its right edge is placed at the field's left. For example, Left 900,
                ' width 300 and canvas 1000 give 600.
                lblnmCampo.Left = IIf(lbldsCampo(Index).Left + lblnmCampo.Width > picEtiqueta.Width, (lbldsCampo(Index).Left - lblnmCampo.Width), lbldsCampo(Index).Left)
                ' Fields at or below the top of the last line get the caption above them, others
                ' get it below. With 4 lines and a line height of 200, the threshold is 600.
                lblnmCampo.Top = IIf(lbldsCampo(Index).Top >= AlturaDaLinha * (CInt(msknrLinhaEtiqueta.Text) - 1), (lbldsCampo(Index).Top - lbldsCampo(Index).Height), (lbldsCampo(Index).Top + lbldsCampo(Index).Height))

                ' The yellow hover highlight never replaces the red selection mark.
                If lbldsCampo(Index).BackColor <> Color.Red Then
                    lbldsCampo(Index).BackColor = Color.Yellow
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub lbldsCampo_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Ends any drag started in MouseDown or MouseMove when the button is released.
            lbldsCampo(Index).Drag(VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Moving onto the caption itself hides it; the surrounding surfaces below do the same, so the
    ''' caption disappears once the pointer leaves a field.
    ''' </summary>
    Private Sub lblnmCampo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampo.MouseMove
        Try
            lblnmCampo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub panPagina2_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles panPagina2.MouseMove
        Try
            lblnmCampo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other surfaces, this ruler border hides the caption on click rather than on mouse
    ''' movement.
    ''' </summary>
    Private Sub picBordaEscalaH_Click() Handles picBordaEscalaH.Click
        Try
            lblnmCampo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub picBordaEscalaV_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaEscalaV.MouseMove
        Try
            lblnmCampo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub picBordaEtiqueta_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaEtiqueta.MouseMove
        Try
            lblnmCampo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub picBordaGeral_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeral.MouseMove
        Try
            lblnmCampo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

End Class
