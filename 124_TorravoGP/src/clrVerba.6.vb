' Handles field events and deletion on the pay item (verba) form, focusing on its eSocial tax and
' process fields. Leave handlers return early when focus moved to one of four record-navigation
' buttons, then check the typed value against lookups and, on failure, show a message and send
' focus back to the field on tab 4. Lookup buttons set shared globals (glbParametro,
' glbParametro1, glbSQL) before ConsultaTabela_eSocial and read the choice from glbItemSelect and
' supRetiraRetorno afterwards. Deletion checks payroll and integrity first, deletes the verba and
' its linked rows inside one transaction, commits, then queues an eSocial S1010 exclusion.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Declared WithEvents so that mskRubrica_ButtonClick and mskRubrica_Leave below can be wired
    ''' to this control's events.
    ''' </summary>
    Public WithEvents mskRubrica As SUControls.ISUMask

    ''' <summary>
    ''' Resolves the IRRF suspension code into IDSuspensaoIRRF, scoped to the process already held
    ''' in IDProcessoIRRF; an empty code is accepted only when no IRRF process is set.
    ''' </summary>
    Public Sub mskcdSuspensaoIRRF_Leave()
        Try
            ' Moving focus to a navigation button skips every check below, so switching records is
            ' not blocked by a half-filled field; the same four checks open the other Leave
            ' handlers.
            If Me.Form.ActiveControl6 Is Me.cmdProximoVerba Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdVerbaAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroVerba Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdUltimoVerba Then
                Exit Sub
            End If
            ' Reset first, so an empty code or an early exit never leaves the previous suspension
            ' id in place.
            IDSuspensaoIRRF = 0
            If Me.mskcdSuspensaoIRRF.Text <> "" Then
                IDSuspensaoIRRF = ValidaSuspensaoProcesso(IDProcessoIRRF, Me.mskcdSuspensaoIRRF.Text)
                ' ValidaSuspensaoProcesso returns -1 when the code is not registered for that
                ' process; the id is put back to 0 before focus returns.
                If IDSuspensaoIRRF = -1 Then
                    supSMsgBox("Código do Indicativo da Suspensão do processo judicial não cadastrado.", vbCritical)
                    IDSuspensaoIRRF = 0
                    supVoltaCampoComSSTab(Me.picTabs, Me.mskcdSuspensaoIRRF, 4)
                    Exit Sub
                End If
            ElseIf IDProcessoIRRF <> 0 Then
                ' Code is empty but an IRRF process is set, so the field is treated as required
                ' and the tab-4 fill check applies.
                If supValidaCampo(Me.mskcdSuspensaoIRRF) = False Then Exit Sub
                supCampoPreenchidoTab(Me.mskcdSuspensaoIRRF, Me.picTabs, 4)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrProcessoSindical_ButtonClick()
        Try
            ' The "8" set here is the same value passed as the last argument to ValidaProcesso in
            ' mskNrProcessoSindical_Leave.
            glbParametro = "2"
            glbParametro1 = "8"
            ConsultaTabela_eSocial("ProcessoAdmJud Verba", "")
            If glbItemSelect <> "" Then
                Me.mskNrProcessoSindical.Text = glbItemSelect
            End If
            supVoltaCampoComSSTab(Me.picTabs, Me.mskNrProcessoSindical, 4)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Turns the typed union process number into IDProcessoCS; the handler also does nothing while
    ''' fraImpressao is visible.
    ''' </summary>
    Public Sub mskNrProcessoSindical_Leave()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdProximoVerba Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdVerbaAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroVerba Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdUltimoVerba Then
                Exit Sub
            End If
            If Me.fraImpressao.Visible Then Exit Sub
            ' Zeroed before the field checks, so an empty or failed field leaves no stale process
            ' id.
            IDProcessoCS = 0
            If Not supValidaCampo(Me.mskNrProcessoSindical) Then Exit Sub
            If Not supCampoPreenchidoTab(Me.mskNrProcessoSindical, Me.picTabs, 4) Then Exit Sub

            ' ValidaProcesso yields -1 for an unknown number; IDProcessoCS is reset to 0 after
            ' focus is sent back.
            IDProcessoCS = ValidaProcesso(CStr(glfIDtpProcesso), Me.mskNrProcessoSindical.Text, 8)
            If IDProcessoCS = -1 Then
                supSMsgBox("Processo judicial não cadastrado.", vbExclamation)
                supVoltaCampoComSSTab(Me.picTabs, Me.mskNrProcessoSindical, 4)
                IDProcessoCS = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskPrevidencia_ButtonClick()
        Try
            'gerar IncidTrib em glbSQL 
            glbSQL = glfclseSocialRubrica.IncidenciaTributaria_MontaSql("codIncCP")
            ConsultaTabela_eSocial("Incidência Tributária", "")

            If glbItemSelect <> "" Then
                ' Tag and Text are each filled from a separate supRetiraRetorno call, and the
                ' description from glbItemSelect.
                Me.mskPrevidencia.Tag = supRetiraRetorno()
                Me.mskPrevidencia.Text = supRetiraRetorno()
                Me.mskPrevidencia.Description = glbItemSelect
            End If
            supVoltaCampoComSSTab(Me.picTabs, Me.mskPrevidencia, 4)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The social security incidence field is required; a valid code sets Tag to its item id, fills
    ''' Description and decides whether the INSS process fields are enabled.
    ''' </summary>
    Public Sub mskPrevidencia_Leave()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdProximoVerba Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdVerbaAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroVerba Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdUltimoVerba Then
                Exit Sub
            End If
            If Me.fraImpressao.Visible Then Exit Sub
            If Not supValidaCampo(Me.mskPrevidencia) Then Exit Sub
            If Me.mskPrevidencia.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbCritical)
                supVoltaCampoComSSTab(Me.picTabs, Me.mskPrevidencia, 4)
                Exit Sub
            End If
            ' Looks up the item id of the typed code within the codIncCP field; a formatted "0" is
            ' searched as "00", while "11" is searched unchanged. The id goes into Tag as a
            ' string.
            Me.mskPrevidencia.Tag = CStr(glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncCP"), If(Me.mskPrevidencia.FormattedText = "0", "00", Me.mskPrevidencia.FormattedText)))
            ' A Tag of 0 means the code had no matching item.
            If Me.mskPrevidencia.Tag = 0 Then
                supSMsgBox("Incidência tributária inválida.", vbCritical)
                supVoltaCampoComSSTab(Me.picTabs, Me.mskPrevidencia, 4)
                Exit Sub
            End If
            ' A code can exist and still be one the user may not enter, so this second check
            ' follows the lookup.
            If Not glfclseSocialRubrica.IncidenciaTributaria_ValidaValorInformado("codIncCP", Me.mskPrevidencia.FormattedText) Then
                supSMsgBox("Este código de incidência tributária não é permitido informar.", vbCritical)
                supVoltaCampoComSSTab(Me.picTabs, Me.mskPrevidencia, 4)
                Exit Sub
            End If
            Me.mskPrevidencia.Description = glfclseSocialValida.RetornaCampoitemDS(CInt(Me.mskPrevidencia.Tag))
            ' IncidenciaTributaria_ExigeProcesso tells whether this code needs a judicial process,
            ' and that result enables or disables the INSS process fields.
            RubricaHabilitaCamposINSS(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncCP", Me.mskPrevidencia.FormattedText))
            If Me.mskNrProcessoINSS.Enabled Then

                supVoltaCampoComSSTab(Me.picTabs, Me.mskNrProcessoINSS, 4)
            Else
                ' When no process is needed, the process number, suspension code and decision are
                ' cleared so no stale values stay on a disabled field.
                Me.mskNrProcessoINSS.Clear()
                Me.mskcdSuspensaoINSS.Clear()
                Me.cboextDecisao.ListIndex = -1
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskRubrica_ButtonClick()
        Try
            glbParametro = "2"
            ConsultaTabela_eSocial("Natureza Rubrica", "")
            If glbItemSelect <> "" Then
                Me.mskRubrica.Text = supRetiraRetorno()
                Me.mskRubrica.Description = glbItemSelect
            End If
            supVoltaCampoComSSTab(Me.picTabs, Me.mskRubrica, 4)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a nature code only if a row exists and is active now: DT_INICIO null or earlier than
    ''' GETDATE(), and DT_FIM null or later.
    ''' </summary>
    Public Sub mskRubrica_Leave()
        Try
            Dim rs As DAORecordset
            ' Val gives 0 for empty or non-numeric text, so those values skip the check.
            If Val(Me.mskRubrica.Text) = 0 Then Exit Sub
            ' The code goes into the SQL through Val, so text such as "12abc" is queried as 12. If
            ' the recordset cannot be created, the handler just returns.
            If Not supCreateRecordset("SELECT cdNaturezaRubrica, NM_CAMPO" &
                                  " FROM eSocial_NATUREZARUBRICA" &
                                  " WHERE cdNaturezaRubrica = " & Val(Me.mskRubrica.Text) &
                                  " And (DT_INICIO Is NULL Or DT_INICIO < GETDATE()) " &
                                  " And (DT_FIM Is NULL Or DT_FIM > GETDATE()) ",
                                 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rs) Then Exit Sub
            If rs.EOF = False Then
                ' Text is rewritten with the stored code, so "012" is shown as "12" after a match.
                Me.mskRubrica.Text = CStr(rs("cdNaturezaRubrica").Value)
                Me.mskRubrica.Description = CStr(rs("NM_CAMPO").Value)
            Else
                supSMsgBox("Código da Natureza da Rubrica inválido.", vbExclamation)
                supVoltaCampoComSSTab(Me.picTabs, Me.mskRubrica, 4)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskSindical_ButtonClick()  
        Try
            ' Same flow as mskPrevidencia_ButtonClick, but the query is built for the codIncSIND
            ' field.
            glbSQL = glfclseSocialRubrica.IncidenciaTributaria_MontaSql("codIncSIND")
            ConsultaTabela_eSocial("Incidência Tributária", "")
            If glbItemSelect <> "" Then
                Me.mskSindical.Tag = supRetiraRetorno()
                Me.mskSindical.Text = supRetiraRetorno()
                Me.mskSindical.Description = glbItemSelect
            End If
            supVoltaCampoComSSTab(Me.picTabs, Me.mskSindical, 4)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current verba. It stops early while locProcessando is nonzero, without delete
    ''' permission, or when eSocial_TemFichaFinanceira_FolhaPagamento reports payroll data. Errors
    ''' from here on jump to L1.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim rw As DAORecordset
        Dim locMsg As String = ""
        Dim locSQL As String = ""
        If locProcessando <> 0 Then
            Exit Sub
        End If
        If Not supPermiteExclusao(Me.Form, False, True) Then Exit Sub
        On Error GoTo L1
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Relacionamentos."
            Me.pnlAviso.Visible = True
        End If
        ' Collects the incidence codes tied to this verba into locArrayIncidencia, a class member
        ' not declared here, before anything is deleted.
        locSQL = "Select IncidenciaCalculo.cdIncidencia as IcdIncidencia, IncidenciaCalculo.cdVerba as IcdVerba, VerbaIncidencia.cdVerba as VcdVerba, IncidenciaCalculo.*, VerbaIncidencia.* from IncidenciaCalculo, VerbaIncidencia"
        locSQL = locSQL & " where IncidenciaCalculo.cdIncidencia = VerbaIncidencia.cdIncidencia"
        locSQL = locSQL & " and VerbaIncidencia.cdVerba = " & Val(Me.mskcdVerba.Text)
        locSQL = locSQL & " and IncidenciaCalculo.cdIncidencia in"
        locSQL = locSQL & " (select VerbaIncidencia.cdIncidencia from VerbaIncidencia"
        locSQL = locSQL & " where VerbaIncidencia.cdVerba = " & Val(Me.mskcdVerba.Text) & ")"
        locSQL = locSQL & " order by IncidenciaCalculo.cdIncidencia"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rw) Then
            GoTo L1
        End If
        ' Element 0 is never filled; each row grows the array by one, so two rows give indexes 1
        ' and 2.
        ReDim locArrayIncidencia(0)
        Do While Not rw.EOF
            ReDim Preserve locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1) + 1)
            locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1)) = rw("IcdIncidencia").Value
            rw.MoveNext()
        Loop
        rw.Close()
        ' VerificaIntegridade returns just the header text when nothing depends on the verba; any
        ' added text lists dependents and blocks the deletion.
        locMsg = VerificaIntegridade(Me.mskcdVerba.Text)
        If locMsg <> "Esta Verba está cadastrada para:" Then
            supSMsgBox(locMsg, vbCritical)
            supVoltaCampo(Me.txtdsVerba)
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            If supAmbienteDesktop() Then
                Me.pnlAviso.Visible = False
            End If
            Exit Sub
        End If
        ' Authorization is checked only after the user confirms. The cursor is restored if it is
        ' refused.
        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Every delete below runs in this transaction, and supCommitTrans is reached only
            ' after all of them and the logs succeed; any failed step goes to L1 before the
            ' commit.
            supBeginTrans()
            If supAmbienteDesktop() Then
                Me.pnlAviso.Caption = "Aguarde... Excluindo Verba."
            End If

            'delete tabela verba
            locSQL = "DELETE FROM Verba WHERE "
            locSQL = locSQL + "CdVerba = " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If
            'regra de negócio e trigger com a limpeza de dados do eSocial que forem amarrados a Verba
            Me.locParametrosTCE.FieldByName("cdVerba").Value = Val(Me.mskcdVerba.Text)
            If Not Me.locFactoryTriggerTCE.Excluir(Me.locParametrosTCE) Then
                GoTo L1
            End If

            'delete MOVIMENTOATOLEGALTABELA
            locSQL = "DELETE FROM MovimentoAtoLegalTabela WHERE cdTabela = 5 and cdChave = " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            ' ICevento is keyed by CdEvento, and the verba code is used as that key.
            locSQL = "DELETE FROM ICevento WHERE "
            locSQL = locSQL + "CdEvento = " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            locSQL = "DELETE FROM ICLotacao WHERE "
            locSQL = locSQL + "CdVerba = " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            'delete verba incidencia de cálculo
            If supAmbienteDesktop() Then
                Me.pnlAviso.Caption = "Aguarde... Excluindo Verba Incidencia de Cálculo."
            End If
            locSQL = "DELETE from VerbaIncidencia where cdVerba= " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            'delete verba Tipo de Cálculo
            If supAmbienteDesktop() Then
                Me.pnlAviso.Caption = "Aguarde... Excluindo Verba Tipo de Cálculo."
            End If
            locSQL = "DELETE from VerbaTipoCalculo where CdVerba= " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            'delete verba Afastamentos das verbas definidas para proporcionalidade
            If supAmbienteDesktop() Then
                Me.pnlAviso.Caption = "Aguarde... Excluindo Afastamentos das Verbas com Proporcionalidades."
            End If
            locSQL = "DELETE from VERBA_TIPO_CALC_AFAST where CdVerba= " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            'delete verba Faltas das verbas definidas para proporcionalidade
            If supAmbienteDesktop() Then
                Me.pnlAviso.Caption = "Aguarde... Excluindo Faltas das Verbas com Proporcionalidades."
            End If
            locSQL = "DELETE from VERBA_TIPO_CALC_FALTA where CdVerba= " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            'delete verba processo
            If supAmbienteDesktop() Then
                Me.pnlAviso.Caption = "Aguarde... Excluindo Verba Processo."
            End If
            locSQL = "DELETE from VerbaTipoProcesso where CdVerba= " & Val(Me.mskcdVerba.Text)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If
            ' Two log records are written: one to the calculation parameter log and one to the
            ' update log, with code, description and formula.
            Call eSocial_LogParametrosCalculo_Grava("Verba", "EXC Verba - cdVerba:" & Me.mskcdVerba.Text)
            supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC VERBA - cdVerba: " & Me.mskcdVerba.Text & ";dsVerba: " & Trim$(Me.txtdsVerba.Text) & ";cdFormula: " & Val(Me.mskFormula.Text))
            AtualizaFormulaIncidencia()
            If supAmbienteDesktop() Then
                Me.pnlAviso.Visible = False
            End If

            ' Called with the fixed codes 31 and 32 inside the transaction, before the commit.
            DeletaFiltroResultadoCod(0, 0, 31)
            DeletaFiltroResultadoCod(0, 0, 32)
            supCommitTrans()
            ' Runs after the commit. The text field converts to the Integer parameter, and any
            ' failure is reported inside EnviarExcluiFilaEsocial rather than through L1.
            EnviarExcluiFilaEsocial(Me.mskcdVerba.Text)
            ' Clearing the form afterwards leaves no deleted verba on screen.
            supLimpaForm(Me.Form)
        Else
            supVoltaCampo(Me.txtdsVerba)
        End If
        If supAmbienteDesktop() Then
            Me.pnlAviso.Visible = False
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' Error path: the cursor and panel are reset first. supVerificaErro returning 1 retries the
' failing statement with Resume, 2 clears the form, and any other value just leaves.
L1:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        If supAmbienteDesktop() Then
            Me.pnlAviso.Visible = False
        End If
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select
    End Sub
    ''' <summary>
    ''' Gets an S1010 key from the layout object, sets its CdVerba and asks the layout to exclude
    ''' it. An exception is shown as a translated message and not rethrown, so the caller goes on.
    ''' </summary>
    Private Sub EnviarExcluiFilaEsocial(ByVal PCdVerba As Integer)
        Dim rsS1010 As New clseSocialLayoutS1010
        Dim ChaveS1010 As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1010
        Try
            ' The key created with New is replaced by the one ObterChave returns, so the key's
            ' other fields come from the layout object.
            ChaveS1010 = rsS1010.ObterChave
            ChaveS1010.CdVerba = PCdVerba

            rsS1010.Excluir(ChaveS1010)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try
    End Sub

End Class
