' Drives part of a multi-tab form for documents attached to one empenho. The date buttons pass a
' masked date field's text to a modal calendar form through the shared glbDtCalendario and write
' back whatever it leaves there. Helper queries on the Movimento table find liquidation or payment
' dates for the current empenho, year, sub-empenho and UG and store them in form-level fields.
' Form_Load sets up the controls and marks the form with Tag "#LIMPAR#". The first Form_Paint then
' clears every tab and moves focus. The first Form_Activate closes the form when nothing has been
' paid, but only when the form was opened for a given empenho rather than from the menu.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Does anything only when the clicked button is still the active control. Index selects which
    ''' of the five recibo date fields is exchanged with the calendar.
    ''' </summary>
    Private Sub cmdConsultaDataRecibo_Click(ByRef Index As Short)
        'Parâmetros: Index:             Índice da coleção de objetos. Número inteiro que identifica o objeto dentro da coleção.
        'Finalidade: esta rotina realiza a chamada do formulário frmCalendario, passando os parâmetros necessários
        If ActiveControl6 Is cmdConsultaDataRecibo(Index) Then
            ' Places the calendar 600 twips above the button and caps its top at 4140. For
            ' example, a button Top of 1000 on a form at Top 4000 gives 4400, which is clamped to
            ' 4140.
            glbTopCalendario = cmdConsultaDataRecibo(Index).Top + Top - 600
            If glbTopCalendario > 4140 Then glbTopCalendario = 4140
            ' Places the calendar 270 twips to the right of the button's right edge, in screen
            ' coordinates. The next check moves it 2655 twips to the left when that value exceeds
            ' Screen6.Height.
            glbLeftCalendario = cmdConsultaDataRecibo(Index).Left + cmdConsultaDataRecibo(Index).Width + Left + 270
            If glbLeftCalendario > Screen6.Height Then
                glbLeftCalendario = glbLeftCalendario - 2655
            End If
            ' LocControle holds -1 only while the modal calendar is open and goes back to 0
            ' afterwards.
            LocControle = -1
            Select Case Index
                Case 0
                    ' Show(1, ...) is modal, so the next assignment runs only after the calendar
                    ' closes and reads the value it left in glbDtCalendario. Cases 1 to 4 repeat
                    ' this seed, focus, show and read-back order for their own fields.
                    glbDtCalendario = mskDataRecibo.Text
                    SULibrary.modSULIB.supVoltaCampo(mskDataRecibo)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDataRecibo.Text = glbDtCalendario
                Case 1
                    glbDtCalendario = mskDtComprovacaoRecibo.Text
                    SULibrary.modSULIB.supVoltaCampo(mskDtComprovacaoRecibo)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtComprovacaoRecibo.Text = glbDtCalendario
                Case 2
                    glbDtCalendario = mskDtLiquidacaoRecibo.Text
                    SULibrary.modSULIB.supVoltaCampo(mskDtLiquidacaoRecibo)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtLiquidacaoRecibo.Text = glbDtCalendario
                Case 3
                    glbDtCalendario = mskDtExigibilidadeRecibo.Text
                    SULibrary.modSULIB.supVoltaCampo(mskDtExigibilidadeRecibo)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtExigibilidadeRecibo.Text = glbDtCalendario
                Case 4
                    glbDtCalendario = mskDtJustificativaRecibo.Text
                    SULibrary.modSULIB.supVoltaCampo(mskDtJustificativaRecibo)
                    CPGeral.frmCalendario.Show(1, Nothing)
                    mskDtJustificativaRecibo.Text = glbDtCalendario
            End Select
            LocControle = 0
        End If
    End Sub
    Private Sub cmdConsultaDataRecibo_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        'Parâmetros: Index:             Índice da coleção de objetos. Número inteiro que identifica o objeto dentro da coleção.
        '            Button:            Constante correspondente ao botão pressionado.
        '            Shift:             Número inteiro escolhido a partir das constantes de desvio correspondendo ao desvio (Shift, SHIFT+TAB) no momento em que ocorrer o evento MouseDown
        '            x:                 Posição horizontal atual do ponteiro do mouse. A posição é especificada em termos de coordenadas x e com base nas configurações atuais ScaleMode de do objeto.
        '            y:                 Posição vertical atual do ponteiro do mouse. A posição é especificada em termos de coordenadas y e com base nas configurações atuais ScaleMode de do objeto.
        'Finalidade: esta rotina carrega o campo ativo com o evento ocorrido.
        If Button = 1 Then
            ' Reacts only to Button = 1 (the left button); other buttons leave the control's value
            ' unchanged.
            ActiveControl6.Value = True
        End If
    End Sub
    ''' <summary>
    ''' Stores the earliest dtMovimento of movement types 440 or 443 for the current empenho filter
    ''' in locDtLiquidacao. MIN over no matching rows still returns one row holding NULL, so the
    ''' IsNull check covers the empty case and yields "".
    ''' </summary>
    Private Sub DataLiquidacao()
        ' An empty sub-empenho field is set to 0 so the query gets a numeric filter. When the
        ' field is not empty, the existing glbSequenciaSubEmpenho is used as it is, not parsed
        ' from the field.
        If mskSubEmpenho.Text = "" Then
            mskSubEmpenho.Text = 0
            glbSequenciaSubEmpenho = 0
        End If
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        glbSQL = "Select Min(dtMovimento) as DAT From Movimento "
        ' Single quotes are doubled so the empenho number stays one SQL string literal. The year
        ' and UG pass through Val, so non-numeric text becomes 0.
        glbSQL = glbSQL & "Where nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " And dtAnoEmissao = " & Val(lblAno.Caption)
        glbSQL = glbSQL & " And idEmpenho = 1"
        glbSQL = glbSQL & " And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
        glbSQL = glbSQL & " And (cdTipoMovimento = 440 OR cdTipoMovimento = 443)"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' If the recordset cannot be created, the cursor is restored and locDtLiquidacao keeps its
        ' previous value.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpDataLiquidacao) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not IsNull(snpDataLiquidacao.Item("DAT").Value) Then
            locDtLiquidacao = snpDataLiquidacao.Item("DAT").Value
        Else
            locDtLiquidacao = ""
        End If
        Screen6.MousePointer = MousePointerConstants.vbDefault
        snpDataLiquidacao.Close()
    End Sub
    ''' <summary>
    ''' Works in two modes for payment movement types 445 or 453. With locdtPagamento empty, it
    ''' loads the earliest payment date. Otherwise it checks whether a payment exists exactly on
    ''' locData and keeps that date, or clears it when none exists. Results are read from the shared
    ''' glbSnapShot filled by supCreateRecordset.
    ''' </summary>
    Private Sub DataPagamento()
        If mskSubEmpenho.Text = "" Then
            mskSubEmpenho.Text = 0
            glbSequenciaSubEmpenho = 0
        End If
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If locdtPagamento = "" Then
            glbSQL = "Select Min(dtMovimento) as DAT From Movimento "
            glbSQL = glbSQL & "Where nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " And dtAnoEmissao = " & Val(lblAno.Caption)
            glbSQL = glbSQL & " And idEmpenho = 1"
            glbSQL = glbSQL & " And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " And (cdTipoMovimento = 445 OR cdTipoMovimento = 453)"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                locdtPagamento = ""
            Else
                If Not IsNull(glbSnapShot.Item("DAT").Value) Then
                    locdtPagamento = glbSnapShot.Item("DAT").Value
                Else
                    locdtPagamento = ""
                End If
            End If
            glbSnapShot.Close()
        Else
            ' Val reads leading digits, so a value such as "15/03/2024" gives 15 and counts as
            ' true. A value that does not start with a nonzero number skips the check and leaves
            ' locdtPagamento unchanged.
            If Val(locData) Then
                glbSQL = "Select dtMovimento as DAT From Movimento "
                glbSQL = glbSQL & "Where nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
                glbSQL = glbSQL & " And dtAnoEmissao = " & Val(lblAno.Caption)
                glbSQL = glbSQL & " And idEmpenho = 1"
                glbSQL = glbSQL & " And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
                glbSQL = glbSQL & " And (cdTipoMovimento = 445 OR cdTipoMovimento = 453) "
                ' The date is formatted month-first inside # delimiters, the Jet/Access
                ' date-literal form, so the day and month are not swapped by locale.
                glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(locData, "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If glbSnapShot.EOF Then
                    locdtPagamento = ""
                Else
                    If Not IsNull(glbSnapShot.Item("DAT").Value) Then
                        locdtPagamento = glbSnapShot.Item("DAT").Value
                    Else
                        locdtPagamento = ""
                    End If
                End If
                glbSnapShot.Close()
            End If
        End If
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' On the first call the stored value is empty, so it takes the current empenho, compares equal
    ''' at once and disables the key fields. Later calls with a different empenho only record the
    ''' new number and leave the fields enabled.
    ''' </summary>
    Private Sub DesabilitaChave()
        If locnrEmpenhoAnt.Value = "" Then
            locnrEmpenhoAnt.Value = mskEmpenho.Text
        End If
        If locnrEmpenhoAnt.Value <> mskEmpenho.Text Then
            locnrEmpenhoAnt.Value = mskEmpenho.Text
        Else
            mskMes.Enabled = False
            mskEmpenho.Enabled = False
            mskSubEmpenho.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Each tab button changes picTabs.Tab only when mskEmpenho is filled. The mapping is D to tab
    ''' 4, N to 0, O to 5, P to 3 and R to 1.
    ''' </summary>
    Private Sub cmdD_Click() Handles cmdD.Click
        If supCampoPreenchido(mskEmpenho) Then
            picTabs.Tab = 4
        End If

    End Sub
    Private Sub cmdN_Click() Handles cmdN.Click
        If supCampoPreenchido(mskEmpenho) Then
            picTabs.Tab = 0
        End If

    End Sub
    Private Sub cmdO_Click() Handles cmdO.Click
        If supCampoPreenchido(mskEmpenho) Then
            picTabs.Tab = 5
        End If

    End Sub
    ''' <summary>
    ''' Unlike the other tab buttons, P reloads the folha data every time it is pressed.
    ''' </summary>
    Private Sub cmdP_Click() Handles cmdP.Click
        If supCampoPreenchido(mskEmpenho) Then
            picTabs.Tab = 3
            'Método que carrega os dados da Tabela Movimento para a guia da FOLHA
            subCarregaFolha()
        End If
    End Sub
    Private Sub cmdR_Click() Handles cmdR.Click
        If supCampoPreenchido(mskEmpenho) Then
            picTabs.Tab = 1
        End If
    End Sub
    ''' <summary>
    ''' Runs its check once, on the first activation, and only when the form was opened for a given
    ''' empenho (not from the menu).
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If locPrimeiraVez And Not locPeloMenu Then
            locPrimeiraVez = False
            If glbValorPago = 0 Then
                ' Clearing Tag stops Form_Paint from running its clear-and-focus sequence while
                ' the form closes. Empenho types other than 1 and 3 close without a message.
                Me.Tag = ""
                If glbTipoEmpenho = 1 Then
                    supSMsgBox("Não há valor Pago para este Empenho!", vbCritical)
                Else
                    If glbTipoEmpenho = 3 Then
                        supSMsgBox("Não há valor Pago para este Subempenho!", vbCritical)
                    End If
                End If
                supFechaForm(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Select on LocControle has no cases, so key presses reach no logic here.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        'Parâmetros: KeyCode:           Constante que representa uma tecla numa determinada etiqueta. Número inteiro que representa o valor ASCII da tecla.
        '            Shift:             Número inteiro escolhido a partir das constantes de desvio correspondendo ao desvio (Shift, SHIFT+TAB) no momento em que ocorrer o evento KeyDown.
        'Finalidade: Esta rotina carrega o campo ativo com o evento de tecla ocorrido.
        Select Case LocControle
        End Select
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Dim locContextIDFuncao As Short

        ' The global context ID is changed only while subPoeHelpContexIdObjetos assigns help IDs
        ' to the controls. It is then restored, so other forms see their own value.
        locContextIDFuncao = glbContextIDFuncao

        If SISTEMA_ENTRADA = "CPcetil" Then
            glbContextIDFuncao = 3117
        Else
            If SISTEMA_ENTRADA = "STcetil" Then
                glbContextIDFuncao = 1175
            Else
                glbContextIDFuncao = 4111
            End If
        End If
        Call subPoeHelpContexIdObjetos(Me)
        glbContextIDFuncao = locContextIDFuncao

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        picNotaFiscal.BorderStyle = 0
        picRecibo.BorderStyle = 0
        picBilhete.BorderStyle = 0
        picFolha.BorderStyle = 0
        picDiaria.BorderStyle = 0
        picDocumentos.BorderStyle = 0

        glbItemSelect = VB6VariantMethods.Null6

        ' The two branches cover every year. After 2000, comprovação fields are relabelled as
        ' payment dates, the liquidation, exigibility and justification dates and their buttons
        ' are hidden, and the recibo type combo gets two entries with ItemData 1 and 2. Up to
        ' 2000, the combo and its label are hidden.
        If Year(VariaveisGlobais.glbDtMovimento) > 2000 Then
            mskDtComprovacaoNota.Caption = "Data de Pagamento:"
            mskDtLiquidacaoNota.Visible = False
            cmdConsultaDataNota(1).Visible = False
            mskDtExigibilidadeNota.Visible = False
            cmdConsultaDataNota(2).Visible = False
            mskDtJustificativaNota.Visible = False
            cmdConsultaDataNota(3).Visible = False
            txtvlComprometidoRecibo.Visible = False
            mskDtComprovacaoRecibo.Caption = "Data de Pagamento:"
            mskDtLiquidacaoRecibo.Visible = False
            cmdConsultaDataRecibo(2).Visible = False
            mskDtExigibilidadeRecibo.Visible = False
            cmdConsultaDataRecibo(3).Visible = False
            mskDtJustificativaRecibo.Visible = False
            cmdConsultaDataRecibo(4).Visible = False
            Label34.Visible = True
            cmbTipoRecibo.AddItem("1-Comprovante de recebimentos de recursos antecipados a terceiros", -1)
            cmbTipoRecibo.ItemData(cmbTipoRecibo.NewIndex) = 1
            cmbTipoRecibo.AddItem("2-Demais recibos de empenhos pagos", -1)
            cmbTipoRecibo.ItemData(cmbTipoRecibo.NewIndex) = 2
            cmbTipoRecibo.Left = 1620
            cmbTipoRecibo.Top = 2150

            txtvlComprometidoBilhete.Visible = False
            mskDtComprovacaoBilhete.Caption = "Data Pagamento:"
            mskdtComprovacaoFolha.Caption = "Data Pagamento:"
            txtvlComprometidoFolha.Visible = False
            txtvlComprometidoDoc.Visible = False
            mskDtComprovacaoDoc.Caption = "Data Pagamento:"
            mskDtLiquidacaoDoc.Visible = False
            cmdConsultaDataDoc(2).Visible = False
            mskDtExigibilidadeDoc.Visible = False
            cmdConsultaDataDoc(3).Visible = False
            mskDtJustificativaDoc.Visible = False
            cmdConsultaDataDoc(4).Visible = False

        ElseIf Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
            Label34.Visible = False
            cmbTipoRecibo.Visible = False
        End If

        ' A positive glbTipoEmpenho means the caller supplied an empenho. Zero or negative values
        ' are treated as an opening from the menu.
        If glbTipoEmpenho > 0 Then
            locPeloMenu = False
        Else
            locPeloMenu = True
        End If
        If Not locPeloMenu Then
            mskEmpenho.Text = glbNrEmpenho
            locnrEmpenhoAnt.Value = glbNrEmpenho
            mskSubEmpenho.Text = glbSequenciaSubEmpenho
            mskMes.Text = glbMes
            ' With permission UG 9999 the caller's UG argument is used; otherwise the user's own
            ' UG is used. Either way it is padded to four digits, so 12 becomes "0012". The UG
            ' field is then locked.
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = glbcdUGArgumento
                mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsPermissaoUG
            End If
            mskcdUG.Enabled = False
        Else
            ' In menu mode the shared empenho globals are reset and the month comes from the
            ' movement date, so the user starts from an empty key.
            glbNrEmpenho = ""
            locnrEmpenhoAnt.Value = ""
            glbSequenciaSubEmpenho = 0
            mskMes.Text = Month(VariaveisGlobais.glbDtMovimento)
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsPermissaoUG
            End If
        End If

        ' The year comes from the movement date. The Movimento queries read it back with
        ' Val(lblAno.Caption), and glbAnoEmpenho gets the same value as a Short.
        lblAno.Caption = Year(VariaveisGlobais.glbDtMovimento)
        glbMes = CShort(Val(mskMes.Text))
        glbAnoEmpenho = CShort(lblAno.Caption)
        picTabs.Tab = 0
        locTabAtivo = 1
        ' The Tag marker makes the first Paint clear every tab once. locPrimeiraVez lets
        ' Form_Activate run its paid-value check once.
        Tag = "#LIMPAR#"
        locPrimeiraVez = True
    End Sub

    ''' <summary>
    ''' Clears all six tabs only while the marker is set, then empties Tag so later repaints don't
    ''' wipe the user's input. Focus goes to the month field when the UG is locked and to the UG
    ''' field in menu mode.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        If Tag = "#LIMPAR#" Then
            Enabled = True
            subLimpaNota()
            subLimpaRecibo()
            subLimpaBilhete()
            subLimpaFolha()
            subLimpaDiaria()
            subLimpaDoc()
            locTabAtivo = 1
            If Not locPeloMenu Then
                supVoltaCampo(mskMes)
            Else
                supVoltaCampo(mskcdUG)
            End If
            Tag = ""
            KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Returns "0" when no MovimentoBloqueado row exists for the month and UG; otherwise it returns
    ''' that row's idMesBloqueado. If the recordset cannot be created, the function exits without
    ''' assigning a result, so it returns Nothing.
    ''' </summary>
    Private Function funMovimentoBloqueado(parCdUG As Short, parMesMovimento As Short) As String
        Dim snp_MovimentoBloqueado As DAORecordset

        ' Both arguments are Short and are concatenated straight into the SQL text, so they need
        ' no quoting.
        glbSQL = "Select * From MovimentoBloqueado Where dtMesMovimento = " & parMesMovimento
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snp_MovimentoBloqueado) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If
        If snp_MovimentoBloqueado.EOF Then
            funMovimentoBloqueado = "0"
        Else
            funMovimentoBloqueado = snp_MovimentoBloqueado.Item("idMesBloqueado").Value
        End If
        snp_MovimentoBloqueado.Close()

    End Function


End Class
