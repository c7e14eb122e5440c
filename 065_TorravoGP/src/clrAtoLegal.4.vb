' Saves a legal document record from a data-entry form that is part of a larger controller class.
' Grava first runs a chain of field checks, any of which aborts with the form left as typed. It
' then writes an optional file attachment, inserts or updates the DocumentoLegal row, runs the
' TCE-specific save, optionally copies a changed description into movement rows, and logs the
' change, all inside one transaction. AposSalvar resets the form after a successful save and after
' each rolled-back write.
Option Strict Off
Option Explicit On


Imports VBLibrary.VB6Statement
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.SUAplicacao
Imports SULibrary.Usuario
Imports SULibrary.SUTipos
Imports SULibrary.SUConstantes
Imports SULibrary.SUEventos.SUEventosSeguranca
Imports SULibrary.SUComunicacao.SUComunicacao
Imports SULibrary.SUComunicacao.SUComunicacaoServidor
Imports SULibrary.SUUtilitarios
Imports SULibrary.SUSQLServer
Imports SULibrary.SUClasseDeNegocios.SUExcecoes
Imports SULibrary.SUClasseDeNegocios
Imports SULibrary.SUIntegridadeReferencial


Partial Public Class clrAtoLegal
    Inherits SULibrary.SUControlador



    ''' <summary>
    ''' Checks run in a fixed order and each failure exits before any database write, so the user
    ''' keeps the entered values and can correct the field. Only after every check passes does a
    ''' transaction open; from then on each failure rolls back and calls AposSalvar, which clears
    ''' the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locNewDoc As Short
        Dim rst As VBLibrary.DAORecordset = Nothing
        Try

            ' The permission check comes first, so nothing else is evaluated for a user who may
            ' not save.
            If Not supPermiteGravacao(Me.Form, False, True) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdTipoDocumentoLegal) Then
                Exit Sub
            End If

            ' The year field's current Enabled state is kept in glbItemSelect and the field is
            ' enabled only for the filled check. Both branches restore the saved state, so the
            ' field's lock state is the same whether the check passes or fails.
            glbItemSelect = mskDtAnoDocumento.Enabled
            mskDtAnoDocumento.Enabled = True

            If Not supCampoPreenchido(mskDtAnoDocumento) Then
                mskDtAnoDocumento.Enabled = glbItemSelect
                Exit Sub
            Else
                mskDtAnoDocumento.Enabled = glbItemSelect
            End If

            ' The number field is enabled for the check and disabled only when it passes. After a
            ' failed check it stays enabled so the user can type a number.
            txtNrDocto.Enabled = True

            If Not supCampoPreenchido(txtNrDocto) Then
                Exit Sub
            Else
                txtNrDocto.Enabled = False
            End If

            ' Lotação is validated only when masking is on and the code is positive. The code is
            ' first padded to glfMascaraLotacao with "0" and written back to the field. An empty
            ' name from LeituraLotacao is treated as "not registered".
            If glfUsaMascara Then
                If Val(txtcdLotacao.Text) > 0 Then
                    txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                    lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, glbcdOrganogramaPrincipal)
                    If lblnmLotacao.Caption = "" Then
                        Call supSMsgBox("Lotação não cadastrada.", 48)
                        Call supVoltaCampo(txtcdLotacao)
                        Exit Sub
                    End If
                End If
            End If

            ' An empty description from BuscaDescricao means the code has no row in
            ' TipoDocumentoLegal. The same lookup-then-empty-check pattern repeats below for
            ' fundamentação, publication type and nature.
            If mskcdTipoDocumentoLegal.Text <> "" Then
                mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                If mskcdTipoDocumentoLegal.Description = "" Then
                    Call supSMsgBox("Tipo de documento não cadastrado.", 48)
                    Call supVoltaCampo(mskcdTipoDocumentoLegal)
                    Exit Sub
                End If
            End If

            ' An empty type code is replaced with "0", so the later Val and CInt calls on this
            ' field get a numeric string.
            If mskcdTipoDocumentoLegal.Text = "" Then
                mskcdTipoDocumentoLegal.Text = "0"
            End If

            If Trim(txtDsDocumento.Text) = "" Then
                Call supSMsgBox("Informe a descrição.", 48)
                Call supVoltaCampo(txtDsDocumento)
                Exit Sub
            End If

            ' All three dates are optional. Each is checked only when non-empty, and the focus
            ' returns to the first invalid one.
            If mskDtEmissao.Text <> "" Then
                If Not IsDate6(mskDtEmissao.Text) Then
                    Call supSMsgBox("Data de Emissão inválida.", 48)
                    Call supVoltaCampo(mskDtEmissao)
                    Exit Sub
                End If
            End If

            If mskDtPublicacao.Text <> "" Then
                If Not IsDate6(mskDtPublicacao.Text) Then
                    Call supSMsgBox("Data de Publicação inválida.", 48)
                    Call supVoltaCampo(mskDtPublicacao)
                    Exit Sub
                End If
            End If

            If mskDtVigencia.Text <> "" Then
                If Not IsDate6(mskDtVigencia.Text) Then
                    Call supSMsgBox("Data de Vigência inválida.", 48)
                    Call supVoltaCampo(mskDtVigencia)
                    Exit Sub
                End If
            End If

            ' This check only runs when both dates are filled, because the checks above have
            ' already rejected any filled but invalid date. The comparison is strict: publication
            ' 05/03 with emission 10/03 is rejected, while equal dates pass.
            If (IsDate6(mskDtPublicacao.Text)) And (IsDate6(mskDtEmissao.Text)) Then
                If CDate6(mskDtPublicacao.Text) < CDate6(mskDtEmissao.Text) Then
                    Call supSMsgBox("Data de publicação inválida, não pode ser menor que a emissão.", 48)
                    Call supVoltaCampo(mskDtPublicacao)
                    Exit Sub
                End If
            End If

            ' The looked-up description is kept in glfDsFundamentacao. The INSERT and UPDATE store
            ' this fundamentação code only when the document description equals that text exactly.
            ' Example: code 4 with description "X" and document text "X" stores 4; any other
            ' document text stores 0.
            If Val(mskCdFundamentacao.Text) > 0 Then
                glfDsFundamentacao = BuscaDescricao("FundamentacaoLegal", mskCdFundamentacao.Text, "CdFundamentacaoLegal", "DsFundamentacaoLegal", "")
                If glfDsFundamentacao = "" Then
                    Call supSMsgBox("Fundamentação Legal não cadastrada.", 48)
                    Call supVoltaCampo(mskCdFundamentacao)
                    Exit Sub
                End If
            End If

            If Val(mskcdTipoPublicacao.Text) > 0 Then
                mskcdTipoPublicacao.Description = BuscaDescricao("TipoPublicacao", mskcdTipoPublicacao.Text, "CdTipoPublicacao", "DsTipoPublicacao", "")
                If mskcdTipoPublicacao.Description = "" Then
                    Call supSMsgBox("Tipo de publicação não cadastrada.", 48)
                    Call supVoltaCampo(mskcdTipoPublicacao)
                    Exit Sub
                End If
            End If

            If Val(mskcdNaturezaDocto.Text) > 0 Then
                mskcdNaturezaDocto.Description = BuscaDescricao("NaturezaDocumentoLegal", mskcdNaturezaDocto.Text, "CdNaturezaDocumentoLegal", "DsNaturezaDocumentoLegal", "")
                If mskcdNaturezaDocto.Description = "" Then
                    Call supSMsgBox("Natureza do Documento não cadastrada.", 48)
                    Call supVoltaCampo(mskcdNaturezaDocto)
                    Exit Sub
                End If
            End If

            'Campos específicos do TCE
            If Not locFactoryTriggerTCE.ValidarCampos() Then
                Exit Sub
            End If

            ' Authorization is the last gate before the database is touched.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Dim locSQL As String
            Dim lcTemMovimento As Boolean = False
            ' Existing movements are looked up only when the description differs from
            ' glfDsDocumento. The lookup runs before the transaction opens, and its result decides
            ' whether the user is asked at the end to propagate the new text. The key uses
            ' glfNrDocto rather than the text box.
            If txtDsDocumento.Text <> glfDsDocumento Then
                locSQL = "SELECT * " & vbCrLf & _
                 "                    FROM MovimentoAtoLegalTabela " & vbCrLf & _
                 "                    WHERE cdTipoDocumentoLegal = " & Val(mskcdTipoDocumentoLegal.Text) & vbCrLf & _
                 "                        AND dtAnoDocumentoLegal = " & Val(mskDtAnoDocumento.Text) & vbCrLf & _
                 "                        AND nrDocumentoLegal = '" & supDuplicaAspas(Trim(glfNrDocto)) & "'"

                ' If the query cannot be opened, the method exits with no transaction started and
                ' nothing to undo.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rst) Then
                    Exit Sub
                End If

                ' A single row is enough to set lcTemMovimento. The Finally block closes the
                ' recordset even if reading EOF throws.
                Try
                    lcTemMovimento = Not rst.EOF
                Finally
                    rst.Close()
                End Try
            End If
            ' Every write from here on shares this transaction. The attachment, the document row,
            ' the TCE data, the movement update and the log entry are committed or rolled back
            ' together.
            modSUSQL.supBeginTrans()

            Try
                Dim locArquivoBLL As clsArquivoBLL = Nothing
                'Gravação de arquivo na tabela de anexo!
                If CDbl(txtCaminhoArquivo.Tag) = 0 Then
                    If Trim(txtCaminhoArquivo.Text) <> "" Then
                        locArquivoBLL = New clsArquivoBLL
                        locArquivoBLL.Obtem(0)

                        locArquivoBLL.CaminhoArquivo = txtCaminhoArquivo.Text
                        locArquivoBLL.DS_ARQUIVO = "Ato Legal " & Val(mskcdTipoDocumentoLegal.Text) & " " & Val(mskDtAnoDocumento.Text) & " " & glfNrDocto
                        locArquivoBLL.ID = 0
                        ' A failed Grava with TemErro set aborts the whole save. A failed Grava
                        ' without an error is treated as "no change", and the save continues.
                        If Not (locArquivoBLL.Grava()) Then
                            If locArquivoBLL.TemErro Then
                                Call supSMsgBox(locArquivoBLL.ObtemErro, 48)
                                modSUSQL.supRollback()
                                AposSalvar()
                                Exit Sub
                            Else 'Não houve alteração
                            End If
                        End If

                        ' The new attachment ID is stored in the Tag, and
                        ' Val(txtCaminhoArquivo.Tag) then writes it into ID_ARQUIVO. Example: a
                        ' new attachment given ID 57 stores 57 in the document row.
                        txtCaminhoArquivo.Tag = CStr(locArquivoBLL.ID)
                    End If
                End If

                ' glfInIncluir selects INSERT or UPDATE. locNewDoc records the choice (0 insert,
                ' -1 update) for the log prefix below.
                If glfInIncluir Then
                    locNewDoc = 0

                    locSQL = "INSERT INTO DocumentoLegal " & vbCrLf & _
                    "                        (" & vbCrLf & _
                     "                        	CdTipoDocumentoLegal" & vbCrLf & _
                     "                        	,DtAnoDocumentoLegal" & vbCrLf & _
                     "                        	,NrDocumentoLegal" & vbCrLf & _
                     "                        	,CdFundamentacaoLegal" & vbCrLf & _
                     "                        	,DtEmissao" & vbCrLf & _
                     "                        	,DtPublicacao" & vbCrLf & _
                     "                        	,DtVigEncia" & vbCrLf & _
                     "                        	,CdTipoPublicacao" & vbCrLf & _
                     "                        	,DtAnoOficial" & vbCrLf & _
                     "                        	,NrOficial" & vbCrLf & _
                     "                        	,DsDocumentoLegal" & vbCrLf & _
                     "                        	,NrProtocolo" & vbCrLf & _
                     "                        	,NrResolucao" & vbCrLf & _
                     "                        	,cdTipoSelecao" & vbCrLf & _
                     "                        	,dsCaminhoArquivo" & vbCrLf & _
                     "                        	,ID_ARQUIVO" & vbCrLf & _
                     "                        	,CdTipoDocumentoEdital" & vbCrLf & _
                     "                        	,DtAnoDocumentoEdital" & vbCrLf & _
                     "                        	,NrDocumentoEdital" & vbCrLf & _
                     "                        	,cdNaturezaDocumentoLegal" & vbCrLf & _
                     "                        )" & vbCrLf & _
                     "                        VALUES " & vbCrLf & _
                     "                        (" & vbCrLf & _
                     "                            {0}" & vbCrLf & _
                     "                            ,{1}" & vbCrLf & _
                     "                            ,'{2}'" & vbCrLf & _
                     "                            ,{3}" & vbCrLf & _
                     "                            ,{4}" & vbCrLf & _
                     "                            ,{5}" & vbCrLf & _
                     "                            ,{6}" & vbCrLf & _
                     "                            ,{7}" & vbCrLf & _
                     "                            ,{8}" & vbCrLf & _
                     "                            ,'{9}'" & vbCrLf & _
                     "                            ,'{10}'" & vbCrLf & _
                     "                            ,'{11}'" & vbCrLf & _
                     "                            ,'{12}'" & vbCrLf & _
                     "                            ,{13}" & vbCrLf & _
                     "                            ,'{14}'" & vbCrLf & _
                     "                            ,{15}" & vbCrLf & _
                     "                            ,{16}" & vbCrLf & _
                     "                            ,{17}" & vbCrLf & _
                     "                            ,'{18}'" & vbCrLf & _
                     "                            ,{19}" & vbCrLf & _
                     "                        )"
                    ' Dates are written as quoted mm/dd/yyyy strings, or as the bare word null
                    ' when empty. Blank text fields become a single space. Every quoted text value
                    ' goes through supDuplicaAspas before being placed inside the quotes.
                    ' Non-numeric edital type or year becomes 0.
                    locSQL = String.Format(locSQL, _
                    Val(mskcdTipoDocumentoLegal.Text), _
                    Val(mskDtAnoDocumento.Text), _
                    supDuplicaAspas(Trim(glfNrDocto)), _
                    If(txtDsDocumento.Text = glfDsFundamentacao, Val(mskCdFundamentacao.Text), "0"), _
                    If(mskDtEmissao.Text = "", "null", "'" & Format6(mskDtEmissao.FormattedText, "mm/dd/yyyy", 0, 0) & "'"), _
                    If(mskDtPublicacao.Text = "", "null", "'" & Format6(mskDtPublicacao.FormattedText, "mm/dd/yyyy", 0, 0) & "'"), _
                    If(mskDtVigencia.Text = "", "null", "'" & Format6(mskDtVigencia.FormattedText, "mm/dd/yyyy", 0, 0) & "'"), _
                    Val(mskcdTipoPublicacao.Text), _
                    Val(mskDtAnoOficial.Text), _
                    supDuplicaAspas(If(Trim(txtnrOficial.Text) = "", " ", Trim(txtnrOficial.Text))), _
                    supDuplicaAspas(If(Trim(txtDsDocumento.Text) = "", " ", Trim(txtDsDocumento.Text))), _
                    supDuplicaAspas(If(Trim(txtNrProtocolo.Text) = "", " ", Trim(txtNrProtocolo.Text))), _
                    supDuplicaAspas(If(Trim(txtNrResolucao.Text) = "", " ", Trim(txtNrResolucao.Text))), _
                    cboTipoSelecao.ListIndex, _
                    supDuplicaAspas(If(Trim(txtCaminhoArquivo.Text) = "", " ", Trim(txtCaminhoArquivo.Text))), Val(txtCaminhoArquivo.Tag), _
                    If(IsNumeric6(mskcdTipoDocumentoEdital.Text), Val(mskcdTipoDocumentoEdital.Text), "0"), _
                    If(IsNumeric6(mskDtAnoDocumentoEdital.Text), Val(mskDtAnoDocumentoEdital.Text), "0"), _
                     supDuplicaAspas(If(Trim(txtNrDoctoEdital.Text) = "", " ", Trim(txtNrDoctoEdital.Text))), Val(mskcdNaturezaDocto.Text))

                    ' glbDocumentoLegal is filled only when inserting, and before the INSERT runs.
                    ' CInt and CShort throw on non-numeric text; the inner Catch then rolls back
                    ' and rethrows to supTrataErro.
                    glbDocumentoLegal.TipoDocumento = CInt(mskcdTipoDocumentoLegal.Text)
                    glbDocumentoLegal.Ano = CShort(mskDtAnoDocumento.Text)
                    glbDocumentoLegal.Numero = glfNrDocto

                Else
                    locNewDoc = -1

                    ' The row is located by type, year and glfNrDocto, so the key fields
                    ' themselves are never changed by an update. LIKE treats % or _ in the number
                    ' as pattern characters.
                    locSQL = "UPDATE DocumentoLegal SET " & vbCrLf & _
                    "                            CdFundamentacaoLegal = {0}" & vbCrLf & _
                    "                            ,DtEmissao = {1}" & vbCrLf & _
                    "                            ,DtPublicacao = {2}" & vbCrLf & _
                    "                            ,DtVigencia = {3}" & vbCrLf & _
                    "                            ,CdTipoPublicacao = {4}" & vbCrLf & _
                    "                            ,DtAnoOficial = {5}" & vbCrLf & _
                    "                            ,NrOficial = '{6}'" & vbCrLf & _
                    "                            ,DsDocumentoLegal = '{7}'" & vbCrLf & _
                    "                            ,NrProtocolo = '{8}'" & vbCrLf & _
                    "                            ,NrResolucao = '{9}'" & vbCrLf & _
                    "                            ,cdTipoSelecao = {10}" & vbCrLf & _
                    "                            ,dsCaminhoArquivo = '{11}'" & vbCrLf & _
                    "                            ,ID_ARQUIVO = {12}" & vbCrLf & _
                    "                            ,CdTipoDocumentoEdital = {13}" & vbCrLf & _
                    "                            ,DtAnoDocumentoEdital = {14}" & vbCrLf & _
                    "                            ,NrDocumentoEdital = '{15}'" & vbCrLf & _
                    "                            ,cdNaturezaDocumentoLegal = {16}" & vbCrLf & _
                    "                        WHERE CdTipoDocumentoLegal = {17}" & vbCrLf & _
                    "                            AND DtAnoDocumentoLegal = {18}" & vbCrLf & _
                    "                            AND NrDocumentoLegal LIKE '{19}' "

                    locSQL = String.Format(locSQL, _
                      If(txtDsDocumento.Text = glfDsFundamentacao, Val(mskCdFundamentacao.Text), "0"), _
                    If(mskDtEmissao.Text = "", "null", "'" & Format6(mskDtEmissao.FormattedText, "mm/dd/yyyy", 0, 0) & "'"), _
                    If(mskDtPublicacao.Text = "", "null", "'" & Format6(mskDtPublicacao.FormattedText, "mm/dd/yyyy", 0, 0) & "'"), _
                    If(mskDtVigencia.Text = "", "null", "'" & Format6(mskDtVigencia.FormattedText, "mm/dd/yyyy", 0, 0) & "'"), _
                    Val(mskcdTipoPublicacao.Text), _
                    Val(mskDtAnoOficial.Text), _
                    supDuplicaAspas(If(Trim(txtnrOficial.Text) = "", " ", Trim(txtnrOficial.Text))), _
                    supDuplicaAspas(If(Trim(txtDsDocumento.Text) = "", " ", Trim(txtDsDocumento.Text))), _
                    supDuplicaAspas(If(Trim(txtNrProtocolo.Text) = "", " ", Trim(txtNrProtocolo.Text))), _
                    supDuplicaAspas(If(Trim(txtNrResolucao.Text) = "", " ", Trim(txtNrResolucao.Text))), _
                    cboTipoSelecao.ListIndex, _
                    supDuplicaAspas(If(Trim(txtCaminhoArquivo.Text) = "", " ", Trim(txtCaminhoArquivo.Text))), Val(txtCaminhoArquivo.Tag), _
                    If(IsNumeric6(mskcdTipoDocumentoEdital.Text), Val(mskcdTipoDocumentoEdital.Text), "0"), _
                    If(IsNumeric6(mskDtAnoDocumentoEdital.Text), Val(mskDtAnoDocumentoEdital.Text), "0"), _
                     supDuplicaAspas(If(Trim(txtNrDoctoEdital.Text) = "", " ", Trim(txtNrDoctoEdital.Text))), _
                     Val(mskcdNaturezaDocto.Text), _
                     Val(mskcdTipoDocumentoLegal.Text), _
                     Val(mskDtAnoDocumento.Text), _
                    supDuplicaAspas(Trim(glfNrDocto)))

                End If

                ' On failure the transaction is rolled back and the form is cleared, so the user
                ' must re-enter the data.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    modSUSQL.supRollback()
                    AposSalvar()
                    Exit Sub
                End If

                'Campos obrigatórios e chave
                locParametrosTCE.FieldByName("DtAnoDocumentoLegal").Value = Val(mskDtAnoDocumento.Text)
                locParametrosTCE.FieldByName("NrDocumentoLegal").Value = glfNrDocto
                locParametrosTCE.FieldByName("CdTipoDocumentoLegal").Value = Me.mskcdTipoDocumentoLegal.Text

                ' Gravar receives glfInIncluir so it can distinguish a new document from an edited
                ' one. A failure here also undoes the document row written above.
                If Not locFactoryTriggerTCE.Gravar(glfInIncluir, locParametrosTCE) Then
                    modSUSQL.supRollback()
                    AposSalvar()
                    Exit Sub
                End If

                'Atuliza o texto do documento nos movimentos.
                If lcTemMovimento AndAlso supFMsgBox("Foram encontrados Movimentos de Ato Legal utilizando este Documento Legal. Deseja atualizá-los com o texto modificado?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, 0) = MsgBoxResult.Yes Then
                    locSQL = "UPDATE MovimentoAtoLegalTabela SET dsMovimentoAtoLegal = '" & supDuplicaAspas(If(Trim(Me.txtDsDocumento.Text) = "", " ", Trim(Me.txtDsDocumento.Text))) & "'"
                    locSQL = locSQL & " Where cdTipoDocumentoLegal = " & Val(Me.mskcdTipoDocumentoLegal.Text)
                    locSQL = locSQL & "   AND dtAnoDocumentoLegal = " & Val(Me.mskDtAnoDocumento.Text)
                    locSQL = locSQL & "   AND nrDocumentoLegal = '" & supDuplicaAspas(Trim(glfNrDocto)) & "'"

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        modSUSQL.supRollback()
                        AposSalvar()
                        Exit Sub
                    End If
                End If

                ' Writing the log before the commit ties the log entry to the transaction.
                ' Example: inserting type 5, number 12 logs "INC Docto Legal:5 " followed by the
                ' year, a space and 12.
                supLogAtualizacao(sbbButtonBar.Menu, _
                    If(locNewDoc = 0, "INC", "ALT") & " Docto Legal:" & _
                    Val(mskcdTipoDocumentoLegal.Text) & " " & _
                    Val(mskDtAnoDocumento.Text) & " " & _
                    glfNrDocto)

                modSUSQL.supCommitTrans()
                ' Deleta FiltroResultado = Documento Legal
            Catch ex As Exception
                modSUSQL.supRollback()
                Throw
            End Try

            ' This runs only after a successful commit and outside the transaction, so a failure
            ' here cannot undo the saved document.
            Call DeletaFiltroResultadoCod(0, 0, 35)
            AposSalvar()

        Catch ex As Exception
            ' Errors are reported through the VB Err object, which carries the exception rethrown
            ' by the inner handler.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Prepares the form for a fresh entry: clears every field and re-enables the key fields and
    ''' the document lookup button that a loaded record may have locked. Focus then returns to the
    ''' type field. It runs after a successful save and after each rolled-back write, so a failed
    ''' write also discards what was typed.
    ''' </summary>
    Private Sub AposSalvar()

        Call supLimpaForm(Me.Form)
        ' Type and year are cleared explicitly in addition to supLimpaForm, and then re-enabled.
        ' This leaves them empty and editable whatever state the loaded record left them in.
        mskcdTipoDocumentoLegal.Clear()
        mskDtAnoDocumento.Clear()
        mskcdTipoDocumentoLegal.Enabled = True
        mskDtAnoDocumento.Enabled = True
        txtNrDocto.Enabled = True
        txtcdLotacao.Enabled = True
        cmdConsultaDocto.Enabled = True

        ' Focus returns to the document type, the first key field checked by Grava.
        Call supVoltaCampo(mskcdTipoDocumentoLegal)

    End Sub

End Class
