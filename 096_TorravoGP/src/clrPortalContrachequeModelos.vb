' Maintains the records of PORTAL_CONTRACHEQUE_MODELOS for one form. Each record has a numeric
' code, a description and a .MRT layout file stored in the MD_MODELO_CONTRACHEQUE column. Leaving
' the code field, or picking a code through the lookup button, runs Leitura, which loads the row
' and sets LocInclui. Grava later reads LocInclui to choose between INSERT and UPDATE, then writes
' the file bytes into the same row. The Edita, Duplica and Exportar buttons reach their handlers
' through sbbButtonBar_OutrosEventos. Code "0" is a fixed default model that ConsistirModeloPadrao
' locks and Exclui refuses to delete. SQL text and query results pass through the shared glbSQL
' and glbSnapShot.
Imports SULibrary
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Public Class clrPortalContrachequeModelos
    Inherits SUControlador

    ''' <summary>
    ''' Record mode set by Leitura: 0 when the code exists and -1 when it does not. It starts at 0,
    ''' the Int16 default, until Leitura finds or misses a row. Grava and cmdEdita log INC on -1 and
    ''' ALT otherwise, and txtDsArqModContracheque_Leave checks that the file exists only when this
    ''' is non-zero.
    ''' </summary>
    Private LocInclui As Int16
    ''' <summary>
    ''' Code field. Its text "0" selects the default model, which ConsistirModeloPadrao locks.
    ''' </summary>
    Public WithEvents mskCdModDocContracheque As SUControls.ISUMask
    Public WithEvents txtDsModContracheque As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtDsArqModContracheque As SUControls.ISUMask
    ''' <summary>
    ''' File-open dialog used by txtDsArqModContracheque_ButtonClick to pick a .MRT layout.
    ''' </summary>
    Friend WithEvents cmdAchaArquivo As SUControls.SUCommonDialog

    ''' <summary>
    ''' Lookup button on the code field. ConsultaTabela returns the chosen code in glbItemSelect,
    ''' and an empty value leaves the form unchanged and returns focus to the code field.
    ''' </summary>
    Public Sub mskCdModDocContracheque_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ConsultaTabela("ModeloContracheque", "")
            If glbItemSelect <> "" Then
                mskCdModDocContracheque.Text = glbItemSelect
                ' Leitura may disable the description field (for code "0"), so focus moves there
                ' only when it is still enabled.
                Leitura()
                If txtDsModContracheque.Enabled = True Then supVoltaCampo(txtDsModContracheque)
            Else
                supVoltaCampo(mskCdModDocContracheque)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' On leaving the code field, the text "0" skips the required-field check and is loaded like
    ''' any other code. A blank field is never read.
    ''' </summary>
    Public Sub mskCdModDocContracheque_Leave()
        Try
            If supValidaCampo(mskCdModDocContracheque) = False Then Exit Sub
            If Trim(mskCdModDocContracheque.Text) <> "0" Then
                If supCampoPreenchido(mskCdModDocContracheque) = False Then Exit Sub
            End If
            If Trim(mskCdModDocContracheque.Text) <> "" Then
                Leitura()
            End If
            If txtDsModContracheque.Enabled = True Then supVoltaCampo(txtDsModContracheque)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes in this order: the file field must be filled, code "0" is refused, any referencing
    ''' parameter blocks the delete, then the user confirms and must be authorised. The DELETE runs
    ''' in a transaction that is rolled back if the statement fails.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo SBBBUTTONBAR_EXCLUI_ERR
        If Trim(txtDsArqModContracheque.Text) = "" Then
            supVoltaCampo(txtDsArqModContracheque)
            Exit Sub
        End If
        If mskCdModDocContracheque.Text = "0" Then
            supSMsgBox("Não é possível excluir o modelo padrão.", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        ' Result of the dependency check: -1 means a parameter uses this model, 99 means the check
        ' query failed (silent exit), and 0 lets the delete go on. The text is converted to Int16
        ' implicitly, so non-numeric text raises an error that the handler below takes.
        Select Case procuraDependenciaModelosContracheque(mskCdModDocContracheque.Text)
            Case -1
                supSMsgBox("Existe parâmetro cadastrado com este Modelo de Contracheque.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtDsArqModContracheque)
                Exit Sub
            Case 99
                Exit Sub
        End Select
        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            supBeginTrans()
            ' Val reads the leading number of the text, so "12" and "12abc" both give 12.
            glbSQL = "DELETE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = " & Val(mskCdModDocContracheque.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_UPDATE, glbPlataforma) Then supRollback() : Exit Sub
            supCommitTrans()
            supLimpaForm(Me.Form)
        Else
            supVoltaCampo(txtDsModContracheque)
        End If
        Exit Sub
SBBBUTTONBAR_EXCLUI_ERR:
        ' A result of 1 retries the failed statement with Resume, and 2 clears the form. Any other
        ' result just leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Saves in two steps inside one transaction. First an INSERT or UPDATE writes the code and
    ''' description, then the row is reopened as a table recordset so the chosen file's bytes can be
    ''' written into MD_MODELO_CONTRACHEQUE through Edit/Update. The log entry and the commit come
    ''' only after both steps.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo SBBBUTTONBAR_GRAVA_ERR
        Dim snpSQL As DAORecordset
        If Trim(mskCdModDocContracheque.Text) = "" Then
            If supCampoPreenchido(mskCdModDocContracheque) = False Then Exit Sub
        End If
        If supCampoPreenchido(txtDsModContracheque) = False Then Exit Sub
        If supCampoPreenchido(txtDsArqModContracheque) = False Then Exit Sub
        ' The description must keep at least one character once filename-forbidden characters are
        ' stripped, because preencheCampos builds the file name from it: "<>?" strips to "" and is
        ' rejected, while "A/B" becomes "AB" and passes.
        If Trim(converteArquivoValido(txtDsModContracheque.Text)) = "" Then
            supSMsgBox("O campo Descrição não pode ser composto apenas pelos caracteres "" * < > : ? \ / .", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        ' Only the text after the last dot counts, so "x.MRT" and "x.mrt" pass and "x.MRT.bak"
        ' fails.
        If Not validaExtensao(txtDsArqModContracheque.Text, "MRT") Then
            supSMsgBox("O campo Arquivo contém um arquivo de extensão inválida.", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        supBeginTrans()
        ' LocInclui = -1 comes from Leitura finding no row for this code, so a new row is
        ' inserted. Any other value updates the description of the existing row.
        If LocInclui = -1 Then
            glbSQL = "INSERT INTO PORTAL_CONTRACHEQUE_MODELOS (CD_MODELO_CONTRACHEQUE,DS_MODELO_CONTRACHEQUE) "
            glbSQL = glbSQL & "Values (" & Val(mskCdModDocContracheque.Text) & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDsModContracheque.Text) & """"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE PORTAL_CONTRACHEQUE_MODELOS SET DS_MODELO_CONTRACHEQUE = "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDsModContracheque.Text) & """"
            glbSQL = glbSQL & " WHERE CD_MODELO_CONTRACHEQUE = " & Val(mskCdModDocContracheque.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_UPDATE, glbPlataforma) Then supRollback() : Exit Sub

        ' The blob column is not written by the SQL above; it is filled through the recordset's
        ' Edit/Update pair.
        glbSQL = "SELECT MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = " & Val(mskCdModDocContracheque.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_TABLE, glbPlataforma, snpSQL) Then Exit Sub
        snpSQL.Edit()
        supGravaArquivoBanco(txtDsArqModContracheque.Text, snpSQL!MD_MODELO_CONTRACHEQUE)
        snpSQL.Update(1, False)
        ' INC or ALT follows the same LocInclui test that chose INSERT or UPDATE.
        supLogAtualizacao(sbbButtonBar.Menu, If(LocInclui = -1, "INC", "ALT") & " PORTAL_CONTRACHEQUE_MODELOS-CD_MODELO_CONTRACHEQUE:" & mskCdModDocContracheque.Text)
        supCommitTrans()

        supLimpaForm(Me.Form)
        snpSQL = Nothing
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
SBBBUTTONBAR_GRAVA_ERR:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                snpSQL = Nothing
        End Select
    End Sub
    ''' <summary>
    ''' Resets the form and proposes the next free code. ConsistirModeloPadrao may enable Grava and
    ''' Exclui and move focus for a positive code, so the lines after it turn those buttons off
    ''' again and put focus back on the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()
            mskCdModDocContracheque.Text = fugBuscaProximoCodigo(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, "PORTAL_CONTRACHEQUE_MODELOS", "CD_MODELO_CONTRACHEQUE", "")
            ConsistirModeloPadrao()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            supVoltaCampo(mskCdModDocContracheque)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text without \ / : * ? " &lt; &gt; |, scanning one character at a time from
    ''' position 1. Example: "Mod: A/B" becomes "Mod AB".
    ''' </summary>
    Private Function converteArquivoValido(ByVal Arquivo As String) As String
        Dim LocI As Integer
        Dim LocArquivo As String
        LocArquivo = ""
        For LocI = 1 To Len6(Arquivo)
            Select Case Mid(Arquivo, LocI, 1)
                Case "\"
                Case "/"
                Case ":"
                Case "*"
                Case "?"
                Case """"
                Case "<"
                Case ">"
                Case "|"
                Case Else
                    LocArquivo = LocArquivo & Mid(Arquivo, LocI, 1)
            End Select
        Next LocI
        Return LocArquivo
    End Function
    ''' <summary>
    ''' The file field is not loaded from the database. It is rebuilt as description + ".MRT" with
    ''' forbidden characters removed, so "Mod?1" gives "Mod1.MRT". Leitura passes ParCod = False so
    ''' the code already typed is kept.
    ''' </summary>
    Private Sub preencheCampos(ByVal ParSnpLoc As DAORecordset, Optional ByVal ParCod As Boolean = True)
        If ParCod Then mskCdModDocContracheque.Text = ParSnpLoc!CD_MODELO_CONTRACHEQUE.Value
        txtDsModContracheque.Text = ParSnpLoc!DS_MODELO_CONTRACHEQUE.Value
        txtDsArqModContracheque.Text = converteArquivoValido(txtDsModContracheque.Text & ".MRT")
    End Sub
    ''' <summary>
    ''' Applies the default form properties, clears the fields and proposes the next code for a new
    ''' record.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Limpa_Form()
            mskCdModDocContracheque.Text = fugBuscaProximoCodigo(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, "PORTAL_CONTRACHEQUE_MODELOS", "CD_MODELO_CONTRACHEQUE", "")
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the row for the typed code. Grava is enabled and the code field locked before the
    ''' query, so the key can no longer change while editing. A found row gives LocInclui = 0 with
    ''' filled fields, and a missing row gives LocInclui = -1 with the fields left as they were. If
    ''' the query itself fails, LocInclui keeps its previous value.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskCdModDocContracheque.Enabled = False

        glbSQL = "SELECT * FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = " & Val(mskCdModDocContracheque.Text)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_SNAPSHOT, glbPlataforma) = True Then
            ' glbSnapShot holds the result of the supCreateRecordset call above, which was made
            ' without its own recordset argument.
            If Not glbSnapShot.EOF Then
                LocInclui = 0
                preencheCampos(glbSnapShot, False)
                txtDsModContracheque.Enabled = True
                txtDsArqModContracheque.Enabled = True
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Edita").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Duplica").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Exportar").Enabled = supPermiteGravacao(Me.Form, False, False)
                ' Runs last so that, for code "0", it can turn back off the buttons just enabled.
                ConsistirModeloPadrao()
            Else
                LocInclui = -1
            End If
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets which fields and buttons are available for the current code. "0" disables editing,
    ''' deletion, saving and export. A positive code enables the fields and enables Grava and Exclui
    ''' by permission, with Edita and Duplica only once a file name is present. Text that Val reads
    ''' as zero but is not "0", such as "abc", changes nothing.
    ''' </summary>
    Private Sub ConsistirModeloPadrao()
        If mskCdModDocContracheque.Text = "0" Then
            sbbButtonBar.Buttons("Edita").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exportar").Enabled = False
            txtDsModContracheque.Enabled = False
            txtDsArqModContracheque.Enabled = False
            Exit Sub
        End If
        If Val(mskCdModDocContracheque.Text) > 0 Then
            txtDsModContracheque.Enabled = True

            txtDsArqModContracheque.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            If Trim(txtDsArqModContracheque.Text) <> "" Then
                sbbButtonBar.Buttons("Edita").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Duplica").Enabled = supPermiteGravacao(Me.Form, False, False)
            End If
            supVoltaCampo(txtDsModContracheque)
        End If
    End Sub

    Private Sub Limpa_Form()
        Try
            mskCdModDocContracheque.Clear()
            txtDsModContracheque.Clear()
            txtDsArqModContracheque.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Duplica").Enabled = False
            sbbButtonBar.Buttons("Edita").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Exportar").Enabled = False
            ' The code field is re-enabled here because Leitura disables it after loading.
            mskCdModDocContracheque.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns 0 when no PORTAL_PARAMETROS row uses the model, -1 when at least one does, and 99
    ''' when the query fails. This query goes through glbDataBaseODBC, not the company connection
    ''' used for the model table.
    ''' </summary>
    Private Function procuraDependenciaModelosContracheque(ByVal PCdModDocContracheque As Int16) As Int16
        Dim LocRt As Int16

        LocRt = 0
        glbSQL = "SELECT CD_MODELO_CONTRACHEQUE FROM PORTAL_PARAMETROS" & _
                 " WHERE CD_MODELO_CONTRACHEQUE = " & PCdModDocContracheque
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, CP_SNAPSHOT, glbPlataforma) Then
            LocRt = 99
        Else
            If glbSnapShot.RecordCount > 0 Then LocRt = -1
            glbSnapShot.Close()
        End If
        Return LocRt
    End Function
    ''' <summary>
    ''' Because of On Error Resume Next and CancelError = True, cancelling the dialog leaves
    ''' Err.Number non-zero, and the previous field text is then restored. Action = 1 shows the Open
    ''' dialog.
    ''' </summary>
    Public Sub txtDsArqModContracheque_ButtonClick()
        Dim LocArquivo As String

        LocArquivo = ""
        On Error Resume Next
        cmdAchaArquivo.FileName = "*.MRT"
        cmdAchaArquivo.Filter = "Modelos de Contracheques (*.MRT)|*.MRT"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = "MRT"
        cmdAchaArquivo.InitDir = App6.Path
        ' Cleared so the dialog opens with an empty name box; the *.MRT pattern is kept in Filter.
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Abrir"
        cmdAchaArquivo.Action = 1
        ' Read before any assignment below, so it still holds the field text from before the
        ' dialog.
        LocArquivo = txtDsArqModContracheque.Text

        If Err.Number = 0 Then
            ' A chosen file of zero length is rejected and the field keeps its old text.
            If FileLen(cmdAchaArquivo.FileName) = 0 Then
                supSMsgBox("O arquivo informado não é válido.", vbExclamation + vbOKOnly)
            Else
                txtDsArqModContracheque.Text = cmdAchaArquivo.FileName
            End If
        Else
            If LocArquivo <> "" Then
                txtDsArqModContracheque.Text = LocArquivo
            Else
                txtDsArqModContracheque.Clear()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The file's existence is checked only when LocInclui is non-zero. For a loaded record,
    ''' preencheCampos puts a derived name rather than a real path in the field. Any exception, such
    ''' as an invalid path for Dir6, shows the same not-found message.
    ''' </summary>
    Public Sub txtDsArqModContracheque_Leave()
        Try
            If supValidaCampo(txtDsArqModContracheque) = False Then Exit Sub
            If supCampoPreenchido(txtDsArqModContracheque) = False Then Exit Sub
            If LocInclui <> 0 Then
                If Dir6(txtDsArqModContracheque.Text, FileAttribute.Normal) = "" Then
                    supSMsgBox("O arquivo\diretório informado não existe.", vbExclamation + vbOKOnly)
                    supVoltaCampo(txtDsArqModContracheque)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            supSMsgBox("O arquivo\diretório informado não existe.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtDsArqModContracheque)
        End Try
    End Sub
    ''' <summary>
    ''' Asks for a folder (an empty answer means no folder was chosen) and exports the stored layout
    ''' for the current code to folder\description.mrt. With the folder X and the description
    ''' "Modelo A", the target is X\Modelo A.mrt.
    ''' </summary>
    Private Sub cmdExportar_Click()
        Dim sCaminhoDestinoArquivo As String = ""
        Dim objExportador As clsDialogos
        Dim objExportaStimulsoft As clsModeloContrachequeStimulsoft

        Try
            objExportador = New clsDialogos() With {.Titulo = "Pasta para exportação do Layout ContraCheque"}
            sCaminhoDestinoArquivo = objExportador.SelecionaPasta(0)
            If sCaminhoDestinoArquivo = "" Then Exit Sub

            sCaminhoDestinoArquivo &= "\" & txtDsModContracheque.Text & ".mrt"
            objExportaStimulsoft = New clsModeloContrachequeStimulsoft(glbDatabaseEmpresaODBC.Connect)
            objExportaStimulsoft.ExportarLayout(mskCdModDocContracheque.Text, sCaminhoDestinoArquivo)
            supSMsgBox("Arquivo exportado com sucesso!", vbOKOnly + vbInformation)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtDsModContracheque_Leave()
        Try
            If supValidaCampo(txtDsModContracheque) = False Then Exit Sub
            If supCampoPreenchido(txtDsModContracheque) = False Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Routes the extra toolbar buttons by name and shows any error as a translated message box.
    ''' Names other than Edita, Duplica and Exportar are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento
                Case "Edita"
                    cmdEdita_Click()
                Case "Duplica"
                    cmdDuplica_Click()
                Case "Exportar"
                    cmdExportar_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Compares the upper-cased text after the last dot with Extensao, so Extensao must be given in
    ''' upper case. With no dot, InStrRev returns 0 and the whole name is compared: "arquivo" gives
    ''' "ARQUIVO" and fails.
    ''' </summary>
    Private Function validaExtensao(ByVal Arquivo As String, ByVal Extensao As String) As Boolean
        Dim LocUltimaExtensao As String = UCase(Mid(Arquivo, InStrRev(Arquivo, ".") + 1, Len6(Arquivo)))

        validaExtensao = False

        If LocUltimaExtensao = Extensao Then validaExtensao = True
    End Function

    Private Sub AtualizaCamposStimulsoft()
        Dim objExportaStimulsoft As clsModeloContrachequeStimulsoft

        objExportaStimulsoft = New clsModeloContrachequeStimulsoft(glbDatabaseEmpresaODBC.Connect)
        objExportaStimulsoft.AtualizaCampos(0, mskCdModDocContracheque.Text)
    End Sub

    ''' <summary>
    ''' Extracts the stored layout into a temp file, opens it in the report editor with the company
    ''' connection, then reopens the row and writes the temp file back into MD_MODELO_CONTRACHEQUE.
    ''' Unlike Grava, this write runs without a transaction. The AtualizaCamposStimulsoft call comes
    ''' before On Error, so its errors reach the Try in sbbButtonBar_OutrosEventos.
    ''' </summary>
    Private Sub cmdEdita_Click()

        Dim snpSQL As DAORecordset

        Dim strAux() As String
        Dim nomeArquivoTemp As String = ""
        Dim objRelatDesenvolvimento As clsRelatorioDesenvolvimento


        '* Atualiza os campos que estão cadastrados no banco antes de entrar no modo de edição
        AtualizaCamposStimulsoft()

        objRelatDesenvolvimento = New clsRelatorioDesenvolvimento

        On Error GoTo EditaRegistroErro

        If Trim(mskCdModDocContracheque.Text) = "" Then
            If supCampoPreenchido(mskCdModDocContracheque) = False Then Exit Sub
        End If
        If supCampoPreenchido(txtDsModContracheque) = False Then Exit Sub
        If supCampoPreenchido(txtDsArqModContracheque) = False Then Exit Sub

        glbSQL = "SELECT DS_MODELO_CONTRACHEQUE, MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = " & Val(mskCdModDocContracheque.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_TABLE, glbPlataforma, snpSQL) Then Exit Sub
        If Not snpSQL.EOF Then
            ' Only the last backslash-separated part of the file field is kept, so "dir\x.MRT"
            ' gives "x.MRT" and a derived "Modelo A.MRT" stays whole. glbDiretorioTemp is joined
            ' with no separator added.
            strAux = Split6(txtDsArqModContracheque.Text, "\", -1, CompareMethod.Binary)
            nomeArquivoTemp = glbDiretorioTemp & strAux(UBound6(strAux, 1))
            supLeArquivoBanco(nomeArquivoTemp, snpSQL!MD_MODELO_CONTRACHEQUE)
            objRelatDesenvolvimento.CaminhoRelatorio = nomeArquivoTemp
            objRelatDesenvolvimento.AdicionaConexao("GPEMPRESA", glbDatabaseEmpresaODBC.Connect)
            objRelatDesenvolvimento.MostraEditor()

            glbSQL = "SELECT MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = " & Val(mskCdModDocContracheque.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_TABLE, glbPlataforma, snpSQL) Then Exit Sub

            ' If the temp file is gone after the editor closes, nothing is written back.
            If Dir6(nomeArquivoTemp, FileAttribute.Normal) = "" Then
                supSMsgBox("O arquivo\diretório do arquivo editado, não foi encontrado.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            snpSQL.Edit()
            supGravaArquivoBanco(nomeArquivoTemp, snpSQL!MD_MODELO_CONTRACHEQUE)
            snpSQL.Update(1, False)
            supLogAtualizacao(sbbButtonBar.Menu, If(LocInclui = -1, "INC", "ALT") & " PORTAL_CONTRACHEQUE_MODELOS-CD_MODELO_CONTRACHEQUE:" & mskCdModDocContracheque.Text)
        End If

        snpSQL.Close()
        objRelatDesenvolvimento = Nothing
        Exit Sub

EditaRegistroErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                snpSQL = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Finds the lowest code whose successor is free. With codes 0, 1, 2 and 5, the candidates are
    ''' 3 (2+1) and 6 (5+1), and MIN gives 3; with codes 0 to 4 it gives 5. If the query fails, the
    ''' Int16 default 0 is returned.
    ''' </summary>
    Private Function buscarSeqCdModeloContracheque() As Int16
        Dim intSeqCdModeloContracheque As Int16
        Dim snpSQL As DAORecordset
        glbSQL = " SELECT MIN(PC1.CD_MODELO_CONTRACHEQUE + 1) CD_SEQUENCIA" & _
                " FROM" & _
                " PORTAL_CONTRACHEQUE_MODELOS PC1" & _
                " LEFT OUTER JOIN PORTAL_CONTRACHEQUE_MODELOS PC2 ON (PC1.CD_MODELO_CONTRACHEQUE + 1) = PC2.CD_MODELO_CONTRACHEQUE" & _
                " WHERE" & _
                " PC2.CD_MODELO_CONTRACHEQUE IS NULL"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_SNAPSHOT, glbPlataforma, snpSQL) = True Then
            intSeqCdModeloContracheque = snpSQL!CD_SEQUENCIA.Value
            snpSQL.Close()
        End If
        Return intSeqCdModeloContracheque
    End Function

    ''' <summary>
    ''' Copies the current model to a new row under the code from buscarSeqCdModeloContracheque. It
    ''' keeps the description and copies the file bytes with a subquery on the source code, so the
    ''' file is never read into the client.
    ''' </summary>
    Private Sub cmdDuplica_Click()
        Dim intSeqCdModeloContracheque As Int16

        On Error GoTo DuplicaRegistroErro

        If Trim(mskCdModDocContracheque.Text) = "" Then
            If supCampoPreenchido(mskCdModDocContracheque) = False Then Exit Sub
        End If
        If supCampoPreenchido(txtDsModContracheque) = False Then Exit Sub
        If supCampoPreenchido(txtDsArqModContracheque) = False Then Exit Sub
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        supBeginTrans()

        ' Answering No leaves the sub before any insert.
        If supFMsgBox("Deseja duplicar o modelo de contracheque selecionado?", vbYesNo + vbQuestion, 0) = vbNo Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        intSeqCdModeloContracheque = buscarSeqCdModeloContracheque()

        glbSQL = "INSERT INTO PORTAL_CONTRACHEQUE_MODELOS ( "
        glbSQL &= " CD_MODELO_CONTRACHEQUE,"
        glbSQL &= " DS_MODELO_CONTRACHEQUE,"
        glbSQL &= " MD_MODELO_CONTRACHEQUE)"
        glbSQL &= " VALUES ("
        glbSQL &= intSeqCdModeloContracheque
        glbSQL &= ", """ & supDuplicaAspas(txtDsModContracheque.Text) & """"
        glbSQL &= ",  (SELECT"
        glbSQL &= "     PCM.MD_MODELO_CONTRACHEQUE"
        glbSQL &= "  From"
        glbSQL &= "     PORTAL_CONTRACHEQUE_MODELOS PCM"
        glbSQL &= "  Where"
        glbSQL &= "     CD_MODELO_CONTRACHEQUE = " & Val(mskCdModDocContracheque.Text) & "))"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CP_UPDATE, glbPlataforma) Then supRollback() : Exit Sub

        supLogAtualizacao(sbbButtonBar.Menu, "INC PORTAL_CONTRACHEQUE_MODELOS-CD_MODELO_CONTRACHEQUE:" & mskCdModDocContracheque.Text)
        supCommitTrans()

        ' The message shows the new code, while the log line above records the source code.
        supSMsgBox("O modelo foi duplicado para o código " & intSeqCdModeloContracheque & ".", vbOKOnly + vbInformation)
        supLimpaForm(Me.Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

DuplicaRegistroErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Passes the form interface to SUControlador, which binds this controller to it.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
