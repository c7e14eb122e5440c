' Handles the subempenho, creditor-type and tab events of the TCERJ empenho documents form, along
' with the payment-date lookup and the Consulta button. When the user leaves the subempenho field,
' the code checks that an empenho was entered and confirms the subempenho exists in Subempenho. It
' then reads the payment date through ProcuraDataPagto, compares its month with the movement month
' in mskMes, and loads the values with buscaValoresEmpenho. ProcuraDataPagto fills
' glbSequenciaSubEmpenho and locDtExigibilidade, which the leave handler reads right after the
' call, so the call must come before those checks. Switching tabs clears every document section
' and enables only the panel of the chosen tab.
#Region "Imports"

Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports ExportadorStimulsoft
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports JALVIVIK.Xbrl.Importador
Imports JALVIVIK.Xbrl.Exportacao
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.Utils
#End Region

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

#Region "Controles"

#End Region

#Region "Variáveis locais"

    'Variável locais 

#End Region

#Region "Formulário"

    ''' <summary>
    ''' Validates the subempenho when focus leaves the field. A zero or blank value takes the
    ''' empenho-level path. Any other value must exist in Subempenho for the empenho and the UG on
    ''' screen. locCatEmpenho picks the month rule: category 1 needs the payment month to equal
    ''' mskMes, while higher categories only need it not to exceed mskMes. For example, category 2
    ''' with payment in March passes with mskMes 5 and fails with mskMes 2.
    ''' </summary>
    Private Sub mskSubempenho_Leave() Handles mskSubEmpenho.Leave

        ' When the form is opened from the menu, the sequence is reset to zero before any
        ' validation, so an earlier subempenho value is not reused.
        If locPeloMenu Then
            glbSequenciaSubEmpenho = 0
        End If

        If supValidaCampo(mskSubEmpenho) Then
            ' A subempenho without an empenho is meaningless here, so the field is blanked and the
            ' handler ends.
            If Not supCampoPreenchido(mskEmpenho) Then
                mskSubEmpenho.Text = ""
                Exit Sub
            End If

            ' Zero is refused when FunExisteSubEmpenho returns true, which sends the user back to
            ' type a real sequence.
            If Val(mskSubEmpenho.Text) = 0 AndAlso FunExisteSubEmpenho() Then
                supSMsgBox("Informe o subempenho.", 16)
                supVoltaCampo(mskSubEmpenho)
                Exit Sub
            End If

            If Val(mskSubEmpenho.Text) = 0 Then
                glbSequenciaSubEmpenho = 0
                Call ProcuraDataPagto()
                ' locDtExigibilidade holds whatever ProcuraDataPagto left in it; when it is empty,
                ' the month checks are skipped.
                If locDtExigibilidade <> "" Then
                    ' Month() reads the date stored as text. For category 1, a payment in April
                    ' with mskMes 5 fails the equality test, and the whole form is cleared.
                    If locCatEmpenho = 1 And Month(locDtExigibilidade) <> Val(mskMes.Text) Then
                        supSMsgBox("Mês de pagamento e mês de movimento diferentes!", 16)
                        mskEmpenho.Text = ""
                        supLimpaForm(Me)
                        Exit Sub
                    ElseIf locCatEmpenho > 1 And Month(locDtExigibilidade) > Val(mskMes.Text) Then
                        supSMsgBox("Mês de movimento menor que mês de pagamento!", 16)
                        mskEmpenho.Text = ""
                        supLimpaForm(Me)
                        Exit Sub
                    End If
                End If

                'Busca o valor a comprovar
                ' a partir da data de exigibilidade ate o mes informado na tela

                Call FunObterValorAComprovarAteMes(glbNrEmpenho, glbSequenciaSubEmpenho, glbAnoEmpenho, glbcdUGArgumento)

                ' After the empenho-level lookup, the field is shown as 0.
                mskSubEmpenho.Text = 0
                ' locConsultaValor ensures buscaValoresEmpenho runs only once. LocControle is set
                ' to -1 while the Consulta button is enabled and then returned to 0.
                If Not locConsultaValor Then
                    LocControle = -1
                    sbbButtonBar.ButtonEnabled("Consulta") = True
                    LocControle = 0

                    locConsultaValor = True

                    buscaValoresEmpenho(glbNrEmpenho, glbSequenciaSubEmpenho, glbAnoEmpenho, glbcdUGArgumento)
                End If
            Else
                Dim vlComprovado As Decimal

                'Existe o subempenho para o Empenho?
                glbSQL = "SELECT nrSequenciaSubEmpenho FROM Subempenho"
                ' Quotes in the empenho number are doubled so the SQL string literal stays well
                ' formed. The sequence and UG pass through Val, so non-numeric text becomes 0.
                glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And nrSequenciaSubEmpenho = " & Val(mskSubEmpenho.Text)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                ' If the query cannot be opened, the cursor is restored and the handler returns
                ' with the form unchanged.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsTipoForwardOnly, glbPlataforma, snpSubempenho) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If

                ' No row means this subempenho does not belong to the empenho and UG, so the
                ' sequence is reset and the form cleared.
                If snpSubempenho.EOF Then
                    supSMsgBox("Subempenho não cadastrado.", 16)
                    glbSequenciaSubEmpenho = 0
                    snpSubempenho.Close()

                    supLimpaForm(Me)
                    Exit Sub
                End If

                ' Screen values are passed here instead of the globals, because
                ' glbSequenciaSubEmpenho is only updated a few steps below.
                buscaValoresEmpenho(mskEmpenho.Text, CInt(Val(mskSubEmpenho.Text)), CInt(Val(mskAno.Text)), CInt(Val(mskcdUG.Text)))

                ' a partir da data de exigibilidade ate o mes informado na tela
                vlComprovado = FunObterValorAComprovarAteMes(mskEmpenho.Text, CInt(Val(mskSubEmpenho.Text)), CInt(Val(mskAno.Text)), CInt(Val(mskcdUG.Text)))

                glbSequenciaSubEmpenho = mskSubEmpenho.Text

                ' With nothing left to prove, a form opened from the menu simply ends this
                ' handler; otherwise the user is sent back to the empenho field.
                If vlComprovado = 0 Then
                    snpSubempenho.Close()
                    If Not locPeloMenu Then
                        supSMsgBox("Não há valor a comprovar!", 16)
                        supVoltaCampo(mskEmpenho)
                        Exit Sub
                    End If
                Else
                    Call ProcuraDataPagto()
                    If locDtExigibilidade <> "" Then
                        If locCatEmpenho = 1 And Month(locDtExigibilidade) <> Val(mskMes.Text) Then
                            supSMsgBox("Mês de pagamento e mês de movimento diferentes!", 16)
                            mskEmpenho.Text = ""
                            snpSubempenho.Close()
                            supVoltaCampo(mskEmpenho)
                            Exit Sub
                        ElseIf locCatEmpenho > 1 And Month(locDtExigibilidade) > Val(mskMes.Text) Then
                            supSMsgBox("Mês de movimento menor que mês de pagamento!", 16)
                            mskEmpenho.Text = ""
                            supVoltaCampo(mskEmpenho)
                            snpSubempenho.Close()
                            Exit Sub
                        End If
                    Else
                        ' With no payment in the month, a form opened from the menu only shows a
                        ' notice. Otherwise the form is unloaded through BeginInvoke, so the
                        ' unload runs after this Leave event has finished.
                        If locPeloMenu Then
                            supSMsgBox("Não há pagamento para este empenho no mês informado!", 64)
                        Else
                            snpSubempenho.Close()
                            mskEmpenho.Text = ""
                            supSMsgBox("Não há pagamento para este empenho no mês informado!", 64)
                            Me.BeginInvoke(New Action(Sub() VBLibrary.VB6Methods.Unload6(Me)))
                            Exit Sub
                        End If
                    End If
                    ' Comparing locConsultaValor with 0 is the same test as Not locConsultaValor
                    ' on the zero-subempenho path.
                    If locConsultaValor = 0 Then
                        LocControle = -1
                        sbbButtonBar.ButtonEnabled("Consulta") = True
                        LocControle = 0

                        locConsultaValor = True

                        buscaValoresEmpenho(glbNrEmpenho, glbSequenciaSubEmpenho, glbAnoEmpenho, glbcdUGArgumento)
                    End If
                    snpSubempenho.Close()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only Backspace (8), '1' to '3' (49 to 51) and 'a' to 'c' (97 to 99) are accepted. Any other
    ''' key is replaced by code 145 and the field is blanked.
    ''' </summary>
    Private Sub mskTipoCredorDoc_KeyPress(ByRef KeyAscii As Short) Handles mskTipoCredorDoc.KeyPress
        If KeyAscii <> 8 And KeyAscii <> 49 And KeyAscii <> 50 And KeyAscii <> 51 And KeyAscii <> 97 And KeyAscii <> 98 And KeyAscii <> 99 Then
            KeyAscii = 145
            mskTipoCredorDoc.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Shows the creditor type name and picks the Pessoa Física or Pessoa Jurídica mask for
    ''' mskCgcDoc. The mask changes only when locAltera is 0 and the field is still empty, so a
    ''' number already entered keeps its format. Type 3 fills in a fixed number, formats it and
    ''' disables the field.
    ''' </summary>
    Private Sub mskTipoCredorDoc_Leave() Handles mskTipoCredorDoc.Leave
        If supValidaCampo(mskTipoCredorDoc) Then
            If supCampoPreenchido(mskTipoCredorDoc) Then
                If mskTipoCredorDoc.Text = "1" Then
                    CType(lblTipoCredorDoc, VBLibrary.VB6Label).Caption = "Pessoa Física"
                    If locAltera = 0 And mskCgcDoc.Text = "" Then
                        mskCgcDoc.Mask = "000000000-00"
                    End If
                ElseIf mskTipoCredorDoc.Text = "2" Then
                    CType(lblTipoCredorDoc, VBLibrary.VB6Label).Caption = "Pessoa Jurídica"
                    If locAltera = 0 And mskCgcDoc.Text = "" Then
                        mskCgcDoc.Mask = "00000000/0000-00"
                    End If
                ElseIf mskTipoCredorDoc.Text = "3" Then
                    CType(lblTipoCredorDoc, VBLibrary.VB6Label).Caption = "Outros"
                    mskCgcDoc.Text = "99999999999"
                    ' Format6 lays the 11 digits out as 000.000.000-00.
                    mskCgcDoc.Text = VBLibrary.VB6Methods.Format6(mskCgcDoc.Text, "000\.000\.000\-00", 0, 0)
                    mskCgcDoc.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like the document creditor handler, but for mskCgcNota and only for types 1 and 2; a 3
    ''' leaves the label and field unchanged.
    ''' </summary>
    Private Sub mskTipoCredorNota_Leave() Handles mskTipoCredorNota.Leave
        If supValidaCampo(mskTipoCredorNota) Then
            If supCampoPreenchido(mskTipoCredorNota) Then
                If mskTipoCredorNota.Text = "1" Then
                    CType(lblTipoCredorNota, VBLibrary.VB6Label).Caption = "Pessoa Física"
                    If locAltera = 0 And mskCgcNota.Text = "" Then
                        mskCgcNota.Mask = "000000000-00"
                    End If
                ElseIf mskTipoCredorNota.Text = "2" Then
                    CType(lblTipoCredorNota, VBLibrary.VB6Label).Caption = "Pessoa Jurídica"
                    If locAltera = 0 And mskCgcNota.Text = "" Then
                        mskCgcNota.Mask = "00000000/0000-00"
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key filter as mskTipoCredorDoc: any key outside Backspace, 1 to 3 and a to c
    ''' blanks the field.
    ''' </summary>
    Private Sub mskTipoFornecedor_KeyPress(ByRef KeyAscii As Short) Handles mskTipoFornecedor.KeyPress
        If KeyAscii <> 8 And KeyAscii <> 49 And KeyAscii <> 50 And KeyAscii <> 51 And KeyAscii <> 97 And KeyAscii <> 98 And KeyAscii <> 99 Then
            KeyAscii = 145
            mskTipoFornecedor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Mirrors mskTipoCredorDoc_Leave for mskCgcRecibo, including type 3 filling in and locking the
    ''' field.
    ''' </summary>
    Private Sub mskTipoFornecedor_Leave() Handles mskTipoFornecedor.Leave
        If supValidaCampo(mskTipoFornecedor) Then
            If supCampoPreenchido(mskTipoFornecedor) Then
                If mskTipoFornecedor.Text = "1" Then
                    CType(lblTipoFornecedor, VBLibrary.VB6Label).Caption = "Pessoa Física"
                    If locAltera = 0 And mskCgcRecibo.Text = "" Then
                        mskCgcRecibo.Mask = "000000000-00"
                    End If
                ElseIf mskTipoFornecedor.Text = "2" Then
                    CType(lblTipoFornecedor, VBLibrary.VB6Label).Caption = "Pessoa Jurídica"
                    If locAltera = 0 And mskCgcRecibo.Text = "" Then
                        mskCgcRecibo.Mask = "00000000/0000-00"
                    End If
                ElseIf mskTipoFornecedor.Text = "3" Then
                    CType(lblTipoFornecedor, VBLibrary.VB6Label).Caption = "Outros"
                    mskCgcRecibo.Text = "99999999999"
                    mskCgcRecibo.Text = VBLibrary.VB6Methods.Format6(mskCgcRecibo.Text, "000\.000\.000\-00", 0, 0)
                    mskCgcRecibo.Enabled = False
                End If
            End If
        End If
    End Sub

#Region "Funções ao clicar na Aba"

    ''' <summary>
    ''' Turns off all five tab panels; subHabilitaAbaSelecionada calls it first so that earlier
    ''' selections leave nothing enabled.
    ''' </summary>
    Private Sub subDesabilitaTodasAbas()
        picRecibo.Enabled = False
        picBilhete.Enabled = False
        picFolha.Enabled = False
        picDiaria.Enabled = False
        picDocumentos.Enabled = False
    End Sub

    ''' <summary>
    ''' After everything is disabled, at most one panel is enabled. Tab 0 leaves all panels off, and
    ''' tab 3 also loads its data through subCarregaFolha.
    ''' </summary>
    Private Sub subHabilitaAbaSelecionada()
        subDesabilitaTodasAbas()
        Select Case picTabs.Tab
            Case 0
            Case 1
                picRecibo.Enabled = True
            Case 2
                picBilhete.Enabled = True
            Case 3
                picFolha.Enabled = True
                subCarregaFolha()
            Case 4
                picDiaria.Enabled = True
            Case 5
                picDocumentos.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Every section is cleared and Grava and Exclui are disabled on each switch, so data typed on
    ''' the previous tab cannot be saved or deleted from the new one. locTabAtivo is 1-based, so tab
    ''' 2 gives 3.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        subLimpaNota()
        subLimpaRecibo()
        subLimpaBilhete()
        subLimpaFolha()
        subLimpaDiaria()
        subLimpaDoc()

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        subHabilitaAbaSelecionada()

        locTabAtivo = picTabs.Tab + 1
    End Sub

#End Region

#End Region

#Region "Fundo"

    ''' <summary>
    ''' Finds the payment date for the current empenho and subempenho and stores it in
    ''' locDtExigibilidade. Category 1 reads a type 445 movement in the month typed. Other
    ''' categories take the earliest type 445 movement in any month, which the caller then compares
    ''' with mskMes.
    ''' </summary>
    Private Sub ProcuraDataPagto()

        ' A blank subempenho is treated as sequence 0 and shown as 0 in the field.
        If mskSubEmpenho.Text = "" Then
            mskSubEmpenho.Text = 0
            glbSequenciaSubEmpenho = 0
        Else
            glbSequenciaSubEmpenho = Val(mskSubEmpenho.Text)
        End If

        ' The hourglass is reset on both the failure exit and the normal end.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If locCatEmpenho = 1 Then

            glbSQL = "SELECT dtMovimento as DAT FROM Movimento"
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdTipoMovimento = 445 And month(dtMovimento) = " & Val(mskMes.Text)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        Else

            glbSQL = "SELECT Min(dtMovimento) as DAT FROM Movimento"
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdTipoMovimento = 445"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsTipoForwardOnly, glbPlataforma, snpDataExigibilidade) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' A null DAT becomes an empty string. With no row, locDtExigibilidade is left untouched.
        If Not snpDataExigibilidade.EOF() Then
            locDtExigibilidade = If(IsNull(snpDataExigibilidade("DAT").Value), "", snpDataExigibilidade("DAT").Value)
        End If

        snpDataExigibilidade.Close()

        VisualBasic6_Support.Screen6.MousePointer = 0
    End Sub

#End Region

#Region "Botões"

    ''' <summary>
    ''' Sends a Tab key to move focus out of the current field, then reloads values using the
    ''' globals set by the subempenho handler, but only when an empenho has been entered.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        LocControle = -1
        LocControle = 0
        modRotinas.SendKeys("{TAB}", False)
        If supCampoPreenchido(mskEmpenho) Then
            buscaValoresEmpenho(glbNrEmpenho, glbSequenciaSubEmpenho, glbAnoEmpenho, glbcdUGArgumento)
        End If
    End Sub

#End Region
End Class
