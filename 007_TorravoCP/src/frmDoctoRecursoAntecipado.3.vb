' Drives part of a data-entry form: clearing it, choosing and checking the management unit (UG),
' the supplier and the dates, and loading empenho and subempenho data for a restos year. Lookup
' buttons pass a filter through glbWhere or glbSQL to a shared query dialog, which returns the
' chosen key in glbItemSelect. Each handler copies that key, clears it and sends TAB so the
' field's Leave handler validates it. LocControle is -1 while a modal dialog is open. Leave
' handlers validate input and fill form-level state such as locCdUG, the parsed dates, locErro and
' the empenho fields that later checks read.
#Region "Option"
Option Strict Off
Option Explicit On
#End Region

#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Converter
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
#End Region

Partial Public Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Resets fields, editing flags and form-level values for a new entry, disables the Grava and
    ''' Exclui buttons and leaves focus on the UG field. The UG text is reloaded only when the
    ''' form's Tag is "#LIMPAR#". Otherwise the UG already typed is kept and read back into locCdUG.
    ''' </summary>
    Private Sub LimpaForm()
        locFonteRecurso = 0
        Me.txtNrDocumento.Text = ""
        Me.mskdtEmissao.Text = ""
        Me.mskDtVencimento.Text = ""
        Me.txtNrSerie.Text = ""
        Me.txtnrAIDF.Text = ""
        Me.txtnrEletronica.Text = ""
        Me.mskCdFornecedor.Text = ""
        Me.txtdsDespesa.Text = ""
        loccdCredor = 0
        Me.txtnrMovtoPrestacao.Text = ""
        Me.cmbTpDocumento.Enabled = True
        Me.txtNrDocumento.Enabled = True
        Me.txtnrEletronica.Enabled = True
        LocControle = 0
        Me.cmbTpDocumento.ListIndex = 0
        Me.txtNrSerie.Enabled = True
        Me.txtnrAIDF.Enabled = True
        Me.mskDtMovimento.Enabled = True
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False
        Me.cmbIdEmpenho.ListIndex = 0
        Me.txtValor.Text = ""
        Me.txtNrEmpenho.Text = ""
        Me.mskNrSubempenho.Text = ""
        ' The restos year defaults to the exercise year, which mskdtAnoRestos_Leave rejects once
        ' an empenho number is filled, so the user must change it to use a restos empenho.
        Me.mskdtAnoRestos.Text = Year(glbDtMovimento)
        If Me.Tag = "#LIMPAR#" Then
            ' A permission of 9999 is the all-units case, matching the lookup and Leave checks
            ' below, so the creation UG is used. Any other value is the user's single permitted
            ' UG.
            If glbPermissaoUG = 9999 Then
                Me.mskcdUG.Text = Format(glbCdUgCriacao, "0000")
                Me.lbldsUnidadeGestora.Caption = glbdsUGCriacao
            Else
                Me.mskcdUG.Text = Format(glbPermissaoUG, "0000")
                Me.lbldsUnidadeGestora.Caption = glbdsPermissaoUG
            End If
        End If
        ' Val of an empty field gives 0, so locCdUG becomes 0 when the UG field is blank and no
        ' Tag reset filled it.
        locCdUG = CShort(Val(Me.mskcdUG.Text))
        Me.lblFonteRecurso.Caption = ""
        Me.mskCdFornecedor.Text = ""
        Me.mskCdFornecedor.Description = ""
        Me.txtValor.Text = ""
        Me.fraEmpenho.Enabled = True
        Me.mskcdUG.Enabled = True
        supVoltaCampo(Me.mskcdUG)
        locVlAnterior = 0
        locnrProcessoPrestacaoContas = ""
    End Sub

    ''' <summary>
    ''' When glbTipoInstituicao is 1, suppliers are filtered by the creation UG rather than the
    ''' typed UG, the same rule mskCdFornecedor_Leave uses. The sent TAB makes that Leave handler
    ''' check the chosen code.
    ''' </summary>
    Private Sub mskCdFornecedor_ButtonClick() Handles mskCdFornecedor.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = vbHourglass
        LocControle = -1
        If glbTipoInstituicao = 1 Then
            glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = " cdUnidadeGestora = " & Val(Me.mskcdUG.Text)
        End If
        funConsultaTabela("Fornecedor", True)
        LocControle = 0
        If glbItemSelect <> "" Then
            Me.mskCdFornecedor.Text = glbItemSelect
            ' Clearing the shared selection stops a later cancelled lookup from picking up this
            ' value again.
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Validation is skipped when focus moves to the button bar, so toolbar actions are not blocked
    ''' by an unfinished supplier code. Otherwise the supplier must exist in the UG chosen by the
    ''' same institution-type rule as the lookup, and its stored document number must pass the check
    ''' for its type before the name is shown.
    ''' </summary>
    Private Sub mskCdFornecedor_Leave() Handles mskCdFornecedor.Leave
        Dim snpFornecedor As DAORecordset
        If Not Me.ActiveControl6 Is Me.sbbButtonBar Then
            If supValidaCampo(Me.mskCdFornecedor) Then
                glbSQL = "SELECT nmFornecedor, idTipoFornecedor, nrCgcCpf FROM Fornecedor"
                glbSQL = glbSQL & " WHERE cdFornecedor = " & CStr(Val(Me.mskCdFornecedor.Text))
                If glbTipoInstituicao = 1 Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
                Else
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(Me.mskcdUG.Text))
                End If
                ' On a failed query the pointer is reset, because the lookup button may have left
                ' the hourglass on.
                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpFornecedor) = False Then
                    VisualBasic6_Support.Screen6.MousePointer = vbDefault
                    Exit Sub
                End If
                If snpFornecedor.EOF Then
                    supSMsgBox("O Fornecedor não está cadastrado.", vbOKOnly + vbCritical)
                    Me.mskCdFornecedor.Description = ""
                    supVoltaCampo(Me.mskCdFornecedor)
                Else
                    ' Type 1 suppliers have their stored number checked as a CPF under an 11-digit
                    ' mask, and type 2 as a CNPJ under a 14-digit mask. Other types skip the
                    ' document check and go straight to showing the name.
                    If snpFornecedor("idTipoFornecedor").Value = 1 Then
                        Me.mskValidaCPF.Text = snpFornecedor("nrCGCCPF").Value
                        Me.mskValidaCPF.Mask = "000000000-00"
                        ' mskValidaCPF holds the stored number only so the mask and the validation
                        ' routines can work on it. An invalid number returns focus to the supplier
                        ' code and leaves Description unset.
                        If supValidaCampo(Me.mskValidaCPF) Then
                            If supValidaCPF(Me.mskValidaCPF) = False Then
                                supSMsgBox("CPF inválido.", vbOKOnly + vbCritical)
                                supVoltaCampo(Me.mskCdFornecedor)
                                Exit Sub
                            End If
                        End If
                    ElseIf snpFornecedor("idTipoFornecedor").Value = 2 Then
                        Me.mskValidaCPF.Text = snpFornecedor("nrCGCCPF").Value
                        Me.mskValidaCPF.Mask = "00000000/0000-00"
                        If supValidaCampo(Me.mskValidaCPF) Then
                            If supValidaCGC(Me.mskValidaCPF) = False Then
                                supSMsgBox("CNPJ inválido.", vbOKOnly + vbCritical)
                                supVoltaCampo(Me.mskCdFornecedor)
                                Exit Sub
                            End If
                        End If
                    End If
                    Me.mskCdFornecedor.Description = snpFornecedor("nmFornecedor").Value
                End If
                snpFornecedor.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the UG lookup filter. All-unit users of institution type 1 see units below 9998 that
    ''' have idFormaContabilizacao = 1, plus unit 0. Other all-unit users see every unit below 9998.
    ''' Restricted users see only their own unit. The field is cleared before the result is applied,
    ''' so a cancelled lookup leaves it empty.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        If glbPermissaoUG = 9999 Then
            If glbTipoInstituicao = 1 Then
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0"
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG
        End If
        funConsultaTabela("UnidadeGestora", True)
        Me.mskcdUG.Enabled = True
        Me.mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' The chosen code is zero-padded to four digits to match the format mskcdUG_Leave
            ' writes.
            Me.mskcdUG.Text = VB6Methods.Format6(Me.mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' A blank code falls back to the creation UG, and the code is padded to four digits, for
    ''' example "7" becomes "0007". Codes of 9998 or more are rejected before any query is made. The
    ''' code must then exist, and for institution type 1 any unit above 0 must have
    ''' idFormaContabilizacao = 1. Restricted users may only enter their own unit. locCdUG is
    ''' updated only after every check passes, so a rejected code leaves the previous value in
    ''' place.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim snpUG As DAORecordset
        If supValidaCampo(Me.mskcdUG) Then
            If Trim(Me.mskcdUG.Text) = "" Then
                Me.mskcdUG.Text = CStr(glbCdUgCriacao)
            End If
            Me.mskcdUG.Text = Format(Val(Me.mskcdUG.Text), "0000")
            If Val(Me.mskcdUG.Text) >= 9998 Then
                supSMsgBox("Unidade Gestora não cadastrada!", vbInformation + vbOKOnly)
                supVoltaCampo(Me.mskcdUG)
                Exit Sub
            Else
                glbSQL = "SELECT * FROM UnidadeGestora "
                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & CStr(Val(Me.mskcdUG.Text))
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpUG) = False Then
                    Exit Sub
                End If
                If snpUG.EOF Then
                    supSMsgBox("Unidade Gestora não cadastrada!", vbInformation + vbOKOnly)
                    snpUG.Close()
                    supVoltaCampo(Me.mskcdUG)
                    Exit Sub
                Else
                    Me.lbldsUnidadeGestora.Caption = snpUG("dsUnidadeGestora").Value
                    If glbTipoInstituicao = 1 Then
                        If Val(mskcdUG.Text) > 0 And snpUG("idFormaContabilizacao").Value <> 1 Then
                            supSMsgBox("Unidade Gestora com processamento descentralizado, não poderá ser usada!", vbInformation + vbOKOnly)
                            snpUG.Close()
                            supVoltaCampo(Me.mskcdUG)
                            Exit Sub
                        End If
                    End If
                    snpUG.Close()
                    If glbPermissaoUG <> 9999 Then
                        ' CStr(Val(...)) strips the padding, for example "0012" becomes "12",
                        ' before comparing it with the permitted unit.
                        If CStr(Val(Me.mskcdUG.Text)) <> glbPermissaoUG Then
                            supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation + vbOKOnly)
                            supVoltaCampo(Me.mskcdUG)
                            Exit Sub
                        End If
                    End If
                    locCdUG = CShort(Val(Me.mskcdUG.Text))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when an empenho number and a restos year are both filled. A year equal to the
    ''' exercise year is refused. For locidEmpenho 2 the empenho and its values are loaded. A zero
    ''' locvlPago then clears the whole form and sends focus back to the empenho number, with the
    ''' message chosen by glbidUtilizaDoctoPagto.
    ''' </summary>
    Private Sub mskdtAnoRestos_Leave() Handles mskdtAnoRestos.Leave
        If supValidaCampo(Me.mskdtAnoRestos) Then
            If supCampoPreenchido(Me.txtNrEmpenho) Then
                If supCampoPreenchido(Me.mskdtAnoRestos) Then
                    If Val(Me.mskdtAnoRestos.Text) = Year(glbDtMovimento) Then
                        supSMsgBox("Ano inválido para Restos!", vbCritical + vbOKOnly)
                        supVoltaCampo(Me.mskdtAnoRestos)
                        Exit Sub
                    Else
                        If locidEmpenho = 2 Then
                            PegaDadosEmpenho()
                            ' Each loader reports failure through locErro, and the next step runs
                            ' only while it is still 0.
                            If locErro = 0 Then
                                PegaValoresEmpenho()
                                If locErro = 0 Then
                                    If locvlPago = 0 Then
                                        If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
                                            supSMsgBox("Não há valor pago para este Empenho de Restos!", vbCritical + vbOKOnly)
                                        ElseIf locidEmpenho <> 6 Then
                                            supSMsgBox("Não há valor liquidado para este Empenho de Restos!", vbCritical + vbOKOnly)
                                        Else
                                            supSMsgBox("Não há valor empenhado para este Empenho de Restos!", vbCritical + vbOKOnly)
                                        End If
                                        supLimpaForm(Me)
                                        supVoltaCampo(Me.txtNrEmpenho)
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places the calendar 1350 twips below the control, capped at 4140. For example, a control top
    ''' of 3000 on a form at 500 gives 4850, which is capped to 4140. If the left edge passes
    ''' Screen6.Height, the calendar is shifted 2655 to the left. The modal calendar returns
    ''' glbDtCalendario, and only a valid date is applied. Picking a date clears locInformaData so
    ''' the Enter prefill stops overwriting the field.
    ''' </summary>
    Private Sub mskdtEmissao_ButtonClick() Handles mskdtEmissao.ButtonClick
        glbTopCalendario = Me.mskdtEmissao.Top + Me.Top + 1350
        If glbTopCalendario > 4140 Then glbTopCalendario = 4140
        glbLeftCalendario = Me.mskdtEmissao.Left + Me.mskdtEmissao.Width + Me.Left + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        LocControle = -1
        CPGeral.frmCalendario.Show(vbModal)
        LocControle = 0
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskdtEmissao.Text = glbDtCalendario
            If locInformaData Then locInformaData = 0
        End If
    End Sub

    ''' <summary>
    ''' While locInformaData is non-zero, entering the field prefills it with the empenho's emission
    ''' date read by PegaDadosEmpenho.
    ''' </summary>
    Private Sub mskdtEmissao_Enter() Handles mskdtEmissao.Enter
        If locInformaData Then
            Me.mskdtEmissao.Text = locdtEmissaoEmpenho
        End If
    End Sub

    ''' <summary>
    ''' A valid date is stored in locDtEmissao. An empty due date is then set to the same date.
    ''' </summary>
    Private Sub mskdtEmissao_Leave() Handles mskdtEmissao.Leave
        If supValidaCampo(Me.mskdtEmissao) Then
            If supValidaData(Me.mskdtEmissao, locDtEmissao) = 0 Then
                supVoltaCampo(Me.mskdtEmissao)
                Exit Sub
            End If
            Me.mskDtVencimento.Text = If(Me.mskDtVencimento.Text = "", Me.mskdtEmissao.Text, Me.mskDtVencimento.Text)
        End If
    End Sub

    Private Sub mskdtMovimento_ButtonClick() Handles mskDtMovimento.ButtonClick
        glbTopCalendario = Me.mskDtMovimento.Top + Me.Top + 1260
        If glbTopCalendario > 4140 Then glbTopCalendario = 4140
        glbLeftCalendario = Me.mskDtMovimento.Left + Me.mskDtMovimento.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        LocControle = -1
        CPGeral.frmCalendario.Show(vbModal)
        LocControle = 0
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskDtMovimento.Text = glbDtCalendario
            ' Unlike the other date pickers, this one clears the flag only when it is exactly -1.
            If locInformaData = -1 Then locInformaData = 0
        End If
    End Sub

    ''' <summary>
    ''' While locInformaData is non-zero, entering the field prefills it with the exercise movement
    ''' date.
    ''' </summary>
    Private Sub mskdtMovimento_Enter() Handles mskDtMovimento.Enter
        If locInformaData Then
            Me.mskDtMovimento.Text = glbDtMovimento
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: parse into locdtMovimento, not after glbDataExpiracao, same year as the
    ''' exercise, and confirmation when earlier than glbDtMovimento. Each failure returns focus
    ''' here, so later checks never see a rejected date. A date five days before glbDtMovimento
    ''' gives a DateDiff of 5, which asks for confirmation.
    ''' </summary>
    Private Sub mskdtMovimento_Leave() Handles mskDtMovimento.Leave
        If supValidaCampo(Me.mskDtMovimento) Then
            If supCampoPreenchido(Me.mskDtMovimento) Then
                If supValidaData(Me.mskDtMovimento, locdtMovimento) = 0 Then
                    supVoltaCampo(Me.mskDtMovimento)
                    Exit Sub
                End If
                ' DateDiff("d", a, b) is negative when b is earlier than a, so this refuses a
                ' movement date after the expiration date.
                If DateDiff("d", locdtMovimento, glbDataExpiracao) < 0 Then
                    supSMsgBox("Data do Movimento maior que Data Expiração!", vbInformation + vbOKOnly)
                    supVoltaCampo(Me.mskDtMovimento)
                    Exit Sub
                End If
                If Year(locdtMovimento) <> Year(glbDtMovimento) Then
                    supSMsgBox("Ano de movimento diferente do exercício.", vbInformation + vbOKOnly)
                    supVoltaCampo(Me.mskDtMovimento)
                    Exit Sub
                End If
                If DateDiff("d", locdtMovimento, glbDtMovimento) > 0 Then
                    ' The 32 adds the question icon (vbQuestion) to the Yes/No box.
                    If supFMsgBox("M0052 - Data Anterior, Confirma?", vbYesNo + 32) = vbNo Then
                        supVoltaCampo(Me.mskDtMovimento)
                        Exit Sub
                    End If
                End If
                If locInformaData = -1 Then
                    locInformaData = 0
                End If
                ' A accepted movement date moves entry on to the UG field.
                Me.mskcdUG.Enabled = True
                supVoltaCampo(Me.mskcdUG)
            End If
        End If
    End Sub

    Private Sub mskdtVencimento_ButtonClick() Handles mskDtVencimento.ButtonClick
        glbTopCalendario = Me.mskDtVencimento.Top + Me.Top + 1350
        If glbTopCalendario > 4140 Then glbTopCalendario = 4140
        glbLeftCalendario = Me.mskDtVencimento.Left + Me.mskDtVencimento.Width + Me.Left + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        LocControle = -1
        CPGeral.frmCalendario.Show(vbModal)
        LocControle = 0
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskDtVencimento.Text = glbDtCalendario
            If locInformaData Then locInformaData = 0
        End If
    End Sub

    ''' <summary>
    ''' The due date is compared with locdtEmissaoEmpenho, the loaded empenho's emission date, not
    ''' with the emission date typed on this form.
    ''' </summary>
    Private Sub mskDtVencimento_Leave() Handles mskDtVencimento.Leave
        If supValidaCampo(Me.mskDtVencimento) Then
            If supValidaData(Me.mskDtVencimento, locdtVencimento) = 0 Then
                supVoltaCampo(Me.mskDtVencimento)
                Exit Sub
            End If
            If DateDiff("d", locdtEmissaoEmpenho, locdtVencimento) < 0 Then
                supSMsgBox("Data de Vencimento é menor que a data de Emissão!", vbCritical + vbOKOnly)
                supVoltaCampo(Me.mskDtVencimento)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Non-SQL Server platforms pass the ODBC connect string to the query dialog, and SQL Server
    ''' passes the database name instead. glbCampo, glbNomeColunas and glbTamanhoColunas are
    ''' parallel space-separated lists of four entries, and the dialog returns the
    ''' nrSequenciaSubempenho value.
    ''' </summary>
    Private Sub msknrSubempenho_ButtonClick() Handles mskNrSubempenho.ButtonClick
        If glbPlataforma <> enuPlataforma.enuSQLServer Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Subempenhos"
        glbNomeTabela = "SubEmpenho"
        glbCampo = "@nrEmpenho nrSequenciaSubempenho dtEmissaoSubempenho vlPago"
        glbNomeColunas = "[Empenho] [Subempenho] [Data Emissão] [Valor]"
        glbTamanhoColunas = "9 12 12 17"
        glbRetorno = "nrSequenciaSubempenho"
        glbSQL = "SELECT Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, dtEmissaoSubempenho, vlPago "
        glbSQL = glbSQL & "FROM Subempenho, ValoresEmpenho WHERE Subempenho.cdUnidadeGestora = " & locCdUG
        ' A blank or zero restos year falls back to the exercise year.
        glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = " & If(Val(Me.mskdtAnoRestos.Text) = 0, Year(glbDtMovimento), Val(Me.mskdtAnoRestos.Text))
        ' The empenho number is left-padded with zeros to six characters, for example "123"
        ' becomes "000123", and any quotes are doubled before going into the SQL text.
        glbSQL = glbSQL & " AND Subempenho.nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(Me.txtNrEmpenho.Text)), "0") & Replace(Trim(Me.txtNrEmpenho.Text), "'", "''") & "'"
        ' The join to ValoresEmpenho on year, number and sequence lists only subempenhos with paid
        ' value in pagamento mode, or with liquidated value otherwise.
        glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao AND Subempenho.nrEmpenho = ValoresEmpenho.nrEmpenho AND Subempenho.NrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
        If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
            glbSQL = glbSQL & " AND VlPago > 0"
        Else
            glbSQL = glbSQL & " AND VlLiquidado > 0"
        End If
        glbSQL = glbSQL & " ORDER BY Subempenho.nrSequenciaSubempenho"
        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            Me.mskNrSubempenho.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Runs only for locidEmpenho 3 or 4. It loads the subempenho and its values, and clears the
    ''' form when nothing has been paid.
    ''' </summary>
    Private Sub msknrSubempenho_Leave() Handles mskNrSubempenho.Leave
        If supValidaCampo(Me.mskNrSubempenho) Then
            If supCampoPreenchido(Me.mskNrSubempenho) Then
                If locidEmpenho = 3 Or locidEmpenho = 4 Then
                    PegaDadosSubempenho()
                    If locErro = 0 Then
                        PegaValoresSubempenho()
                        If locErro = 0 Then
                            If locvlPago = 0 Then
                                supSMsgBox("Não há valor pago para este Subempenho!", vbCritical + vbOKOnly)
                                supLimpaForm(Me)
                                supVoltaCampo(Me.txtNrEmpenho)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the empenho for locCdUG, the restos year and the zero-padded number. locErro is reset
    ''' to 0 first, and set to -1 with a message when no row matches.
    ''' </summary>
    Private Sub PegaDadosEmpenho()
        locErro = 0
        glbSQL = "SELECT * from Empenho where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(Me.mskdtAnoRestos.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(Me.txtNrEmpenho.Text)), "0") & Replace(Trim(Me.txtNrEmpenho.Text), "'", "''") & "'"
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpEmpenho) = False Then
            Exit Sub
        End If
        If snpEmpenho.EOF Then
            locErro = -1
            supSMsgBox("Empenho não Cadastrado!", vbOKOnly + vbInformation)
            supVoltaCampo(Me.txtNrEmpenho)
            snpEmpenho.Close()
            Exit Sub
        End If
        ' These values feed the emission-date prefill in mskdtEmissao_Enter and the due-date check
        ' in mskDtVencimento_Leave.
        locdtEmissaoEmpenho = snpEmpenho("dtEmissaoEmpenho").Value
        locFonteRecurso = snpEmpenho("cdFonteRecurso").Value
        snpEmpenho.Close()
    End Sub

End Class
