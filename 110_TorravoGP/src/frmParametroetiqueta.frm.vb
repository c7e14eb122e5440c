' Maintains the parameters of label-type reports, the rows with cdTipoRelatorio = 2, in
' ParametroRelatorio, together with their field layout in PosicaoCampoRelatorio. Saving checks the
' page width first and then the operator's authorization. Inside one transaction it updates or
' inserts the parameter row, deletes an existing layout, rewrites it from TabPosicaoCampo, logs
' and commits. locRegistroExiste chooses between update and insert. Clearing the form unloads the
' field labels before it empties TabPosicaoCampo, and the code field can be filled from a lookup
' or from the next free sequence number.
Imports VBLibrary
Imports VBLibrary.VB6ControlArrayExtensions
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Comum
Imports VBLibrary.VB6Variant
Imports VBLibrary.VBRUN
Imports SUControls
Imports VBLibrary.VB6NameSpace

Partial Public Class frmParametroEtiqueta
	Inherits frmBase

    ''' <summary>
    ''' Steps run in a fixed order: width check, authorization, begin transaction, parameter row,
    ''' layout delete and reinsert, log, commit, clear. Any failed statement jumps to Trata_Erro
    ''' before the commit.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim TabPosicaoRelatorio As DAORecordset
        Dim intCntLinha As Integer
        On Error GoTo Trata_Erro

        Dim dblLargura As Double
        Dim dblNumeroEtqEntreLinha As Double
        Dim dblNumeroEtiquetaLinha As Double

        ' Empty fields fall back to the same defaults the SQL below writes: width 30, 4 labels per
        ' line, 0 columns between labels. The third variable holds the columns-between-labels
        ' value.
        dblLargura = IIf(msknrColunaEtiqueta.Text = "", 30, msknrColunaEtiqueta.Text)
        dblNumeroEtqEntreLinha = IIf(msknrOcorrenciaEtiqueta.Text = "", 4, msknrOcorrenciaEtiqueta.Text)
        dblNumeroEtiquetaLinha = IIf(msknrColunaEntreEtiqueta.Text = "", 0, msknrColunaEntreEtiqueta.Text)

        ' Example: width 30 with 4 labels and 0 spacing gives 30*4 + 0*4 = 120, which passes.
        ' Width 60 with spacing 4 gives 240 + 16 = 256, which is rejected before any database
        ' work.
        If (dblLargura * dblNumeroEtqEntreLinha) + (dblNumeroEtiquetaLinha * dblNumeroEtqEntreLinha) > 255 Then
            Call supSMsgBox("A largura da página irá ultrapassar 255 caracteres." & Chr(13) & Chr(13) & "( número de caracteres * o número de etiquetas por linha )" & Chr(13) & "+ ( número de colunas entre etiquetas * o número de etiquetas por linha )," & Chr(13) & "não pode ultrapassar 255 caracteres." & Chr(13) & Chr(13) & "Reveja a parametrização da etiqueta.", vbExclamation)
            Exit Sub
        End If

        glbSQL = "PosicaoCampoRelatorio"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
        glbDatabaseEmpresaODBC, DatabaseRecordsetConstants.dbOpenDynaset, glbPlataforma, TabPosicaoRelatorio) = False Then GoTo Trata_Erro

        'Verificar se o operador pode fazer alteração
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        ' The transaction opens only after the authorization check, so an early Exit Sub leaves no
        ' transaction open.
        Call supBeginTrans()

        If locRegistroExiste = True Then
            'Montar SQL de Update
            glbSQL = "UPDATE ParametroRelatorio SET "
            ' The name goes in between double quotes, and supDuplicaAspas is applied to the text
            ' first so embedded quotes don't end the literal.
            glbSQL = glbSQL & "nmRelatorio = " & Chr(34) & supDuplicaAspas(txtnmRelatorio.Text) & Chr(34)
            ' Numeric parameters are concatenated unquoted, so the masked fields must hold plain
            ' numbers. Empty fields get defaults 4, 30, 4, 0, 0 and 1, identical to the INSERT
            ' branch.
            glbSQL = glbSQL & ", nrLinhaRelatorio = " & IIf(msknrLinhaEtiqueta.Text = "", "4", msknrLinhaEtiqueta.Text)
            glbSQL = glbSQL & ", nrColunaRelatorio = " & IIf(msknrColunaEtiqueta.Text = "", "30", msknrColunaEtiqueta.Text)
            glbSQL = glbSQL & ", nrOcorrenciaRelatorio = " & IIf(msknrOcorrenciaEtiqueta.Text = "", "4", msknrOcorrenciaEtiqueta.Text)
            glbSQL = glbSQL & ", nrLinhaEntreRelatorio = " & IIf(msknrLinhaEntreEtiqueta.Text = "", "0", msknrLinhaEntreEtiqueta.Text)
            glbSQL = glbSQL & ", nrColunaEntreRelatorio = " & IIf(msknrColunaEntreEtiqueta.Text = "", "0", msknrColunaEntreEtiqueta.Text)
            glbSQL = glbSQL & ", nrVias = " & IIf(mskNumeroVias.Text = "", "1", mskNumeroVias.Text)
            ' List index 0 stores print type 6 and any other index stores 8. The INSERT branch
            ' uses the same mapping.
            If cboTipoImpressao.ListIndex = 0 Then
                glbSQL = glbSQL & ", cdTipoImpressao = " & 6
            Else
                glbSQL = glbSQL & ", cdTipoImpressao = " & 8
            End If
            glbSQL = glbSQL & " WHERE "
            ' The row is keyed by type 2 plus the report code typed on the form.
            glbSQL = glbSQL & "cdTipoRelatorio = 2"
            glbSQL = glbSQL & " AND cdRelatorio = " & mskcdRelatorio.Text
        Else
            glbSQL = "INSERT INTO ParametroRelatorio ("
            glbSQL = glbSQL & "cdTipoRelatorio, "
            glbSQL = glbSQL & "cdRelatorio, "
            glbSQL = glbSQL & "nmRelatorio, "
            glbSQL = glbSQL & "nrLinhaRelatorio, "
            glbSQL = glbSQL & "nrColunaRelatorio, "
            glbSQL = glbSQL & "nrOcorrenciaRelatorio, "
            glbSQL = glbSQL & "nrLinhaEntreRelatorio, "
            glbSQL = glbSQL & "nrColunaEntreRelatorio, "
            glbSQL = glbSQL & "nrVias, "
            glbSQL = glbSQL & "cdTipoImpressao "
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & 2
            glbSQL = glbSQL & ", " & mskcdRelatorio.Text
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtnmRelatorio.Text) & Chr(34)
            glbSQL = glbSQL & ", " & IIf(msknrLinhaEtiqueta.Text = "", "4", msknrLinhaEtiqueta.Text)
            glbSQL = glbSQL & ", " & IIf(msknrColunaEtiqueta.Text = "", "30", msknrColunaEtiqueta.Text)
            glbSQL = glbSQL & ", " & IIf(msknrOcorrenciaEtiqueta.Text = "", "4", msknrOcorrenciaEtiqueta.Text)
            glbSQL = glbSQL & ", " & IIf(msknrLinhaEntreEtiqueta.Text = "", "0", msknrLinhaEntreEtiqueta.Text)
            glbSQL = glbSQL & ", " & IIf(msknrColunaEntreEtiqueta.Text = "", "0", msknrColunaEntreEtiqueta.Text)
            glbSQL = glbSQL & ", " & IIf(mskNumeroVias.Text = "", "1", mskNumeroVias.Text)
            If cboTipoImpressao.ListIndex = 0 Then
                glbSQL = glbSQL & ", " & 6
            Else
                glbSQL = glbSQL & ", " & 8
            End If
            glbSQL = glbSQL & ")"
        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
        glbDatabaseEmpresaODBC, DatabaseRecordsetConstants.dbOpenSnapshot, glbPlataforma) = False Then GoTo Trata_Erro

        ' When the report already existed, every stored field position is removed first, so saving
        ' replaces the whole layout instead of merging into it.
        If locRegistroExiste = True Then
            'Apaga a Posição dos Campos do relatório que está sendo alterado.
            glbSQL = "DELETE * FROM PosicaoCampoRelatorio "
            glbSQL = glbSQL & "Where (PosicaoCampoRelatorio.cdTiporelatorio = 2 "
            glbSQL = glbSQL & "and PosicaoCampoRelatorio.cdRelatorio=" & mskcdRelatorio.Text & ") "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, DatabaseRecordsetConstants.dbOpenSnapshot, glbPlataforma) = False Then GoTo Trata_Erro
        End If

        ' The loop starts at 1 and leaves index 0 out. After Limpa's ReDim to 0 the loop does not
        ' run at all.
        For intCntLinha = 1 To UBound(TabPosicaoCampo, 1)
            ' Only entries with nrCampoBoletim above 0 are written. Other slots are skipped and so
            ' are dropped by the delete above.
            If TabPosicaoCampo(intCntLinha).nrCampoBoletim > 0 Then 'registro com campo criado
                glbSQL = "INSERT INTO PosicaoCampoRelatorio ("
                glbSQL = glbSQL & "cdTipoRelatorio, "
                glbSQL = glbSQL & "cdRelatorio, "
                glbSQL = glbSQL & "nrCampoBoletim, "
                glbSQL = glbSQL & "nrLinha, "
                glbSQL = glbSQL & "nrColuna, "
                glbSQL = glbSQL & "dsConteudoInformado, "
                glbSQL = glbSQL & "vlTamanhoCampo, "
                glbSQL = glbSQL & "vlDecimaisCampo, "
                glbSQL = glbSQL & "inImprimeDescricao, "
                glbSQL = glbSQL & "cdVerba,"
                glbSQL = glbSQL & "dsNiveisFaixaSalarial,"
                glbSQL = glbSQL & "inMascaraCampo,"
                glbSQL = glbSQL & "cdIndicadorFuncional,"
                glbSQL = glbSQL & "nmTabela"
                glbSQL = glbSQL & ") "
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & 2
                glbSQL = glbSQL & ", " & mskcdRelatorio.Text
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).nrCampoBoletim
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).nrLinha
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).nrColuna
                ' Empty informed content is stored as a single space, not an empty string.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(TabPosicaoCampo(intCntLinha).dsConteudoInformado = "", " ", TabPosicaoCampo(intCntLinha).dsConteudoInformado)) & Chr(34)
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).vlTamanhoCampo
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).vlDecimaisCampo
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).inImprimeDescricao
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).cdVerbaEspecifica
                ' The salary-level text and the table name pass through TrataNulo with "S" before
                ' they are quoted.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(TabPosicaoCampo(intCntLinha).dsNiveisFaixaSalarial, "S")) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TabPosicaoCampo(intCntLinha).inMascaraCampo) & Chr(34)
                glbSQL = glbSQL & ", " & TabPosicaoCampo(intCntLinha).cdIndicador
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(TabPosicaoCampo(intCntLinha).nmTabela, "S")) & Chr(34)
                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, DatabaseRecordsetConstants.dbOpenSnapshot, glbPlataforma) = False Then GoTo Trata_Erro
            End If

        Next

        ' The log entry says INC when StatusLog is 0 and ALT otherwise, followed by the type and
        ' the report code.
        Call supLogAtualizacao(sbbButtonBar.Menu, IIf(StatusLog = 0, "INC", "ALT") & " POSICAOCAMPORELATORIO - cdTipoRelatorio:2;cdRelatorio:" & mskcdRelatorio.Text)

        ' The commit is reached only when every statement above succeeded.
        Call supCommitTrans()

        Call supLimpaForm(Me)

        Exit Sub

Trata_Erro:
        ' A result of 1 retries the failing statement with Resume. A result of 2 clears the form
        ' and restores the mouse pointer. Other results leave the routine at End Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub

        End Select
    End Sub

    ''' <summary>
    ''' Resets the form for a new report code. The order matters: labels must be unloaded while
    ''' TabPosicaoCampo still has its old bounds.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Dim intCntLinha As Integer

        Try
            'Esconde campos visíveis
            For intCntLinha = 1 To UBound(TabPosicaoCampo, 1)
                ' Label control indices match TabPosicaoCampo indices, and only slots with a field
                ' have a loaded label to unload.
                If TabPosicaoCampo(intCntLinha).nrCampoBoletim > 0 Then _
                lbldsCampo.Unload(intCntLinha)
            Next

            ' Both tables shrink to a single unused element, index 0.
            ReDim TabBoletim(0)
            ReDim TabPosicaoCampo(0)

            locnrTamanhoRegistro = 0

            mskcdRelatorio.Text = ""
            txtnmRelatorio.Text = ""
            msknrLinhaEtiqueta.Text = ""
            msknrColunaEtiqueta.Text = ""
            msknrOcorrenciaEtiqueta.Text = ""
            msknrLinhaEntreEtiqueta.Text = ""
            msknrColunaEntreEtiqueta.Text = ""
            mskNumeroVias.Text = ""
            cboTipoImpressao.ListIndex = 0

            ' Saving, deleting and copying stay disabled until a report code is entered again.
            mskcdRelatorio.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Cópia") = False

            lblnmCampo.Visible = False
            Call EscondeBarraDeCampos()

            picPrincipal.Tab = 0

            Call supVoltaCampo(mskcdRelatorio)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Cópia" event is handled here. Any other event name is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Cópia"
                    Call cmdCopia_Click()
            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the parameters of the report whose code is on the form, after validating the code and
    ''' asking for confirmation.
    ''' </summary>
    Private Sub cmdCopia_Click()

        Try
            'Verificar o código do relatório a ser copiado
            If funVerificaControle(Me.mskcdRelatorio) = False Then Exit Sub

            ' Nothing is copied unless the operator answers Yes.
            If supFMsgBox("M0030 - Confirma Cópia", vbQuestion + vbYesNo, 0) = vbYes Then

                'Chamar rotina de cópia passando o codigo do relatório que será copiado.
                If Copia(Val(Me.mskcdRelatorio.Text)) = False Then
                    ' When Copia returns False, the work is rolled back and a warning is shown.
                    supRollback()
                    supSMsgBox("Ocorreram erros na cópia dos parâmetros.", vbExclamation)
                Else
                    supSMsgBox("Cópia efetuada.", vbInformation)
                    supVoltaCampo(Me.mskcdRelatorio)
                    ' Sends a Tab keystroke so focus moves on from the code field after a
                    ' successful copy.
                    modRotinas.SendKeys("{TAB}", False)
                End If

            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the "Etiqueta" lookup. glbItemSelect carries the chosen code back from it.
    ''' </summary>
    Private Sub mskcdRelatorio_ButtonClick() Handles mskcdRelatorio.ButtonClick
        Try
            VB6Methods.DoEvents6()
            Call ConsultaTabela("Etiqueta", "")
            Call supVoltaCampo(mskcdRelatorio)

            If glbItemSelect <> "" Then
                mskcdRelatorio.Text = glbItemSelect
                ' glbItemSelect is reset to Null after its value is taken, so a later lookup
                ' doesn't reuse the old choice.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When focus enters an empty code field, it is filled with the next sequence value for
    ''' cdRelatorio among type 2 rows.
    ''' </summary>
    Private Sub mskcdRelatorio_Enter() Handles mskcdRelatorio.Enter

        Try
            If mskcdRelatorio.Text = "" Then
                mskcdRelatorio.Text = GeraProxSq(99, "ParametroRelatorio", "cdRelatorio", _
                                                 " And cdTipoRelatorio = 2")
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
