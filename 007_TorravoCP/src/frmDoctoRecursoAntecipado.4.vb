' Saves, clears and looks up the supporting documents recorded against an advance-funded
' commitment (empenho) in the DoctoRecursosAntecipados table. Saving validates the form, then
' inside one transaction reads the row by its key, inserts a new row or updates the existing one,
' writes an audit log entry and commits; a failure jumps to a handler that rolls back. The select
' and the update share one key: management unit, commitment kind 1 or 2, year, six-digit
' zero-padded commitment number, sub-commitment sequence, document type and document number. The
' lookup filters by the first five of these and fills the form from the row the user picks.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

#Region "Declarações"

#End Region

#Region "Procedimentos"

    ''' <summary>
    ''' Validation runs before any database work, so an invalid field leaves nothing open; each
    ''' failed check exits early after the helper has handled the message or focus.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        If supPermiteGravacao(Me) = False Then Exit Sub

        If supCampoPreenchido(txtNrEmpenho) = False Then Exit Sub
        If supCampoPreenchido(mskCdFornecedor) = False Then Exit Sub
        ' Commitment kinds 2, 4 and 6 need the year field, and kinds 3 and 4 need a sub-commitment
        ' number; kind 4 needs both.
        If (locidEmpenho = 2 Or locidEmpenho = 4 Or locidEmpenho = 6) And supCampoPreenchido(mskdtAnoRestos) = False Then Exit Sub
        If (locidEmpenho = 3 Or locidEmpenho = 4) And supCampoPreenchido(mskNrSubempenho) = False Then Exit Sub
        If supNumericoPreenchido(txtnrMovtoPrestacao) = False Then Exit Sub
        If supCampoPreenchido(txtNrDocumento) = False Then Exit Sub
        If supCampoPreenchido(mskdtEmissao) = False Then Exit Sub
        If supValidaData(mskdtEmissao, locDtEmissao) = False Then supVoltaCampo(mskdtEmissao) : Exit Sub
        If supNumericoPreenchido(txtValor) = False Then Exit Sub
        ' Document types 2 and 3 require the NF-e access key.
        If (locTpDocumento = 2 Or locTpDocumento = 3) And supCampoPreenchido(txtnrEletronica) = False Then
            supSMsgBox("O campo Chave de acesso NF-e deve ser informado.", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        ' The length check only runs when Val sees a leading number above zero, so a key beginning
        ' with a non-digit skips it.
        If Val(txtnrEletronica.Text) > 0 And Len(txtnrEletronica.Text) <> 50 Then
            supSMsgBox("O campo Chave de acesso NF-e deve ser informada com 50 caracteres.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtnrEletronica)
            Exit Sub
        End If
        If supCampoPreenchido(txtdsDespesa) = False Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        ' The transaction opens and multi-user access is locked before the existence check, so the
        ' check and the insert or update happen together.
        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        glbSQL = "SELECT * FROM DoctoRecursosAntecipados WHERE cdUnidadeGestora = " & CStr(locCdUG)

        ' Kinds below 5 are stored as idEmpenho 1 and kinds 5 and above as 2; the same mapping
        ' appears in the insert, the update and the lookup.
        If locidEmpenho < 5 Then
            glbSQL = glbSQL & " AND idEmpenho = 1"
        Else
            glbSQL = glbSQL & " AND idEmpenho = 2"
        End If

        glbSQL = glbSQL & " AND dtAnoEmissao = " & Str(Val(mskdtAnoRestos.Text))
        ' The commitment number is left-padded with zeros to six characters, e.g. "123" becomes
        ' "000123", and quotes are doubled.
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text), "'", "''") & "'"
        glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Str(Val(mskNrSubempenho.Text))
        glbSQL = glbSQL & " AND idTipoDocumento = " & Str(locTpDocumento)
        glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtNrDocumento.Text, "'", "''") & "'"

        ' This read-only query only decides between insert and update; its recordset is closed
        ' before the write runs.
        If supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, DB_SERVERSIDECURSOR_READONLY, glbPlataforma, snpDoctosEmpenho) = False Then GoTo Trata_Erro

        If snpDoctosEmpenho.EOF Then
            glbServico = "Inclusão"

            glbSQL = "INSERT INTO DoctoRecursosAntecipados ("
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "idSequencia, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "dtAnoEmissao, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idTipoDocumento, "
            glbSQL = glbSQL & "nrDocumento, "
            glbSQL = glbSQL & "dtDocumento, "
            glbSQL = glbSQL & "vlDocumento, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "dsDespesa, "
            glbSQL = glbSQL & "nrNotaFiscalEletronica, "
            glbSQL = glbSQL & "cdUnidadeGestoraPrestacao, "
            glbSQL = glbSQL & "nrSequenciaPrestacao, "
            glbSQL = glbSQL & "nrProcessoPrestacaocontas "
            glbSQL = glbSQL & ") VALUES ("

            glbSQL = glbSQL & CStr(locCdUG)
            ' idSequencia is taken as the next free code in the table while the transaction is
            ' open.
            glbSQL = glbSQL & "," & fugRetornaProximoCodigoDisponivel("DoctoRecursosAntecipados", "idSequencia")

            If locidEmpenho < 5 Then
                glbSQL = glbSQL & ", 1"
            Else
                glbSQL = glbSQL & ", 2"
            End If

            glbSQL = glbSQL & ", " & Str(Val(mskdtAnoRestos.Text))
            ' String and date literals here use double quotes and #...# delimiters, unlike the
            ' single-quoted key in the select.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text)) & Chr(34)
            glbSQL = glbSQL & ", " & Str(Val(mskNrSubempenho.Text))
            glbSQL = glbSQL & ", " & Str(locTpDocumento)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(txtNrDocumento.Text = "", " ", txtNrDocumento.Text)) & Chr(34)
            ' Dates are written month first, so the database reads them the same way whatever the
            ' locale.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(locDtEmissao, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDec(txtValor.Text))
            glbSQL = glbSQL & ", " & Str(Val(mskCdFornecedor.Text))
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtdsDespesa.Text) & Chr(34)
            ' A key whose Val is zero is stored as an empty string.
            glbSQL = glbSQL & ", " & funSQLAjustaString(IIf(Val(txtnrEletronica.Text) = 0, "", txtnrEletronica.Text))
            glbSQL = glbSQL & ", " & CStr(locCdUG)
            glbSQL = glbSQL & ", " & Str(Val(txtnrMovtoPrestacao.Text))
            ' The process number is cut to its first 16 characters.
            glbSQL = glbSQL & ", " & funSQLAjustaString(Mid(locnrProcessoPrestacaoContas, 1, 16))
            glbSQL = glbSQL & ")"

        Else
            ' Only the document's details and the accountability fields change; the key columns
            ' stay as they are.
            glbServico = "Alteração"

            glbSQL = "UPDATE DoctoRecursosAntecipados SET "
            glbSQL = glbSQL & "dtDocumento = #" & VB6Methods.Format6(locDtEmissao, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", vlDocumento = " & supConverteNumeroFormatoAmericano(CDec(txtValor.Text))
            glbSQL = glbSQL & ", cdFornecedor = " & Str(Val(mskCdFornecedor.Text))
            glbSQL = glbSQL & ", dsDespesa= " & funSQLAjustaString(txtdsDespesa.Text)
            glbSQL = glbSQL & ", nrNotaFiscalEletronica= " & funSQLAjustaString(IIf(Val(txtnrEletronica.Text) = 0, "", txtnrEletronica.Text))
            glbSQL = glbSQL & ", cdUnidadeGestoraPrestacao = " & CStr(locCdUG)
            glbSQL = glbSQL & ", nrSequenciaPrestacao = " & Str(Val(txtnrMovtoPrestacao.Text))
            glbSQL = glbSQL & ", nrProcessoPrestacaocontas = " & funSQLAjustaString(Mid(locnrProcessoPrestacaoContas, 1, 16))

            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CStr(locCdUG)
            If locidEmpenho < 5 Then
                glbSQL = glbSQL & " AND idEmpenho = 1"
            Else
                glbSQL = glbSQL & " AND idEmpenho = 2"
            End If
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Str(Val(mskdtAnoRestos.Text))
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text), "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Str(Val(mskNrSubempenho.Text))
            glbSQL = glbSQL & " AND idTipoDocumento = " & Str(locTpDocumento)
            glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtNrDocumento.Text, "'", "''") & "'"

        End If

        snpDoctosEmpenho.Close()

        ' The insert or update is run through the same recordset helper, with an updatable cursor.
        If supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, DB_SERVERSIDECURSOR_UPDATABLE, glbPlataforma) = False Then GoTo Trata_Erro

        glbFuncao = Me.Caption
        ' The log text names the operation, the document number and the padded commitment number,
        ' e.g. "Inclusão: número 45 Empenho Nº 000123".
        glbServico = glbServico & ": número " & txtNrDocumento.Text & " Empenho Nº " & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text)

        If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then GoTo Trata_Erro

        supViabilizaBackup()
        sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' After commit the form is cleared and the commitment frame state is rechecked for the
        ' next entry.
        LimpaForm()

        VerificaFrameEmpenho()

        Exit Sub

' Any error after the transaction opens is rolled back here before the message is shown and the
' pointer restored.
Trata_Erro:
        sugRollback()
        sugTrataMensagensSistema()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Clearing resets the running totals and the process number so values from the last commitment
    ''' do not carry into the next one.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        SpndtAnoRestos.Enabled = True
        txtNrDocumento.Enabled = True

        mskcdUG.Enabled = False
        fraEmpenho.Enabled = False

        locvlPago = 0
        locvlEmpenhado = 0
        locTotalComprovado = 0
        locvlMovtoPrestacao = 0
        locnrProcessoPrestacaoContas = ""

        LimpaForm()

        ' The document number is limited to 16 characters after LimpaForm runs.
        txtNrDocumento.MaxLength = 16
        VerificaFrameEmpenho()
        mskcdUG.Enabled = True
        fraEmpenho.Enabled = True

        If fraEmpenho.Enabled = False And Trim(txtNrEmpenho.Text) <> "" Then
            PegaValoresEmpenho()
        End If

    End Sub

    ''' <summary>
    ''' The year cannot drop below 1.
    ''' </summary>
    Private Sub SpndtAnoRestos_DownClick() Handles SpndtAnoRestos.DownClick
        If Val(mskdtAnoRestos.Text) > 1 Then mskdtAnoRestos.Text = Val(mskdtAnoRestos.Text) - 1
    End Sub

    Private Sub SpndtAnoRestos_UpClick() Handles SpndtAnoRestos.UpClick
        ' The year cannot go past the year of the movement date.
        If Val(mskdtAnoRestos.Text) < Year(VariaveisGlobais.glbDtMovimento) Then mskdtAnoRestos.Text = Val(mskdtAnoRestos.Text) + 1
    End Sub

    ''' <summary>
    ''' Opens the generic lookup dialog by filling global settings before calling sugConsultaTabela;
    ''' the fields listed in glbRetorno are read back in order.
    ''' </summary>
    Private Sub txtNrDocumento_ButtonClick() Handles txtNrDocumento.ButtonClick
        Dim vNrDocumento As String

        vNrDocumento = ""
        ' LocControle is held at -1 only while the lookup dialog is open.
        LocControle = -1

        ' Non-Access platforms connect through the ODBC connect string, while Access uses the
        ' database name instead.
        If glbPlataforma <> ePlataforma.Access Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If

        glbTituloConsulta = "Documentos Comprobatórios de Recursos Antecipados"

        glbNomeTabela = "DoctoRecursosAntecipados"
        glbCampo = "@idTipoDocumento nrDocumento dtDocumento vlDocumento"
        glbNomeColunas = "[Tipo] [Número] [Data do Documento] [Valor]"
        glbTamanhoColunas = "5 14 14 18"
        glbRetorno = "idTipoDocumento nrDocumento dtDocumento"

        glbSQL = "SELECT nrDocumento, idTipoDocumento, dtDocumento, vlDocumento FROM DoctoRecursosAntecipados "

        If locidEmpenho < 5 Then
            glbSQL = glbSQL & "WHERE idEmpenho = 1"
        Else
            glbSQL = glbSQL & "WHERE idEmpenho = 2"
        End If

        glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(locCdUG) & " And dtAnoEmissao = " & CStr(Val(mskdtAnoRestos.Text))
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text), "'", "''") & "'"
        glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & CStr(Val(mskNrSubempenho.Text))

        sugConsultaTabela(glbSQL)

        LocControle = 0

        ' Focus moves to the type combo first, so the values and the tabs below start from there.
        If glbItemSelect <> "" Then

            supVoltaCampo(cmbTpDocumento)
            ' The returned type is mapped to a zero-based combo index, e.g. type 1 selects the
            ' first entry.
            cmbTpDocumento.ListIndex = Val(supRetiraRetorno()) - 1
            vNrDocumento = supRetiraRetorno
            txtNrDocumento.Text = vNrDocumento
            mskdtEmissao.Text = supRetiraRetorno()
            ' A fourth value is taken off the return list and discarded before the selection is
            ' cleared.
            supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6

            ' Three tabs move focus forward from the type combo past the filled fields.
            SendKeys("{TAB}", False)
            SendKeys("{TAB}", False)
            SendKeys("{TAB}", False)

        End If

        Exit Sub

    End Sub

#End Region

End Class
