'| Descrição: Cadastro de Formatação de Arquivos                              |

Option Explicit On
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFormatacaoArquivoContabil
    Inherits frmBase

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Try
            VB6Methods.DoEvents6()

            glbParametro = mskcdtipointegracao.Text
            ' Platform 1 identifies the database by its name, and any other platform uses the ODBC
            ' connect string. The unused value is blanked so that a setting left over from an
            ' earlier lookup is not carried along.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Tipo de Integração"
            glbNomeTabela = "TipoIntgracao"
            glbCampo = "[CdTipoIntegracao][dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdTipoIntegracao"
            ' Only integration types with codes below 100 are offered, ordered by description;
            ' glbRetorno names the column whose value comes back in glbItemSelect.
            glbSQL = "Select * from TipoIntegracao "
            glbSQL = glbSQL & " where cdTipoIntegracao < 100"
            glbSQL = glbSQL & " order by dsTipoIntegracao"
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was closed without a choice, so the field
            ' keeps its current text.
            If glbItemSelect <> "" Then
                mskcdtipointegracao.Text = glbItemSelect
                ' Resetting the shared selection stops the next lookup from seeing this choice as
                ' its own; the Tab keystroke then moves focus past the field as if the user had
                ' typed the code.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the formatting on screen under a new code by writing the new code into
    ''' mskCdFormatacao and running Grava. Grava's SELECT finds no row for the new code, so it
    ''' INSERTs the current header and field layout.
    ''' </summary>
    Private Sub cmdCopia_Click()

        Dim strCodigo As String
        strCodigo = ""

        Try
            ' Uses the same required-field checks as Grava, so a copy is refused in the cases
            ' where a save would be.
            If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
            If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
            If Not supCampoPreenchido(txtNrTamanhoRegistro) Then Exit Sub
            If Not supCampoPreenchido(txtdsArquivo) Then Exit Sub
            If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then Exit Sub

            strCodigo = VB6Methods.InputBox6("Informe o novo código .", "Cópia de Formatação", "", -1, -1)

            ' An empty, non-numeric or unconfirmed answer ends the copy silently; a number too
            ' large for a Short makes CShort throw, which is handled by the Catch block.
            If strCodigo <> "" AndAlso VB6Methods.IsNumeric6(strCodigo) AndAlso vbYes = supFMsgBox("M0030 - Confirma a cópia da Formatação?", vbYesNo + vbQuestion, 0) Then

                glbSQL = "SELECT * FROM FormatacaoIntegracao "
                ' The existence check uses the new code together with the integration type
                ' currently on screen, so the same code under another type does not count as
                ' taken.
                glbSQL = glbSQL & " WHERE cdFormatacao = " & CShort(strCodigo)
                glbSQL = glbSQL & " AND   cdTipoFormatacao = " & mskcdtipointegracao.Text

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFormatacao) Then Exit Sub

                If snpFormatacao.RecordCount > 0 Then
                    Call snpFormatacao.Close()
                    supSMsgBox("M0031 - Código já cadastrado.", vbExclamation)
                    Call supVoltaCampo(sbbButtonBar)
                    ' When the code is already taken, the form is cleared through the Limpa button
                    ' instead of overwriting the existing formatting.
                    sbbButtonBar.Buttons("Limpa").Execute()
                Else
                    Call snpFormatacao.Close()
                    mskCdFormatacao.Text = strCodigo
                    Call supVoltaCampo(sbbButtonBar)
                    ' Grava re-validates, writes the rows and clears the form itself, so nothing
                    ' further is needed here.
                    sbbButtonBar.Buttons("Grava").Execute()

                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub


    Private Sub cmdD_Enter() Handles cmdD.Enter
        Try
            ' Sets the button's Value to True the moment it receives focus, treating entry into
            ' the button as a press.
            cmdD.Value = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdDetalhe_Click() Handles cmdDetalhe.Click
        Try
            ' The tab only switches when the button itself holds the focus, so Click events that
            ' arrive while focus is elsewhere are ignored.
            If GetFocus <> cmdDetalhe.hWnd Then
                Exit Sub
            End If
            Call TrocaTab(picTabs, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the formatting header and all its field rows inside one transaction. If either
    ''' DELETE fails, the transaction is rolled back and neither deletion is kept.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        If supConfirmaExclusao() Then
            On Error GoTo Erro_Visited

            ' Leaving here on a denied permission happens before any transaction is opened, so no
            ' rollback is needed.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            supBeginTrans()

            'Apaga a tabela Principal.
            glbSQL = "DELETE FROM FormatacaoIntegracao"
            glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
            glbSQL = glbSQL & " and cdTipoFormatacao =" & mskcdtipointegracao.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                ' A failed header delete rolls back at once and skips the detail delete.
                supRollback()
            Else
                glbSQL = "DELETE FROM FormatacaoArquivoIntegracao"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
                glbSQL = glbSQL & " and cdTipoFormatacao =" & mskcdtipointegracao.Text
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                Else
                    ' The log entry is written before the commit, so it falls inside the same
                    ' transaction.
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC FORMATACAO-cdFormatacao:" & mskCdFormatacao.Text)
                    supCommitTrans()
                End If
            End If

        End If
        ' Runs whether or not the deletion was confirmed, so the form is cleared in both cases.
        supLimpaForm(Me)
        Exit Sub
Erro_Visited:
        ' supVerificaErro decides the recovery: 1 re-executes the failing statement with Resume, 2
        ' clears the form and restores the pointer, and any other result leaves the routine with
        ' no further action.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Saves the formatting header and then rebuilds its field layout from TabPosicaoCampo, all in
    ''' one transaction. The SELECT chooses UPDATE or INSERT for the header, and every rejected
    ''' statement rolls back and jumps to Sai.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim x As Short
        Dim locAltera As Short

        On Error GoTo Erro_Grava

        If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
        If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
        If Not supCampoPreenchido(txtNrTamanhoRegistro) Then Exit Sub
        If Not supCampoPreenchido(txtdsArquivo) Then Exit Sub
        If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT * FROM FormatacaoIntegracao "
        glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
        glbSQL = glbSQL & " AND   cdTipoFormatacao = " & mskcdtipointegracao.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFormatacao) Then Exit Sub

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        'Inicializa a transação.
        supBeginTrans()

        ' A row found for this code and type means the header is updated; otherwise it is
        ' inserted. locAltera records which case ran so the log line can say ALT or INC.
        If Not snpFormatacao.EOF Then

            locAltera = True

            glbSQL = "UPDATE FormatacaoIntegracao SET "
            glbSQL = glbSQL & "DsFormatacao = """ & supDuplicaAspas(txtdsFormatacao.Text) & """, "
            glbSQL = glbSQL & "NrTamanhoRegistro = " & txtNrTamanhoRegistro.Text & ", "
            glbSQL = glbSQL & "DsArquivo = """ & supDuplicaAspas(txtdsArquivo.Text) & """, "
            ' Val turns a blank or non-numeric count into 0, so optional header and trailer counts
            ' never produce broken SQL. NrTamanhoRegistro, by contrast, is inserted exactly as
            ' typed.
            glbSQL = glbSQL & "NrRegistrosHeader = " & Val(txtNrRegistrosHeader.Text) & ", "
            glbSQL = glbSQL & "NrRegistrosDetalhe = " & Val(txtNrRegistrosDetalhe.Text) & ", "
            glbSQL = glbSQL & "NrRegistrosTrailer = " & Val(txtNrRegistrosTrailer.Text) & " "
            glbSQL = glbSQL & "WHERE cdFormatacao = " & mskCdFormatacao.Text
            glbSQL = glbSQL & " and cdTipoFormatacao = " & mskcdtipointegracao.Text

        Else

            glbSQL = "INSERT INTO FormatacaoIntegracao ("
            glbSQL = glbSQL & "CdFormatacao, "
            glbSQL = glbSQL & "CdTipoFormatacao, "
            glbSQL = glbSQL & "DsFormatacao, "
            glbSQL = glbSQL & "NrTamanhoRegistro, "
            glbSQL = glbSQL & "DsArquivo, "
            glbSQL = glbSQL & "NrRegistrosHeader, "
            glbSQL = glbSQL & "NrRegistrosDetalhe, "
            glbSQL = glbSQL & "NrRegistrosTrailer) VALUES ("
            glbSQL = glbSQL & mskCdFormatacao.Text & ", "
            glbSQL = glbSQL & mskcdtipointegracao.Text & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtdsFormatacao.Text) & """, "
            glbSQL = glbSQL & txtNrTamanhoRegistro.Text & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtdsArquivo.Text) & """, "
            glbSQL = glbSQL & Val(txtNrRegistrosHeader.Text) & ", "
            glbSQL = glbSQL & Val(txtNrRegistrosDetalhe.Text) & ", "
            glbSQL = glbSQL & Val(txtNrRegistrosTrailer.Text) & ")"

            locAltera = False

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo Sai
        End If

        If locRegistroExiste Then
            glbSQL = "DELETE FROM FormatacaoArquivoIntegracao "
            glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & mskcdtipointegracao.Text

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Sai
            End If
        End If

        ' Walks the layout array from index 1, so element 0 is never written. Each kept entry gets
        ' its array index as NrSequencia, which means skipped entries leave gaps in the sequence.
        For x = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
            ' Keeps only entries whose nrColuna divided by 120 does not exceed
            ' LocnrTamanhoRegistro, and among those only entries with a positive cdCampo.
            If TabPosicaoCampo(x).nrColuna / 120 <= LocnrTamanhoRegistro Then
                If TabPosicaoCampo(x).cdCampo > 0 Then
                    ' Drops entries on lines beyond the count entered for their record type (1, 2
                    ' or 3). For example, nrLinha 450 gives 450/225+1 = 3; with a header count of
                    ' 2, 3 > 2, so the entry is skipped.
                    If TabPosicaoCampo(x).cdTipoRegistro = 1 And TabPosicaoCampo(x).nrLinha / 225 + 1 > Val(txtNrRegistrosHeader.Text) Then
                        GoTo proximo
                    End If

                    If TabPosicaoCampo(x).cdTipoRegistro = 2 And TabPosicaoCampo(x).nrLinha / 225 + 1 > Val(txtNrRegistrosDetalhe.Text) Then
                        GoTo proximo
                    End If

                    If TabPosicaoCampo(x).cdTipoRegistro = 3 And TabPosicaoCampo(x).nrLinha / 225 + 1 > Val(txtNrRegistrosTrailer.Text) Then
                        GoTo proximo
                    End If

                    glbSQL = "INSERT INTO FormatacaoArquivoIntegracao ("
                    glbSQL = glbSQL & "CdFormatacao, "
                    glbSQL = glbSQL & "CdTipoFormatacao, "
                    glbSQL = glbSQL & "CdtipoRegistro, "
                    glbSQL = glbSQL & "NrSequenciaTipoRegistro, "
                    glbSQL = glbSQL & "NrSequencia, "
                    glbSQL = glbSQL & "CdCampo, "
                    glbSQL = glbSQL & "DsCampo, "
                    glbSQL = glbSQL & "DsMascaraCampo, "
                    glbSQL = glbSQL & "NrTamanhoCampo, "
                    glbSQL = glbSQL & "NrDecimaisCampo, "
                    glbSQL = glbSQL & "NrLinha, "
                    glbSQL = glbSQL & "NrColuna, "
                    glbSQL = glbSQL & "sqQuebra, "
                    glbSQL = glbSQL & "NrCampoAcumulador, "
                    glbSQL = glbSQL & "VlConteudo, "
                    glbSQL = glbSQL & "TpCampo) VALUES ("
                    glbSQL = glbSQL & mskCdFormatacao.Text & ", "
                    glbSQL = glbSQL & mskcdtipointegracao.Text & ", "
                    glbSQL = glbSQL & TabPosicaoCampo(x).cdTipoRegistro & ", "
                    glbSQL = glbSQL & TabPosicaoCampo(x).nrLinha / 225 & ", "
                    glbSQL = glbSQL & x & ", "
                    glbSQL = glbSQL & TabPosicaoCampo(x).cdCampo & ", "
                    ' Text values are enclosed in single quotes with embedded quotes doubled,
                    ' unlike the header columns, which use double quotes and supDuplicaAspas. An
                    ' empty description is stored as a single space.
                    glbSQL = glbSQL & "'" & If(TabPosicaoCampo(x).dsCampo = "", " ", Replace(TabPosicaoCampo(x).dsCampo, "'", "''")) & "', "
                    ' The masks DDMMAAAA, AAAAMMDD, DDMMAA and AAMMDD are stored with Y in place
                    ' of A. An empty mask becomes a single space, and any other mask is stored as
                    ' given, with quotes doubled.
                    Select Case TabPosicaoCampo(x).dsMascaraCampo
                        Case "DDMMAAAA"
                            glbSQL = glbSQL & "'DDMMYYYY', "
                        Case "AAAAMMDD"
                            glbSQL = glbSQL & "'YYYYMMDD', "
                        Case "DDMMAA"
                            glbSQL = glbSQL & "'DDMMYY', "
                        Case "AAMMDD"
                            glbSQL = glbSQL & "'YYMMDD', "
                        Case "" : glbSQL = glbSQL & "' ', "
                        Case Else
                            glbSQL = glbSQL & "'" & Replace(TabPosicaoCampo(x).dsMascaraCampo, "'", "''") & "', "
                    End Select

                    glbSQL = glbSQL & TabPosicaoCampo(x).nrTamanhoCampo & ", "
                    glbSQL = glbSQL & TabPosicaoCampo(x).nrDecimaisCampo & ", "
                    glbSQL = glbSQL & TabPosicaoCampo(x).nrLinha / 225 & ", "
                    glbSQL = glbSQL & CShort(TabPosicaoCampo(x).nrColuna / 120) & ", "
                    glbSQL = glbSQL & TabPosicaoCampo(x).sqQuebra & ", "
                    glbSQL = glbSQL & If(IsNull(TabPosicaoCampo(x).nrCampoAcumulador), " ", TabPosicaoCampo(x).nrCampoAcumulador) & ", "
                    ' vlConteudo goes through supConverteNumeroFormatoAmericano before being added
                    ' to the SQL; a null value is replaced by a single space first.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(TabPosicaoCampo(x).vlConteudo), " ", TabPosicaoCampo(x).vlConteudo)) & ", "
                    glbSQL = glbSQL & "'" & Replace(TabPosicaoCampo(x).tpCampo, "'", "''") & "')"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        GoTo Sai
                    End If
                End If
            End If
proximo:
        Next

        ' Logging and commit happen only after every field insert has succeeded; each failure path
        ' jumps past them to Sai.
        supLogAtualizacao(sbbButtonBar.Menu, If(locAltera, "ALT", "INC") & " FORMATACAO-cdFormatacao:" & mskCdFormatacao.Text)

        supCommitTrans()

' Sai is reached after a commit or after a rollback. It closes the recordset opened for the
' existence check, clears the form and restores the mouse pointer.
Sai:
        snpFormatacao.Close()
        supLimpaForm(Me)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_Grava:
        ' Uses the same recovery codes as deletion: 1 retries the statement, 2 clears the form,
        ' and any other result falls through to the end of the routine.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

    Private Sub cmdH_Enter() Handles cmdH.Enter
        Try
            ' Sets the header button's Value to True on focus, in the same way cmdD_Enter does for
            ' cmdD.
            cmdH.Value = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdHeader_click() Handles cmdHeader.Click
        Try
            ' Like cmdDetalhe_Click, this switches to tab 0 only when the header button itself has
            ' the focus.
            If GetFocus <> cmdHeader.hWnd Then
                Exit Sub
            End If
            Call TrocaTab(picTabs, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
