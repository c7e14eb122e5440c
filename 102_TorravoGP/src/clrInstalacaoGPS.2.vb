' Event handlers for a GPS installation screen that fill and check code fields through a shared
' lookup. Each lookup button works the same way: it sets the globals glbParametro (and
' glbParametro1), calls ConsultaTabela or ConsultaTabela_eSocial, then reads the chosen row from
' glbItemSelect and supRetiraRetorno. Each process or suspension field keeps its database ID in
' its Tag. A Change handler resets that Tag to 0, and the Leave handler then checks the value
' again through ProcessoExiste or CodigoSuspensaoProcessoExiste. A suspension code is looked up
' and checked against the process ID held in the matching process field's Tag, so the process must
' be resolved first.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrInstalacaoGPS
    Inherits SUControlador

    ''' <summary>
    ''' Mask for the verba code, filled by mskcdVerba_ButtonClick from the verba lookup.
    ''' </summary>
    Public WithEvents MskCdVerba As SUControls.ISUMask
    ''' <summary>
    ''' Second verba mask, filled by its own copy of the same lookup flow.
    ''' </summary>
    Public WithEvents MskCdVerbaCovid19 As SUControls.ISUMask
    ''' <summary>
    ''' Grid that takes the focus when the user switches to tab 1 in picTabs_Click.
    ''' </summary>
    Public WithEvents trgFpasTerceiros As SUControls.ISUGrid


    ''' <summary>
    ''' Opens the verba lookup and copies the picked value into MskCdVerba. When the user cancels,
    ''' glbItemSelect stays empty and the field is left untouched.
    ''' </summary>
    Public Sub mskcdVerba_ButtonClick()
        Try

            ''''''''''''''''''''''''''''''''''''		************** Preparando GLBs para a Consulta de Verba **************
            VB6Methods.DoEvents6()
            ' Set before the lookup call because the lookup is prepared through the shared
            ' globals, not through arguments.
            glbParametro = "Descrição"

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Consultando Tabelas **************
            ConsultaTabela("Verba", "")

            ''''''''''''''''''''''''''''''''''''''''			************** Distribuindo Retorno da Consulta **************
            If glbItemSelect <> "" Then

                ' The selection comes back in glbItemSelect, which is shared by all lookups on
                ' this screen.
                MskCdVerba.Text = glbItemSelect
                ' Cleared right away so a later lookup that is cancelled cannot reuse this stale
                ' selection.
                glbItemSelect = VB6VariantMethods.Null6

                ' Wait is False, so the TAB keystroke is only queued and is handled after this
                ' handler returns.
                SendKeys("{TAB}", False)

            End If

            ' Runs in both cases. After a pick, the queued TAB then moves focus past the field.
            ' After a cancel, focus simply stays on the field.
            supVoltaCampo(Me.MskCdVerba)

        Catch ex As System.Exception
            ' Any exception goes to the shared error handler, and the field keeps whatever value
            ' it had.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as mskcdVerba_ButtonClick, but the result goes into MskCdVerbaCovid19.
    ''' </summary>
    Public Sub mskCdVerbaCovid19_ButtonClick()
        Try

            ''''''''''''''''''''''''''''''''''''		************** Preparando GLBs para a Consulta de Verba **************
            VB6Methods.DoEvents6()
            glbParametro = "Descrição"

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Consultando Tabelas **************
            ConsultaTabela("Verba", "")

            ''''''''''''''''''''''''''''''''''''''''			************** Distribuindo Retorno da Consulta **************
            If glbItemSelect <> "" Then

                MskCdVerbaCovid19.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6

                SendKeys("{TAB}", False)

            End If

            supVoltaCampo(Me.MskCdVerbaCovid19)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdD_Click()

    End Sub

    Private Sub cmdD_Enter()

    End Sub

    ''' <summary>
    ''' Any edit zeroes the Tag, marking the suspension code as unverified so that
    ''' mskCodigoSuspensaoFAP_Leave queries the database again.
    ''' </summary>
    Public Sub mskCodigoSuspensaoFAP_Change()

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Limpando Código do Processo

            Me.mskCodigoSuspensaoFAP.Tag = 0

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up suspension codes for the FAP process whose ID is in mskNrProcessoFAP.Tag. Val turns
    ''' an empty or non-numeric Tag into 0.
    ''' </summary>
    Public Sub mskCodigoSuspensaoFAP_ButtonClick()
        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Preparando GLBs para a Consulta de Processo Administrativo/Judicial de Suspensão de Exigibilidade **************
            glbParametro = Val(Me.mskNrProcessoFAP.Tag)
            ConsultaTabela_eSocial("ProcessoAdmJudSuspensao", "")
            supVoltaCampo(Me.mskCodigoSuspensaoFAP)
            ' Zeroed after the lookup, so a cancelled lookup leaves the code unverified for the
            ' Leave check.
            Me.mskCodigoSuspensaoFAP.Tag = 0

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Distribuindo Retorno da Consulta **************
            If glbItemSelect <> "" Then

                ' The Text is written before the Tag. If this assignment raises the Change
                ' handler, which zeroes the Tag, the ID written on the next line is not wiped.
                Me.mskCodigoSuspensaoFAP.Text = supRetiraRetorno()
                ' The second supRetiraRetorno call supplies the row ID that Leave treats as
                ' already verified.
                Me.mskCodigoSuspensaoFAP.Tag = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6

                SendKeys("{TAB}", False)

            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks, on exit, that a FAP suspension code is filled in and registered whenever a process
    ''' has been resolved.
    ''' </summary>
    Public Sub mskCodigoSuspensaoFAP_Leave()

        Try

            ' supValidaCampo decides whether validation runs at all. If it returns False, nothing
            ' below is checked.
            If Not supValidaCampo(Me.mskCodigoSuspensaoFAP) Then Exit Sub

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando o Preenchimento do Código de Suspensão do Processo

            If Val(Me.mskNrProcessoFAP.Tag) > 0 Then
                ' A resolved process (Tag > 0) requires a code. A blank code resets the Tag, calls
                ' cmdZ_Click and sends focus back.
                If Not supCampoPreenchido(Me.mskCodigoSuspensaoFAP) Then
                    Me.mskCodigoSuspensaoFAP.Tag = ""
                    cmdZ_Click()
                    supVoltaCampo(Me.mskCodigoSuspensaoFAP)
                    Exit Sub
                End If
            End If

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando a Existência do Código de Suspensão do Processo

            If Val(Me.mskCodigoSuspensaoFAP.Tag) = 0 Then
                If Val(Me.mskNrProcessoFAP.Tag) > 0 Then
                    ' Example: process ID 12 with code "A1" stores the matching suspension row ID,
                    ' or 0 when there is no such row.
                    Me.mskCodigoSuspensaoFAP.Tag = CodigoSuspensaoProcessoExiste(Val(Me.mskNrProcessoFAP.Tag), Me.mskCodigoSuspensaoFAP.Text)
                    If Val(Me.mskCodigoSuspensaoFAP.Tag) = 0 Then
                        cmdZ_Click()
                        Call supSMsgBox("Código de Suspensão do Processo não cadastrado!", vbExclamation)
                        supVoltaCampo(Me.mskCodigoSuspensaoFAP)
                        Exit Sub
                    End If
                End If
            End If

        Catch
            ' Errors here are shown as a translated message box rather than passed to
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Any edit zeroes the Tag so that mskCodigoSuspensaoRAT_Leave checks the code again.
    ''' </summary>
    Public Sub mskCodigoSuspensaoRAT_Change()

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Limpando Código do Processo

            Me.mskCodigoSuspensaoRAT.Tag = 0

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' RAT version of the suspension lookup. Here mskNrProcessoRAT.Tag is passed as it is, without
    ''' Val.
    ''' </summary>
    Public Sub mskCodigoSuspensaoRAT_ButtonClick()
        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Preparando GLBs para a Consulta de Processo Administrativo/Judicial de Suspensão de Exigibilidade **************
            glbParametro = Me.mskNrProcessoRAT.Tag
            ConsultaTabela_eSocial("ProcessoAdmJudSuspensao", "")
            supVoltaCampo(Me.mskCodigoSuspensaoRAT)
            ' Zeroed so that a cancelled lookup leaves the code unverified.
            Me.mskCodigoSuspensaoRAT.Tag = 0

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Distribuindo Retorno da Consulta **************
            If glbItemSelect <> "" Then

                ' The Text is assigned before the Tag, for the same reason as in the FAP lookup.
                Me.mskCodigoSuspensaoRAT.Text = supRetiraRetorno()
                Me.mskCodigoSuspensaoRAT.Tag = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6

                SendKeys("{TAB}", False)

            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' RAT version of the FAP suspension code check: the code is required once a process is
    ''' resolved and must exist for that process.
    ''' </summary>
    Public Sub mskCodigoSuspensaoRAT_Leave()

        Try

            If Not supValidaCampo(Me.mskCodigoSuspensaoRAT) Then Exit Sub

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando o Preenchimento do Código de Suspensão do Processo

            If Val(Me.mskNrProcessoRAT.Tag) > 0 Then
                If Not supCampoPreenchido(Me.mskCodigoSuspensaoRAT) Then
                    Me.mskCodigoSuspensaoRAT.Tag = ""
                    cmdZ_Click()
                    supVoltaCampo(Me.mskCodigoSuspensaoRAT)
                    Exit Sub
                End If
            End If

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando a Existência do Código de Suspensão do Processo

            If Me.mskCodigoSuspensaoRAT.Tag = 0 Then
                If Val(Me.mskNrProcessoRAT.Tag) > 0 Then
                    ' The process Tag is converted implicitly to the Integer parameter. A result
                    ' of 0 means the code is not registered for that process.
                    Me.mskCodigoSuspensaoRAT.Tag = CodigoSuspensaoProcessoExiste(Me.mskNrProcessoRAT.Tag, Me.mskCodigoSuspensaoRAT.Text)
                    If Me.mskCodigoSuspensaoRAT.Tag = 0 Then
                        cmdZ_Click()
                        Call supSMsgBox("Código de Suspensão do Processo não cadastrado!", vbExclamation)
                        supVoltaCampo(Me.mskCodigoSuspensaoRAT)
                        Exit Sub
                    End If
                End If
            End If

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Editing the process number invalidates the stored process ID, so mskNrProcessoFAP_Leave has
    ''' to resolve it again.
    ''' </summary>
    Public Sub mskNrProcessoFAP_Change()

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Limpando Código do Processo

            Me.mskNrProcessoFAP.Tag = 0

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up tax processes, filtered through glbParametro by the type selected in
    ''' cboTpProcessoFAP.
    ''' </summary>
    Public Sub mskNrProcessoFAP_ButtonClick()
        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Preparando GLBs para a Consulta de Processo Administrativo/Judicial Tributário **************
            If Me.cboTpProcessoFAP.ListIndex > 0 Then
                ' Only a ListIndex above 0 sends the entry's ItemData. Index 0 and -1 (no
                ' selection) both send "0".
                glbParametro = Me.cboTpProcessoFAP.ItemData(Me.cboTpProcessoFAP.ListIndex)
            Else
                glbParametro = "0"
            End If

            ' Cleared so a value left over from another lookup is not taken as a second filter.
            glbParametro1 = ""

            ConsultaTabela_eSocial("ProcessoAdmJudTributaria", "")
            supVoltaCampo(Me.mskNrProcessoFAP)
            Me.mskNrProcessoFAP.Tag = 0

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Distribuindo Retorno da Consulta **************
            If glbItemSelect <> "" Then

                ' The three supRetiraRetorno calls are consumed in order: the process type goes to
                ' the combo, then the number goes to the text, then the ID goes to the Tag.
                ' Reordering them would put values in the wrong place.
                Me.glfclseSocialValida.DefinirComboBoxIndexPorItemData(Me.cboTpProcessoFAP, supRetiraRetorno())
                Me.mskNrProcessoFAP.Text = supRetiraRetorno()
                Me.mskNrProcessoFAP.Tag = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6

            End If

            ' Records the combo text after every lookup, whether or not a row was picked.
            glfTpProcessoFAPAnterior = Me.cboTpProcessoFAP.Text

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the FAP process number on exit. It needs a type, and it clears the dependent
    ''' suspension code whenever the process is missing or unknown.
    ''' </summary>
    Public Sub mskNrProcessoFAP_Leave()
        Try
            If Not supValidaCampo(Me.mskNrProcessoFAP) Then Exit Sub

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando o Preenchimento do Tipo do Processo

            If Me.cboTpProcessoFAP.Text = "" Then
                If Trim(Me.mskNrProcessoFAP.Text) <> "" Then
                    ' When focus is moving to the type combo, no warning is shown, so the user can
                    ' choose the type that was missing.
                    If MyBase.Form.ActiveControl6.Name = Me.cboTpProcessoFAP.Name Then Exit Sub
                    Call supSMsgBox("Informe o Tipo de Processo FAP.", vbExclamation)
                    Me.mskNrProcessoFAP.Clear()
                    Me.mskNrProcessoFAP.Tag = 0
                    ' The suspension code belongs to the process, so it is cleared along with the
                    ' number.
                    Me.mskCodigoSuspensaoFAP.Clear()
                    Me.mskCodigoSuspensaoFAP.Tag = 0
                    cmdZ_Click()
                    supVoltaCampo(Me.cboTpProcessoFAP)
                    Exit Sub
                End If
            ElseIf Not supCampoPreenchido(Me.mskNrProcessoFAP) Then
                Me.mskCodigoSuspensaoFAP.Clear()
                Me.mskCodigoSuspensaoFAP.Tag = 0
                cmdZ_Click()
                supVoltaCampo(Me.mskNrProcessoFAP)
                Exit Sub
            End If

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando a Existência do Processo

            If Val(Me.mskNrProcessoFAP.Tag) = 0 And Me.cboTpProcessoFAP.Text <> "" And Trim(Me.mskNrProcessoFAP.Text) <> "" Then
                ' The combo itself is passed so that ProcessoExiste can read the selected type's
                ' ItemData.
                Me.mskNrProcessoFAP.Tag = ProcessoExiste(Me.cboTpProcessoFAP, Me.mskNrProcessoFAP.Text)
                If Val(Me.mskNrProcessoFAP.Tag) = 0 Then
                    Me.mskCodigoSuspensaoFAP.Clear()
                    Me.mskCodigoSuspensaoFAP.Tag = 0
                    cmdZ_Click()
                    Call supSMsgBox("Processo não cadastrado ou Indicativo da matéria do Processo diferente de 1-Tributária!", vbExclamation)
                    supVoltaCampo(Me.mskNrProcessoFAP)
                End If
            End If

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes the stored process ID so that mskNrProcessoRAT_Leave resolves it again.
    ''' </summary>
    Public Sub mskNrProcessoRAT_Change()

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Limpando Código do Processo

            Me.mskNrProcessoRAT.Tag = 0

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' RAT version of the process lookup, filtered by the type in cboTpProcessoRAT.
    ''' </summary>
    Public Sub mskNrProcessoRAT_ButtonClick()
        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Preparando GLBs para a Consulta de Processo Administrativo/Judicial Tributário **************
            If Me.cboTpProcessoRAT.ListIndex > 0 Then
                glbParametro = Me.cboTpProcessoRAT.ItemData(Me.cboTpProcessoRAT.ListIndex)
            Else
                glbParametro = "0"
            End If

            glbParametro1 = ""

            ConsultaTabela_eSocial("ProcessoAdmJudTributaria", "")
            supVoltaCampo(Me.mskNrProcessoRAT)
            Me.mskNrProcessoRAT.Tag = 0

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''			************** Distribuindo Retorno da Consulta **************
            If glbItemSelect <> "" Then

                ' Same fixed order of supRetiraRetorno reads as in the FAP lookup: type, then
                ' number, then ID.
                Me.glfclseSocialValida.DefinirComboBoxIndexPorItemData(Me.cboTpProcessoRAT, supRetiraRetorno())
                Me.mskNrProcessoRAT.Text = supRetiraRetorno()
                Me.mskNrProcessoRAT.Tag = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6

            End If

            glfTpProcessoRATAnterior = Me.cboTpProcessoRAT.Text

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' RAT version of the process number check on exit.
    ''' </summary>
    Public Sub mskNrProcessoRAT_Leave()
        Try
            If Not supValidaCampo(Me.mskNrProcessoRAT) Then Exit Sub

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando o Preenchimento do Tipo do Processo

            If Me.cboTpProcessoRAT.Text = "" Then
                If Trim(Me.mskNrProcessoRAT.Text) <> "" Then
                    ' Leaving toward the type combo is allowed, so the type can still be chosen.
                    If MyBase.Form.ActiveControl6.Name = Me.cboTpProcessoRAT.Name Then Exit Sub
                    Call supSMsgBox("Informe o Tipo de Processo RAT.", vbExclamation)
                    Me.mskNrProcessoRAT.Clear()
                    Me.mskCodigoSuspensaoRAT.Clear()
                    cmdZ_Click()
                    supVoltaCampo(Me.cboTpProcessoRAT)
                    Exit Sub
                End If
            ElseIf Not supCampoPreenchido(Me.mskNrProcessoRAT) Then
                Me.mskCodigoSuspensaoRAT.Clear()
                Me.mskCodigoSuspensaoRAT.Tag = ""
                cmdZ_Click()
                supVoltaCampo(Me.mskNrProcessoRAT)
                Exit Sub
            End If

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Testando a Existência do Processo

            If Val(Me.mskNrProcessoRAT.Tag) = 0 And Me.cboTpProcessoRAT.Text <> "" And Trim(Me.mskNrProcessoRAT.Text) <> "" Then
                ' Resolves the process ID, or 0, from the selected RAT type and the typed number.
                Me.mskNrProcessoRAT.Tag = ProcessoExiste(Me.cboTpProcessoRAT, Me.mskNrProcessoRAT.Text)
                If Val(Me.mskNrProcessoRAT.Tag) = 0 Then
                    Me.mskCodigoSuspensaoRAT.Clear()
                    cmdZ_Click()
                    Call supSMsgBox("Processo não cadastrado ou Indicativo da matéria do Processo diferente de 1-Tributária!", vbExclamation)
                    supVoltaCampo(Me.mskNrProcessoRAT)
                End If
            End If

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ID of a process registered for the current glbTpInscricao and glbNrInscricao
    ''' with the given type and number, whose matter item code is 1. Returns 0 otherwise.
    ''' </summary>
    Private Function ProcessoExiste(ByVal PtpProcesso As Object, ByVal PnrProcesso As String) As Integer

        Dim loResultado As clsContainer = New clsContainer
        Dim lsComando As String = ""

        Try

            ProcessoExiste = 0

            ' An empty number skips the query, and the function returns 0.
            If PtpProcesso <> -1 And PnrProcesso <> "" Then

                lsComando = "SELECT PAJ.ID "
                lsComando = lsComando & "  FROM ProcessoAdmJud PAJ "
                lsComando = lsComando & " INNER JOIN eSocial_CampoItem eCI ON eCI.ID = PAJ.indMatProc"
                lsComando = lsComando & " WHERE PAJ.TpInscricao = " & glbTpInscricao
                lsComando = lsComando & "   AND PAJ.NrInscricao = " & glbNrInscricao
                ' The type comes from the ItemData of the combo's selected entry, not from its
                ' text.
                lsComando = lsComando & "   AND PAJ.tpProcesso = " & PtpProcesso.ItemData(PtpProcesso.ListIndex)
                ' The user's text goes through supDuplicaAspas before being placed inside the
                ' double-quoted literal.
                lsComando = lsComando & "   AND PAJ.nrProcesso = """ & supDuplicaAspas(PnrProcesso) & """"
                lsComando = lsComando & "   AND eCI.CD_ITEM = 1"

                ' A failed load returns the 0 set above.
                If loResultado.LoadFromSQL(lsComando, glbDataBaseODBC, 0, False) Then
                    If Not loResultado.EOF Then
                        ' Only the first row's ID is used.
                        ProcessoExiste = loResultado.Fields("ID").AsInteger
                    End If
                Else
                    Exit Function
                End If

            End If

            Exit Function

        Catch
            ' Any exception also yields 0, so callers treat it the same as a process that is not
            ' registered.
            ProcessoExiste = 0
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Returns the ID of the suspension row with this code under the given process ID, or 0.
    ''' Callers only call it when the process ID is above 0.
    ''' </summary>
    Public Function CodigoSuspensaoProcessoExiste(ByVal parIDProcesso As Integer, ByVal parcdSuspensao As String) As Integer

        Dim loResultado As clsContainer = New clsContainer
        Dim lsComando As String = ""

        Try

            CodigoSuspensaoProcessoExiste = 0

            lsComando = "SELECT ID"
            lsComando = lsComando & "  FROM PROCESSO_ADM_JUD_SUSPENSAO"
            lsComando = lsComando & " WHERE CD_SUSPENSAO = """ & supDuplicaAspas(parcdSuspensao) & """"
            ' Example: parIDProcesso 12 with code "A1" matches only suspensions of process 12.
            lsComando = lsComando & "   AND ID_PROCESSO = " & parIDProcesso

            If loResultado.LoadFromSQL(lsComando, glbDataBaseODBC, 0, False) Then
                If Not loResultado.EOF Then
                    CodigoSuspensaoProcessoExiste = loResultado.Fields("ID").AsInteger
                End If
            Else
                Exit Function
            End If

            Exit Function

        Catch
            ' Errors produce 0, the same result as a code that is not found.
            CodigoSuspensaoProcessoExiste = 0
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' The tomador field is enabled only if it is visible. A hidden field stays as it is.
    ''' </summary>
    Public Sub optinGeraTomador_Enter()
        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '	Preparando Campo para Digitação

            If Me.mskcdTomador.Visible Then Me.mskcdTomador.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the first field of the tab being shown.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)

        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Direcionando o Foco para o Campo da Aba

            Select Case Me.picTabs.Tab
                Case 0
                    supVoltaCampo(Me.MskCdFpas)
                Case 1
                    supVoltaCampo(Me.trgFpasTerceiros)
                Case 2
                    ' The pending GPS grid gets focus only when it is enabled. Otherwise focus is
                    ' left where it is.
                    If Me.trgGPSPendente.Enabled Then supVoltaCampo(Me.trgGPSPendente)
                Case 3
                    ' Tab 3 starts at the RAT process type, because the process number and
                    ' suspension code depend on it.
                    supVoltaCampo(Me.cboTpProcessoRAT)
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
