' Saves and deletes a file layout definition: one row in Formatacao, keyed by the typed code and
' glbTipoFormatacao, plus one FormatacaoArquivo row for each field placement held in
' TabPosicaoCampo. Saving checks the required fields and then queries for an existing row, which
' decides between UPDATE and INSERT. Inside a transaction it replaces the field rows and writes a
' log entry before committing. Both handlers open the transaction with supBeginTrans only after
' authorization, and roll it back as soon as any statement returns 0, so a partial write is never
' committed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Public Class frmFormatacaoArquivo
    Inherits Torravo.GP.frmBase

#Region "Rotinas de Eventos"

    ''' <summary>
    ''' Required fields are checked before the hourglass appears, so an early exit leaves the
    ''' pointer unchanged; the header and trailer counts are optional, and Val on empty text turns
    ''' them into 0.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        '+
        ' VARIÁVEIS LOCAIS
        '-
        Dim intX As Integer
        ' Holds 0 for an insert or -1 for an update, and is read only to choose INC or ALT in the
        ' log text.
        Dim intOperacao As Short

        '+
        ' TRATAMENTO DE ERROS
        '-
        On Error GoTo Erro_sbbButtonBar_Grava

        '+
        ' CRITICA DA VALIDADE DE TODOS OS CAMPOS
        '-
        If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
        If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
        If Not supCampoPreenchido(txtNrTamanhoRegistro) Then Exit Sub
        If Not supCampoPreenchido(txtdsArquivo) Then Exit Sub
        If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then Exit Sub

        '+
        ' MOSTRA AMPULHETA
        '-
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        '+
        ' VERIFICA SE JÁ ESXISTE O MOVTO
        '-
        glbSQL = "SELECT * FROM Formatacao "
        ' Val then CStr turns the typed code into a plain number, e.g. "00042" becomes 42, and
        ' non-numeric text becomes 0.
        glbSQL = glbSQL & " WHERE cdFormatacao = " & CStr(Val(mskCdFormatacao.Text))
        glbSQL = glbSQL & " AND   cdTipoFormatacao = " & CStr(glbTipoFormatacao)
        ' This read-only cursor only serves the EOF test below; a return of 0 exits before any
        ' transaction is opened.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_CURSOR_READ_ONLY, glbPlataforma, snpFormatacao) = 0 Then Exit Sub
        '+
        ' SOLICITA AUTORIZAÇÃO DE GRAVAÇÃO DO USUÁRIO
        '-
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.name) Then Exit Sub

        ' The transaction starts only after authorization, so a refused user leaves nothing to
        ' roll back.
        supBeginTrans()

        '+
        ' GRAVA OU ATUALIZA DADOS NA TABELA FORMATACAO
        '-
        If Not snpFormatacao.EOF Then
            ' An existing row is updated in place; its key columns are left unchanged.
            intOperacao = -1
            glbSQL = "UPDATE Formatacao SET "
            glbSQL = glbSQL & "DsFormatacao = """ & supDuplicaAspas(txtdsFormatacao.Text) & ""","
            glbSQL = glbSQL & "NrTamanhoRegistro = " & Val(txtNrTamanhoRegistro.Text) & ", "
            glbSQL = glbSQL & "DsArquivo = """ & supDuplicaAspas(txtdsArquivo.Text) & ""","
            glbSQL = glbSQL & "NrRegistrosHeader = " & Val(txtNrRegistrosHeader.Text) & ", "
            glbSQL = glbSQL & "NrRegistrosDetalhe = " & Val(txtNrRegistrosDetalhe.Text) & ", "
            glbSQL = glbSQL & "NrRegistrosTrailer = " & Val(txtNrRegistrosTrailer.Text) & " "
            glbSQL = glbSQL & "WHERE cdFormatacao = " & CStr(Val(mskCdFormatacao.Text))
            glbSQL = glbSQL & " and cdTipoFormatacao = " & CStr(glbTipoFormatacao)
        Else
            ' No matching row was found, so a new one is inserted with both key values.
            glbSQL = "INSERT INTO Formatacao ("
            glbSQL = glbSQL & "CdFormatacao, "
            glbSQL = glbSQL & "CdTipoFormatacao, "
            glbSQL = glbSQL & "DsFormatacao, "
            glbSQL = glbSQL & "NrTamanhoRegistro, "
            glbSQL = glbSQL & "DsArquivo, "
            glbSQL = glbSQL & "NrRegistrosHeader, "
            glbSQL = glbSQL & "NrRegistrosDetalhe, "
            glbSQL = glbSQL & "NrRegistrosTrailer) VALUES ("
            glbSQL = glbSQL & CStr(Val(mskCdFormatacao.Text)) & ", "
            glbSQL = glbSQL & glbTipoFormatacao & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtdsFormatacao.Text) & ""","
            glbSQL = glbSQL & Val(txtNrTamanhoRegistro.Text) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtdsArquivo.Text) & ""","
            glbSQL = glbSQL & Val(txtNrRegistrosHeader.Text) & ", "
            glbSQL = glbSQL & Val(txtNrRegistrosDetalhe.Text) & ", "
            glbSQL = glbSQL & Val(txtNrRegistrosTrailer.Text) & ")"
            intOperacao = 0
        End If

        ' A failed statement rolls back everything done so far and jumps to the cleanup label.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_CURSOR_EXEC, glbPlataforma) = 0 Then
            supRollback()
            GoTo SAI_sbbButtonBar_Grava
        End If

        ' When locRegistroExiste is set, the old field rows are deleted first, so the grid is
        ' saved as a full replacement rather than merged with earlier rows.
        If locRegistroExiste Then
            glbSQL = "DELETE FROM FormatacaoArquivo "
            glbSQL = glbSQL & " WHERE cdFormatacao = " & CStr(Val(mskCdFormatacao.Text))
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & CStr(glbTipoFormatacao)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_CURSOR_EXEC, glbPlataforma) = 0 Then
                supRollback()
                GoTo SAI_sbbButtonBar_Grava
            End If
        End If

        ' The loop runs from index 1, so index 0 is never saved; intX also becomes NrSequencia,
        ' which leaves gaps wherever entries are skipped.
        For intX = 1 To VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
            ' A field is kept only when nrColuna / 120 fits within LocnrTamanhoRegistro; for
            ' example, nrColuna 2400 gives 20 and is kept when the record length is at least 20.
            If TabPosicaoCampo(intX).nrColuna / 120 <= LocnrTamanhoRegistro Then
                ' Entries whose cdCampo is 0 or less are skipped.
                If (TabPosicaoCampo(intX).cdCampo > 0) Then
                    ' The row number is nrLinha / 225 + 1, and fields beyond the count typed for
                    ' their record type are dropped; for example, nrLinha 450 gives row 3, which
                    ' is skipped for type 1 when the header count is 2.
                    If (TabPosicaoCampo(intX).cdTipoRegistro = 1 And (TabPosicaoCampo(intX).nrLinha / 225) + 1 > Val(txtNrRegistrosHeader.Text)) Then Continue For
                    If (TabPosicaoCampo(intX).cdTipoRegistro = 2 And (TabPosicaoCampo(intX).nrLinha / 225) + 1 > Val(txtNrRegistrosDetalhe.Text)) Then Continue For
                    If (TabPosicaoCampo(intX).cdTipoRegistro = 3 And (TabPosicaoCampo(intX).nrLinha / 225) + 1 > Val(txtNrRegistrosTrailer.Text)) Then Continue For

                    glbSQL = "INSERT INTO FormatacaoArquivo ("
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
                    glbSQL = glbSQL & "NrRepeticoes, "
                    glbSQL = glbSQL & "NrCampoAcumulador, "
                    glbSQL = glbSQL & "VlConteudo, "
                    glbSQL = glbSQL & "TpCampo) VALUES ("
                    glbSQL = glbSQL & CStr(Val(mskCdFormatacao.Text)) & ", "
                    glbSQL = glbSQL & glbTipoFormatacao & ", "
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(intX).cdTipoRegistro) & ", "
                    ' NrSequenciaTipoRegistro is always written as 0.
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & CStr(intX) & ", "
                    glbSQL = glbSQL & TabPosicaoCampo(intX).cdCampo & ", "
                    ' An empty description is stored as a single space, and single quotes are
                    ' doubled so the value stays inside its literal.
                    glbSQL = glbSQL & "'" & If(TabPosicaoCampo(intX).dsCampo = "", " ", Replace(TabPosicaoCampo(intX).dsCampo, "'", "''")) & "', "

                    ' The four date masks written with A are stored with Y instead, an empty mask
                    ' becomes a space, and any other mask is stored as typed.
                    Select Case TabPosicaoCampo(intX).dsMascaraCampo
                        Case "DDMMAAAA"
                            glbSQL = glbSQL & "'DDMMYYYY', "
                        Case "AAAAMMDD"
                            glbSQL = glbSQL & "'YYYYMMDD', "
                        Case "DDMMAA"
                            glbSQL = glbSQL & "'DDMMYY', "
                        Case "AAMMDD"
                            glbSQL = glbSQL & "'YYMMDD', "
                        Case ""
                            glbSQL = glbSQL & "' ', "
                        Case Else
                            glbSQL = glbSQL & "'" & Replace(TabPosicaoCampo(intX).dsMascaraCampo, "'", "''") & "', "
                    End Select

                    glbSQL = glbSQL & CStr(TabPosicaoCampo(intX).nrTamanhoCampo) & ", "
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(intX).nrDecimaisCampo) & ", "
                    ' The line value goes through CStr without rounding, while the column value
                    ' goes through CShort, which rounds and raises an error above 32767 that the
                    ' handler below receives.
                    glbSQL = glbSQL & CStr(TabPosicaoCampo(intX).nrLinha / AlturaDaLinha) & ", "
                    glbSQL = glbSQL & CStr(CShort(TabPosicaoCampo(intX).nrColuna / LarguraDaColuna)) & ", "
                    ' A null repetition count becomes 0, and a null accumulator or content value
                    ' is replaced by a space.
                    glbSQL = glbSQL & CStr(If(IsNull(TabPosicaoCampo(intX).nrRepeticoes), 0, TabPosicaoCampo(intX).nrRepeticoes)) & ", "
                    glbSQL = glbSQL & If(IsNull(TabPosicaoCampo(intX).nrCampoAcumulador), " ", CStr(TabPosicaoCampo(intX).nrCampoAcumulador)) & ", "
                    ' The content text passes through supConverteNumeroFormatoAmericano before it
                    ' is appended.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(If(IsNull(TabPosicaoCampo(intX).vlConteudo), " ", CStr(TabPosicaoCampo(intX).vlConteudo))) & ", "
                    glbSQL = glbSQL & "'" & Replace(TabPosicaoCampo(intX).tpCampo, "'", "''") & "')"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_CURSOR_EXEC, glbPlataforma) = 0 Then
                        supRollback()
                        GoTo SAI_sbbButtonBar_Grava
                    End If

                End If
            End If
        Next

        ' The log entry is INC or ALT followed by the code exactly as typed.
        supLogAtualizacao(sbbButtonBar.Menu, If(intOperacao = 0, "INC", "ALT") & " FORMATACAO-cdFormatacao:" & mskCdFormatacao.Text)

        ' The commit comes only after every statement and the log entry have succeeded.
        supCommitTrans()

' Cleanup runs both after success and after a rollback: it closes the recordset, clears the form
' and restores the pointer.
SAI_sbbButtonBar_Grava:
        '+
        ' DESTROI OBJETOS
        '-
        snpFormatacao.Close()

        '+
        ' INICIALIZA FORMULÁRIO
        '-
        supLimpaForm(Me)

        '+
        ' LIBERA AMPULHETA
        '-
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
        '+--------------------+
Erro_sbbButtonBar_Grava:
        '+--------------------+
        '+
        ' CHAMA ROTINA QUE VERIFICA ERROS
        '-
        Select Case supVerificaErro(Err)
            ' A result of 1 retries the failing line; a result of 2 clears the form and restores
            ' the pointer; any other result ends the sub with neither step.
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Confirmation is asked before the error trap is set; declining sends focus back to the
    ''' description field.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        '+
        ' SOLICITA CONFIRMAÇÃO DA EXCLUSÃO
        '-
        If Not supConfirmaExclusao() Then
            supVoltaCampo(txtdsFormatacao)
            Exit Sub
        End If

        '+
        ' TRATAMENTO DE ERROS
        '-
        On Error GoTo Erro_sbbButtonBar_Exclui

        '+
        ' SOLICITA AUTORIZAÇÃO DE EXCLUSÃO AO USUÁRIO
        '-
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.name) Then Exit Sub

        ' Both deletes share one transaction, so either both commit or both roll back.
        supBeginTrans()

        '+
        ' DELETA O REGISTRO
        '-
        glbSQL = "DELETE FROM Formatacao"
        glbSQL = glbSQL & " WHERE cdFormatacao = " & CStr(Val(mskCdFormatacao.Text))

        ' On failure this handler rolls back and exits directly, leaving the form contents as they
        ' are.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_CURSOR_EXEC, glbPlataforma) = 0 Then
            supRollback()
            Exit Sub
        End If

        ' The field rows are removed after the parent row, inside the same transaction.
        glbSQL = "DELETE FROM FormatacaoArquivo"
        glbSQL = glbSQL & " WHERE cdFormatacao = " & CStr(Val(mskCdFormatacao.Text))

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_CURSOR_EXEC, glbPlataforma) = 0 Then
            supRollback()
            Exit Sub
        End If

        ' The log entry is written before the commit, so it is rolled back along with the deletes
        ' if the commit is never reached.
        supLogAtualizacao(sbbButtonBar.Menu, "EXC FORMATACAO-cdFormatacao:" & mskCdFormatacao.Text)

        supCommitTrans()

SAI_sbbButtonBar_Exclui:
        '+
        ' INICIALIZA FORMULÁRIO
        '-
        supLimpaForm(Me)

        Exit Sub
        '+--------------------+
Erro_sbbButtonBar_Exclui:
        '+--------------------+
        '+
        ' CHAMA ROTINA QUE VERIFICA ERROS
        '-
        Select Case supVerificaErro(Err)
            ' A result of 1 retries the failing line, and a result of 2 clears the form and
            ' restores the pointer.
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
#End Region

End Class
