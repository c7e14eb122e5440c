' Finalizes a SEFIP generation for the chosen competence and handles several of the form's
' buttons. AtualizaSefipHistorico first asks for confirmation and checks the company list and the
' filter rule. Then, inside one transaction, it deletes the competence's SEFIPHistorico rows,
' batch-copies the matching SEFIPMovimento rows into SEFIPHistorico, and stamps dt_Atualizacao.
' Before the transaction it saves the main company database handles in glf fields, and it copies
' them back into the glb globals after a commit or at the error label. The other handlers set the
' loccancela flag, fill date fields from glbdtCalendario, and fill the recolhimento code from
' glbItemSelect.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    '---MULTIEND

    Public WithEvents cmdCancela As SUControls.ISUCommandButton



    Private Sub AtualizaSefipHistorico()
        ' The default button is No (vbDefaultButton2), so accepting the prompt without choosing
        ' leaves everything untouched.
        If supFMsgBox("Essa opção atualizará o movimento, gerando histórico dos dados enviados ao SEFIP. " &
                    "Finalizando o processo. Certifique-se que o arquivo foi enviado através do Conectividade Social. " &
                    "Deseja atualizar?", vbYesNo + vbDefaultButton2 + vbQuestion, 0) = vbNo Then Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocMantemFormAberto = True
        loccancela = 0
        pnlProcesso.Visible = True
        pnlProgresso.Visible = True

        ' The directory is the database path, plus a backslash only if one is missing, plus the
        ' company code padded to four digits: "C:\Dados" and 12 give "C:\Dados\0012".
        If Not VerificaInstalacao() Then Exit Sub
        locnmDir = glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format(glbCdEmpresa, "0000")
        locCdEmpresa = glbCdEmpresa

        ' The loop starts at index 1, and any company entry whose campo3 is not empty blocks the
        ' whole update.
        For i1 As Double = 1 To UBound6(locEmpresas, 1)
            If locEmpresas(i1).campo3 <> "" Then
                supSMsgBox("Existem  problemas nas empresas a Processar!", vbExclamation + vbOKOnly)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        Next
        '-------MULTIEND
        glfDataBaseEmpresaPrinc = glbDataBaseEmpresa
        glfDataBaseEmpresaODBCPrinc = glbDatabaseEmpresaODBC
        ' Val of a blank field returns 0, so an empty retificadora number filters on
        ' nr_Retificadora = 0.
        glfnrSEFIPRetificadora = Val(mskNrRetificadora.Text)
        glffk_SEFIP_Historico_Competencia = funRetornafkCompetencia()
        glfpkGeracaoAnterior = funRetornapkGeracaoAnterior()

        ' Recolhimento codes 7, 317, 327 and 337 skip the filter check. Any other code must pass
        ' funValidaOpcaoFiltrageAtualizacao for the competence key, otherwise nothing is written.
        Select Case Val(MskCdRecolhimento.Text)
            Case 7, 317, 327, 337
            Case Else
                If funValidaOpcaoFiltrageAtualizacao(glffk_SEFIP_Historico_Competencia) = False Then
                    supSMsgBox("Para a geração desta competência foram utilizados filtros. Efetue a geração completa.", vbExclamation)
                    GoTo Exit_AtualizaSefipHistorico
                End If
        End Select

        ' The delete, the batch insert and the date update share this transaction, so a failure in
        ' any of them rolls back and the previous history remains.
        supBeginTrans()

        pnlProcesso.Caption = "Atualizando Histórico SEFIP"
        pnlProcesso.Refresh()
        pnlProgresso.FloodPercent = 00

        LocCdContador = 0
        locPcProgresso = 0

        '----------------------------------------------------------------------------------------------WORKAROUND---------------------------------------------------------------------------------

        ' Limpa histórico da competência que será atualizada
        glbSQL = "DELETE FROM SEFIPHistorico WHERE FK_SEFIPMovimento = " & glffk_SEFIP_Historico_Competencia

        ' supCreateRecordset runs the DELETE. If it returns False, the code rolls back and jumps
        ' to the error label, which resets the form state and the globals.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glfDataBaseEmpresaODBCPrinc, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
            supRollback()
            GoTo Err_AtualizaSefipHistorico
        End If

        ' Recupera dados que serão gravados no histórico
        glbSQL = "SELECT SEFIPMovimento.*, SEFIPMovimento.pkid as FK_SEFIPMovimento FROM SEFIPMovimento " &
                "INNER JOIN SEFIP_HISTORICO_COMPETENCIA ON SEFIP_HISTORICO_COMPETENCIA.pkid = SEFIPMovimento.FK_SEFIP_HISTORICO_COMPETENCIA " &
                "INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.pkid = SEFIPMovimento.FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "

        ' The year is the last four characters of the formatted competence and the month is the
        ' first two, so "05/2023" gives year 2023 and month 5. A checked chkCompetencia13 maps to
        ' -1, otherwise 0.
        glbSQL = glbSQL & " WHERE SEFIP_HISTORICO_COMPETENCIA.NR_ANO_COMPETENCIA = " & Val(Right$(mskdtCompetencia.FormattedText, 4))
        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA.NR_MES_COMPETENCIA = " & Val(Left$(mskdtCompetencia.FormattedText, 2))
        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA.fl_Competencia_13 = " & IIf(chkCompetencia13.Value = 1, "-1", "0")
        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA.nr_Retificadora = " & glfnrSEFIPRetificadora

        Dim locContainer As New clsContainer
        CarregaSQL(glbSQL, Nothing, glfDataBaseEmpresaODBCPrinc, locContainer)

        ' With no matching movement rows nothing is inserted, but the delete and the date update
        ' still run and commit.
        If locContainer.Count > 0 Then
            Dim locContainerDB As New clsContainerDB
            locContainerDB.InicializarDB("SEFIPHistorico", glfDataBaseEmpresaODBCPrinc, glbPlataforma)
            ' pkid is flagged as a memory field. The SELECT's alias exposes each movement's pkid
            ' as FK_SEFIPMovimento, which links each history row to its source movement.
            locContainerDB.Data.FieldByName("pkid").MemoryField = True
            ' The container's data is cleared before loading, so only the rows read by CarregaSQL
            ' are inserted.
            locContainerDB.Data.DeleteAll()
            locContainerDB.Data.LoadFromContainer(locContainer, "", False)
            locContainerDB.Servico = enumContainerDBServico.EnumContainerDBServico_InsertBatch
            locContainerDB.Data.MoveFirst()
            ' On failure the code rolls back and jumps to the exit label, which only resets the
            ' mouse pointer.
            If locContainerDB.Executar() = False Then
                supRollback()
                GoTo Exit_AtualizaSefipHistorico
            End If
            locContainer = Nothing
        Else
            locContainer = Nothing
        End If

        '----------------------------------------------------------------------------------------------/WORKAROUND---------------------------------------------------------------------------------

        glbSQL = "UPDATE SEFIP_HISTORICO_COMPETENCIA SET dt_Atualizacao = " & funSQLAjustaData(Now)
        glbSQL = glbSQL & "WHERE pkid = " & glffk_SEFIP_Historico_Competencia


        ' A commit hides the progress panels, restores the glb database handles and clears the
        ' form. A failed update only rolls back and falls through to the exit label.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glfDataBaseEmpresaODBCPrinc, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
            supRollback()
        Else
            '----------------------------------------------------------------------------------------------------------------------------------
            supCommitTrans()
            LocMantemFormAberto = False
            cmdCancela.Visible = False
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbDataBaseEmpresa = glfDataBaseEmpresaPrinc
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCPrinc
            supSMsgBox("Atualização efetuada com sucesso.", vbInformation + vbOKOnly)
            supLimpaForm(Me.Form)

        End If
Exit_AtualizaSefipHistorico:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' This is reached only by the GoTo after a failed DELETE.
Err_AtualizaSefipHistorico:
        supRollback()
        LocMantemFormAberto = False
        cmdCancela.Visible = False
        pnlProcesso.Visible = False
        pnlProgresso.Visible = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glbDataBaseEmpresa = glfDataBaseEmpresaPrinc
        glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCPrinc
    End Sub


    Public Sub cmdCancela_Click()
        Try
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                ' The handler only records the choice. AtualizaSefipHistorico resets loccancela to
                ' 0 when it starts.
                loccancela = True
            Else
                loccancela = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskDtRecFGTS_ButtonClick()
        Try
            If supAmbienteDesktop() Then
                ' The calendar position adds Form.Top twice plus the control's Top, and the same
                ' pattern is used for Left. The calendar opens only on the desktop environment.
                glbTopCalendario = Me.Form.Top + Me.Form.Top + CObj(MskDtRecFGTS).Top
                glbLeftCalendario = Me.Form.Left + Me.Form.Left + CObj(MskDtRecFGTS).Left

                GPForms.frmCalendario.Show(vbModal, Nothing)
            End If

            ' The field takes glbdtCalendario formatted dd/mm/yyyy even when no calendar was
            ' shown, so it gets whatever value that global already holds.
            MskDtRecFGTS.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

            supVoltaCampo(MskDtRecFGTS)
            SendKeys("{TAB}", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskDtRecPrevSocial_ButtonClick()
        Try
            If supAmbienteDesktop() Then
                glbTopCalendario = Me.Form.Top + Me.Form.Top + CObj(MskDtRecPrevSocial).Top
                glbLeftCalendario = Me.Form.Left + Me.Form.Left + CObj(MskDtRecPrevSocial).Left

                GPForms.frmCalendario.Show(vbModal, Nothing)
            End If

            MskDtRecPrevSocial.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

            ' Unlike the FGTS handler, this one does not call supVoltaCampo before tabbing away.
            SendKeys("{TAB}", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskCdRecolhimento_ButtonClick()
        Try
            ConsultaTabela("Recolhimento", "")

            ' An empty glbItemSelect means nothing was chosen in the lookup, so the field keeps
            ' its value.
            If glbItemSelect = "" Then Exit Sub

            MskCdRecolhimento.Text = glbItemSelect

            ' MoveRecolhimento runs after the text is set, so it sees the newly selected code.
            MoveRecolhimento()

            supVoltaCampo(MskCdRecolhimento)
            SendKeys("{TAB}", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub




End Class
'================================================================================================================================================================
