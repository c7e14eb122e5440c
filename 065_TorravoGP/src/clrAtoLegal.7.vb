' Handles field events for a legal-document form: key presses, field-exit validation, a lookup of
' the document number, a file-selection dialog and the showing or hiding of the attached-file
' buttons. Most leave handlers return early when focus moves to the movement or navigation
' buttons, so pressing those never triggers field checks. The document number is shared through
' glfNrDocto: txtcdLotacao_Leave and txtNrDocto_Leave both store the typed number in it and then
' call Leitura to load the record. The lotação code must be entered first, because leaving that
' field disables it before Leitura runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.Utils

Partial Public Class clrAtoLegal
    Inherits SULibrary.SUControlador

    Public WithEvents cmdDownload As SUControls.ISUCommandButton
    Public WithEvents cmdExcluiArquivoDigital As SUControls.ISUCommandButton
    Public WithEvents cmdVisualizarArquivo As SUControls.ISUCommandButton
    Public WithEvents cmdConsultaDoctoEdital As SUControls.ISUCommandButton

    ''' <summary>
    ''' Sets up the form-level state the handlers use: glfDsMascara as a 20-character fixed string,
    ''' and the lotação mask, document number and description as empty strings.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
        glfDsMascara = New VBLibrary.VB6FixedString(20)
        glfMascaraLotacao = ""
        glfNrDocto = ""
        glfDsDocumento = ""
    End Sub

    ''' <summary>
    ''' Método utilizado para controlar o comportamento do formulário em determinados eventos
    ''' Trecho de código migrado de mskDtAnoDocumentoEdital_KeyDown
    ''' </summary>
    Sub mskDtAnoDocumentoEdital_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' F2 moves focus to the edital lookup button and runs its click handler directly.
            ' Unlike the number fields, no other special keys are passed on here.
            If KeyCode = System.Windows.Forms.Keys.F2 Then
                Call SULibrary.modSULIB.supVoltaCampo(cmdConsultaDoctoEdital)
                cmdConsultaDoctoEdital_Click()
            End If

        Catch ex As System.Exception
            ' Every handler reports failures by passing the VB Err object to supTrataErro, so
            ' errors are shown rather than escaping the event.
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskDtAnoDocumentoEdital_Leave()
        Try
            ' Leaving toward cmdMovimento or cmdM skips validation, so the user can act on the
            ' form without being stopped by this field.
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub

            If Form.ActiveControl6 Is cmdM Then Exit Sub

            Call SULibrary.modSULIB.supValidaCampo(mskDtAnoDocumentoEdital)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskDtAnoOficial_Leave()
        Try
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub

            If Form.ActiveControl6 Is cmdM Then Exit Sub

            Call SULibrary.modSULIB.supValidaCampo(mskDtAnoOficial)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskDtEmissao_Leave()
        Try
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub

            If Form.ActiveControl6 Is cmdM Then Exit Sub

            ' Each check returns early on failure, so the cross-date comparison below only runs on
            ' a field that passed basic and date-format validation.
            If Not SULibrary.modSULIB.supValidaCampo(mskDtEmissao) Then Exit Sub

            If Not SULibrary.modSULIB.supValidaData(mskDtEmissao, 0) Then Exit Sub

            If mskDtEmissao.Text <> "" Then
                If Not VB6Methods.IsDate6(mskDtEmissao.Text) Then
                    Call SULibrary.modSULIB.supSMsgBox("Data de emissão inválida.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Call SULibrary.modSULIB.supVoltaCampo(mskDtEmissao)
                    Exit Sub
                End If
            End If

            ' Publication must not be earlier than emission. For example, emission 10/05 and
            ' publication 01/05 fails. Focus goes back to the publication field even though the
            ' emission field is the one being left. The check is skipped until both fields hold
            ' valid dates.
            If VB6Methods.IsDate6(mskDtPublicacao.Text) And VB6Methods.IsDate6(mskDtEmissao.Text) Then
                If VB6Methods.CDate6(mskDtPublicacao.Text) < VB6Methods.CDate6(mskDtEmissao.Text) Then
                    Call SULibrary.modSULIB.supSMsgBox("Data de publicação inválida, não pode ser menor que a emissão.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Call SULibrary.modSULIB.supVoltaCampo(mskDtPublicacao)
                End If
            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskDtPublicacao_Leave()
        Try
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub

            If Form.ActiveControl6 Is cmdM Then Exit Sub

            If Not SULibrary.modSULIB.supValidaCampo(mskDtPublicacao) Then Exit Sub

            If Not SULibrary.modSULIB.supValidaData(mskDtPublicacao, 0) Then Exit Sub

            If mskDtPublicacao.Text <> "" Then
                If Not VB6Methods.IsDate6(mskDtPublicacao.Text) Then
                    Call SULibrary.modSULIB.supSMsgBox("Data de publicação inválida.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Call SULibrary.modSULIB.supVoltaCampo(mskDtPublicacao)
                    Exit Sub
                End If
            End If

            ' The same emission/publication rule as in mskDtEmissao_Leave, so the pair is checked
            ' whichever field is left last.
            If VB6Methods.IsDate6(mskDtPublicacao.Text) And VB6Methods.IsDate6(mskDtEmissao.Text) Then
                If VB6Methods.CDate6(mskDtPublicacao.Text) < VB6Methods.CDate6(mskDtEmissao.Text) Then
                    Call SULibrary.modSULIB.supSMsgBox("Data de publicação inválida, não pode ser menor que a emissão.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Call SULibrary.modSULIB.supVoltaCampo(mskDtPublicacao)
                End If

            End If

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rotina de seleção de arquivo
    '''
    ''' Parâmetros:
    ''' pFlags (Integer)
    ''' pDefaultExt (String)
    ''' pNmDiretorio (String)
    ''' pFilename (String)
    ''' pDialogTitle (String)
    ''' pFilterIndex (Short)
    ''' pFilter (String)
    ''' pAction (Short)
    ''' </summary>
    ''' <returns>Short</returns>
    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pNmDiretorio As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short

        ' Returns -1 on cancel, dialog error, empty file name or a missing file. Returns 0 only
        ' when every check passes.
        Seleciona_Arquivo = -1

        Do
            ' CancelError makes a cancelled dialog raise an error. On Error Resume Next keeps that
            ' error in Err, so the check below turns a cancel into a -1 return.
            On Error Resume Next
            CMD.CancelError = True

            CMD.Flags = pFlags
            CMD.DefaultExt = pDefaultExt
            CMD.FileName = pFilename
            CMD.DialogTitle = pDialogTitle
            CMD.FilterIndex = pFilterIndex
            CMD.Filter = pFilter
            ' With no directory given, the dialog opens in the database path plus the company code
            ' padded to four digits. For example, company 7 gives "<path>\0007".
            CMD.InitDir = If(pNmDiretorio <> "", pNmDiretorio, SULibrary.modSULIB.glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))
            CMD.Action = pAction

            If Err.Number Then
                Exit Function
            End If

            If CMD.FileName = "" Then Exit Function

            ' The extension test is a case-insensitive search for pDefaultExt anywhere in the
            ' chosen path. When it is not found, the user is warned and the dialog opens again
            ' until a match or a cancel.
            If InStr(1, CMD.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                Call SULibrary.modSULIB.supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next

        ' For action values above 1, the chosen file must already exist on disk, or the function
        ' returns -1.
        If pAction > 1 Then
            If VB6Methods.Dir6(CMD.FileName, FileAttribute.Normal) = "" Then Exit Function
        End If

        Dim pDrive As String = VB.Left(CStr(VB6VariantMethods.CurDir6("")), 2)

        Dim pPath As String = CStr(VB6VariantMethods.CurDir6(""))

        Seleciona_Arquivo = 0

    End Function

    Sub txtcdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Passes the key to the shared special-key handler for this field.
            Call SULibrary.modSULIB.supVerificaTeclasEspeciais(txtcdLotacao, KeyCode)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtcdLotacao_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Only backspace (8) and the digits 0–9 (48–57) are kept. Any other key is set to 0,
            ' which discards it. For example, "a" (97) is dropped.
            If KeyAscii <> 8 Then
                If KeyAscii >= 48 And KeyAscii <= 57 Then
                    '---> Caso número, retorna
                Else
                    KeyAscii = 0
                End If
            End If

            Exit Sub
        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtcdLotacao_Leave()
        Try
            If Form.ActiveControl6 Is cmdConsultaDocto Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoDocto Then Exit Sub
            If Form.ActiveControl6 Is cmdDoctoAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroDocto Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoDocto Then Exit Sub

            ' The name label is cleared first, so a failed validation never leaves a previous
            ' lotação's name on screen.
            lblnmLotacao.Caption = ""

            If Not SULibrary.modSULIB.supValidaCampo(txtcdLotacao) Then Exit Sub

            ' A blank code becomes "0" and is then padded with zeros to glfMascaraLotacao, so the
            ' name lookup always receives a complete code.
            If Trim(txtcdLotacao.Text) = "" Then txtcdLotacao.Text = "0"

            txtcdLotacao.Text = SULibrary.modSULIB.supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")

            lblnmLotacao.Caption = modGPLIB.LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))

            glfNrDocto = txtNrDocto.Text

            ' Locking the field keeps the lotação fixed once the record has been loaded through
            ' Leitura.
            txtcdLotacao.Enabled = False

            Call Leitura()
        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtDsDocumento_Leave()
        Try
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub
            If Form.ActiveControl6 Is cmdM Then Exit Sub

            If Not SULibrary.modSULIB.supValidaCampo(txtDsDocumento) Then Exit Sub

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNrDocto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = System.Windows.Forms.Keys.F2 Then
                Call SULibrary.modSULIB.supVoltaCampo(cmdConsultaDocto)
                Call cmdConsultaDocto_Click()
            End If

            ' Special-key handling runs after the F2 check, so it runs whether or not F2 was
            ' pressed.
            Call SULibrary.modSULIB.supVerificaTeclasEspeciais(txtNrDocto, KeyCode)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNrDocto_Leave()
        Dim sSQL As String
        Try
            If Form.ActiveControl6 Is cmdConsultaDocto Then Exit Sub

            If Form.ActiveControl6 Is cmdProximoDocto Then Exit Sub

            If Form.ActiveControl6 Is cmdDoctoAnterior Then Exit Sub

            If Form.ActiveControl6 Is cmdPrimeiroDocto Then Exit Sub

            If Form.ActiveControl6 Is cmdUltimoDocto Then Exit Sub

            ' The lookup is postponed while focus stays among the type, year and number fields. It
            ' only runs once the user leaves the group, and only when all three are filled.
            If Form.ActiveControl6 Is mskcdTipoDocumentoLegal Then Exit Sub

            If Form.ActiveControl6 Is mskDtAnoDocumento Then Exit Sub

            If Form.ActiveControl6 Is txtNrDocto Then Exit Sub

            If Not SULibrary.modSULIB.supValidaCampo(txtNrDocto) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(mskcdTipoDocumentoLegal) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(mskDtAnoDocumento) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(txtNrDocto) Then Exit Sub

            glfNrDocto = txtNrDocto.Text

            ' Fetches distinct document numbers for the typed year that match the typed number
            ' with LIKE, with quotes doubled. A blank number is replaced by a single space.
            sSQL = String.Format("SELECT DISTINCT " & vbCrLf & "                " & vbTab & "NrDocumentoLegal" & vbCrLf & "                FROM DocumentoLegal" & vbCrLf & "                WHERE DtAnoDocumentoLegal = {0}" & vbCrLf & "                " & vbTab & "AND NrDocumentoLegal LIKE ""{1}""", Val(mskDtAnoDocumento.Text), SULibrary.modSULIB.supDuplicaAspas(IIf(Trim(glfNrDocto) = "", " ", Trim(glfNrDocto))))

            ' The type filter is added only for a positive type code. A zero or non-numeric type
            ' searches across all types.
            If Val(mskcdTipoDocumentoLegal.Text) > 0 Then
                sSQL = sSQL & "    AND CdTipoDocumentoLegal = " & CStr(CInt(mskcdTipoDocumentoLegal.Text))
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SORTABLE_RECORDSET, SULibrary.modSUSQL.glbPlataforma, snpTemp) Then Exit Sub

            Try

                If Not snpTemp.EOF Then
                    ' Exactly one match replaces the text with the stored number. Several matches
                    ' open the ConsultaDocto picker. No match leaves the text as typed.
                    If snpTemp.RecordCount = 1 Then
                        glfNrDocto = CStr(snpTemp("nrDocumentoLegal").Value)
                        txtNrDocto.Text = glfNrDocto
                    Else
                        Call ConsultaDocto()
                    End If
                End If

            Finally
                ' The recordset is closed in Finally, so it is released even if ConsultaDocto
                ' raises an error.
                snpTemp.Close()
            End Try

            ' Leitura runs whatever the match count. It is skipped only when the recordset could
            ' not be created.
            Call Leitura()

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNrDoctoEdital_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = System.Windows.Forms.Keys.F2 Then
                Call SULibrary.modSULIB.supVoltaCampo(cmdConsultaDoctoEdital)
                cmdConsultaDoctoEdital_Click()
            End If

            ' As with txtNrDocto, special keys are handled after the F2 lookup shortcut.
            Call SULibrary.modSULIB.supVerificaTeclasEspeciais(txtNrDoctoEdital, KeyCode)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNrDoctoEdital_Leave()
        Try
            If Form.ActiveControl6 Is cmdConsultaDocto Then Exit Sub

            If Form.ActiveControl6 Is cmdProximoDocto Then Exit Sub

            If Form.ActiveControl6 Is cmdDoctoAnterior Then Exit Sub

            If Form.ActiveControl6 Is cmdPrimeiroDocto Then Exit Sub

            If Form.ActiveControl6 Is cmdUltimoDocto Then Exit Sub

            If Not SULibrary.modSULIB.supValidaCampo(txtNrDocto) Then Exit Sub

            ' A blank edital number is stored as "0".
            If Trim(txtNrDoctoEdital.Text) = "" Then txtNrDoctoEdital.Text = "0"

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtnrOficial_Leave()
        Try
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub

            If Form.ActiveControl6 Is cmdM Then Exit Sub

            ' Only basic field validation applies. Leaving toward the movement buttons skips even
            ' that.
            Call SULibrary.modSULIB.supValidaCampo(txtnrOficial)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNrProtocolo_Leave()
        Try
            '------> Desvia o campo da consistência
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub
            If Form.ActiveControl6 Is cmdM Then Exit Sub

            ' Only basic field validation applies. Leaving toward the movement buttons skips even
            ' that.
            Call SULibrary.modSULIB.supValidaCampo(txtNrProtocolo)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNrResolucao_Leave()
        Try
            If Form.ActiveControl6 Is cmdMovimento Then Exit Sub
            If Form.ActiveControl6 Is cmdM Then Exit Sub

            ' Only basic field validation applies. Leaving toward the movement buttons skips even
            ' that.
            Call SULibrary.modSULIB.supValidaCampo(txtNrResolucao)

        Catch ex As System.Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub HabilitaDesabilitaVisualizarArquivo()
        ' Any Tag value other than "0" shows the view, delete and download buttons and locks the
        ' path field. "0" hides them and lets the path be edited.
        If txtCaminhoArquivo.Tag <> "0" Then
            cmdVisualizarArquivo.Visible = True
            cmdExcluiArquivoDigital.Visible = True
            cmdDownload.Visible = True
            txtCaminhoArquivo.Enabled = False
        Else
            cmdVisualizarArquivo.Visible = False
            cmdExcluiArquivoDigital.Visible = False
            cmdDownload.Visible = False
            txtCaminhoArquivo.Enabled = True
        End If
    End Sub
End Class
