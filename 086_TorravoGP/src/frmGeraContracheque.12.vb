' Saves and loads bank installation settings for the payslip generation form in the company
' database. It builds each SQL statement in the shared glbSQL string and runs it through
' supCreateRecordset. Each save first looks up the InstalacaoBanco row for a fixed bank code with
' cdTipo 10, then updates that row if it exists or inserts it if not, closing the lookup recordset
' before the write. The bank-15 save also rebuilds the InstalacaoVerba rows for cdFuncao 15,
' clearing and refilling one cdTipo from 10 to 16 for each form-level verba array. The bank-33
' load fills the module file and path fields and the two message text boxes that the bank-33 save
' writes back, so loading before saving keeps the values the user did not touch.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' Writes the bank-15 row from the Bradesco file name and path fields and the company code,
    ''' then replaces the seven verba lists stored under cdFuncao 15.
    ''' </summary>
    Private Sub GravaInstalacaoCEF()
        '===> LOCALIZA EVENTO
        glbSQL = "SELECT * FROM InstalacaoBanco where cdBanco = 15 and cdTipo = 10"
        ' If the lookup cannot be opened, the method returns before any write, so neither the bank
        ' row nor any verba list changes.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.ADOpenDynamic, glbPlataforma, snpBradesco) Then Return
        '===> VERIFICA SE EXISTE O EVENTO <====
        If Not snpBradesco.EOF Then
            '===> ALTERACAO DE EVENTO
            glbSQL = "UPDATE InstalacaoBanco SET "
            ' cdEmpresa is written unquoted as a number. Val reads the leading digits, so a mask
            ' text of "0012" becomes 12 and a blank text becomes 0.
            glbSQL = glbSQL & "cdEmpresa = " & Val(mskcdEmpresa.Text) & ", "
            glbSQL = glbSQL & "nmArquivo = """ & supDuplicaAspas(Trim(locnmArquivoBradesco)) & """, "
            glbSQL = glbSQL & "dsCaminho = """ & supDuplicaAspas(Trim(locdsCaminhoBradesco)) & """, "
            glbSQL = glbSQL & "Campo1 = "
            ' Campo1 is always stored as the quoted text 1 for this bank.
            glbSQL = glbSQL & """" & supDuplicaAspas(CStr(1)) & """"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " cdBanco = 15"
            glbSQL = glbSQL & " and cdTipo = 10"
        Else
            '===> INCLUSAO DE EVENTO
            glbSQL = "INSERT INTO InstalacaoBanco ("
            glbSQL = glbSQL & "cdbanco, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "cdEmpresa, "
            glbSQL = glbSQL & "nmArquivo, "
            glbSQL = glbSQL & "dsCaminho, "
            glbSQL = glbSQL & "Campo1"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & "15, "
            glbSQL = glbSQL & "10, "
            ' On insert, cdEmpresa is written as quoted, trimmed text built by Str6 from the
            ' numeric value, unlike the bare number that the UPDATE uses.
            glbSQL = glbSQL & """" & supDuplicaAspas(Trim(Str6(Val(mskcdEmpresa.Text)))) & """, "
            ' A blank file name is stored as a single space instead of an empty string. The path
            ' on the next line uses the same test on the file name, so a blank name also stores a
            ' space for the path.
            glbSQL = glbSQL & """" & supDuplicaAspas(If(Trim(locnmArquivoBradesco) = "", Space(1), Trim(locnmArquivoBradesco))) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(If(Trim(locnmArquivoBradesco) = "", Space(1), Trim(locdsCaminhoBradesco))) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(CStr(1)) & """"
            glbSQL = glbSQL & ")"

        End If
        ' The lookup recordset only decides between UPDATE and INSERT, so it is closed before the
        ' chosen statement runs.
        snpBradesco.Close()
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        ' Each verba list is replaced whole: all rows for cdFuncao 15 and the list's cdTipo are
        ' deleted first, then the array entries are inserted again, so entries removed on the form
        ' also leave the table.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 15 and cdTipo = 10 "
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)

        ' Arrays are read from index 1 up to UBound6 of the first dimension; slot 0 is never
        ' written.
        For x = 1 To UBound6(locVerbasSB, 1)
            ' The first entry with an empty campo1 ends the list. Exit For leaves before the
            ' execute below, so the previous glbSQL is not run again, and any filled entries after
            ' the gap are not saved. For example, campo1 values "101", "205", "", "300" insert
            ' verbas 101 and 205 only.
            If locVerbasSB(x).campo1 = "" Then
                Exit For
            Else
                glbSQL = "INSERT INTO InstalacaoVerba ("
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15,10, "
                ' CdVerba is the numeric value of campo1; text that does not start with digits
                ' gives 0.
                glbSQL = glbSQL & Val(locVerbasSB(x).campo1) & ", "
                ' InOperacao and InValor always receive a single space each.
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"
            End If
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        Next
        ' cdTipo 11 holds the entries of locVerbasINSS and is cleared and refilled the same way as
        ' cdTipo 10.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 15 and cdTipo = 11 "
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)

        For x = 1 To UBound6(locVerbasINSS, 1)
            If locVerbasINSS(x).campo1 = "" Then
                Exit For
            Else
                glbSQL = "INSERT INTO InstalacaoVerba ("
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15,11, "
                glbSQL = glbSQL & Val(locVerbasINSS(x).campo1) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"
            End If
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        Next
        ' FGTS'--+
        glbSQL = "DELETE from InstalacaoVerba"
        ' cdTipo 12 receives the entries of locVerbasFGTS.
        glbSQL = glbSQL & " WHERE cdFuncao = 15 and cdTipo = 12 "
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)

        For x = 1 To UBound6(locVerbasFGTS, 1)
            If locVerbasFGTS(x).campo1 = "" Then
                Exit For
            Else
                glbSQL = "INSERT INTO InstalacaoVerba ("
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15,12, "
                glbSQL = glbSQL & Val(locVerbasFGTS(x).campo1) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"
            End If
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        Next
        ' ------------ IR ---------------'
        glbSQL = "DELETE from InstalacaoVerba"
        ' cdTipo 13 receives the entries of locVerbasIRRF.
        glbSQL = glbSQL & " WHERE cdFuncao = 15 and cdTipo = 13 "
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)

        For x = 1 To UBound6(locVerbasIRRF, 1)
            If locVerbasIRRF(x).campo1 = "" Then
                Exit For
            Else
                glbSQL = "INSERT INTO InstalacaoVerba ("
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15,13, "
                glbSQL = glbSQL & Val(locVerbasIRRF(x).campo1) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"
            End If
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        Next
        glbSQL = "DELETE from InstalacaoVerba"
        ' cdTipo 14 receives the entries of locVerbasFgtsR.
        glbSQL = glbSQL & " WHERE cdFuncao = 15 and cdTipo = 14 "
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)

        For x = 1 To UBound6(locVerbasFgtsR, 1)
            If locVerbasFgtsR(x).campo1 = "" Then
                Exit For
            Else
                glbSQL = "INSERT INTO InstalacaoVerba ("
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15,14, "
                glbSQL = glbSQL & Val(locVerbasFgtsR(x).campo1) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"
            End If
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        Next
        ' ---------------------------- SALARIO FAMILIA --------------------'
        glbSQL = "DELETE from InstalacaoVerba"
        ' cdTipo 15 receives the entries of locVerbasDepSF.
        glbSQL = glbSQL & " WHERE cdFuncao = 15 and cdTipo = 15 "
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)

        For x = 1 To UBound6(locVerbasDepSF, 1)
            If locVerbasDepSF(x).campo1 = "" Then
                Exit For
            Else
                glbSQL = "INSERT INTO InstalacaoVerba ("
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15,15, "
                glbSQL = glbSQL & Val(locVerbasDepSF(x).campo1) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"
            End If
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        Next
        glbSQL = "DELETE from InstalacaoVerba"
        ' cdTipo 16 receives the entries of locVerbasDepIR, the last of the seven lists.
        glbSQL = glbSQL & " WHERE cdFuncao = 15 and cdTipo = 16 "
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)

        For x = 1 To UBound6(locVerbasDepIR, 1)
            If locVerbasDepIR(x).campo1 = "" Then
                Exit For
            Else
                glbSQL = "INSERT INTO InstalacaoVerba ("
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15,16, "
                glbSQL = glbSQL & Val(locVerbasDepIR(x).campo1) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"
            End If
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma)
        Next
    End Sub
    ''' <summary>
    ''' Loads the bank-33 row into the form: the file name and path go into the module fields and
    ''' campo1/campo2 go into the two message lines. Database nulls are read as empty strings so
    ''' that the string fields and text boxes never receive a null.
    ''' </summary>
    Private Sub LeInstalacaoSB()
        ' LocinCEF is cleared before the lookup, so it is False even when the method returns
        ' early.
        LocinCEF = False
        'LOCALIZA EVENTO
        glbSQL = "SELECT * FROM InstalacaoBanco where cdbanco  = 33 and cdTipo = 10"
        ' On a failed lookup the method returns at once and keeps the file, path and message
        ' values it held before.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.ADOpenDynamic, glbPlataforma, snpSB) Then Return
        'VERIFICA SE EXISTE A FUNÇÃO
        If Not snpSB.EOF Then
            If IsNull(snpSB("nmArquivo").Value) Then
                locnmArquivoSB = ""
            Else
                locnmArquivoSB = snpSB("nmArquivo").Value
            End If
            If IsNull(snpSB("dsCaminho").Value) Then
                locdsCaminhoSB = ""
            Else
                locdsCaminhoSB = snpSB("dsCaminho").Value
            End If
            If IsNull(snpSB("campo1").Value) Then
                txtMensagemL1.Text = ""
            Else
                txtMensagemL1.Text = snpSB("campo1").Value
            End If
            If IsNull(snpSB("campo2").Value) Then
                txtMensagemL2.Text = ""
            Else
                txtMensagemL2.Text = snpSB("campo2").Value
            End If
        Else
            ' With no bank-33 row, all four values are cleared, so values from an earlier load are
            ' not carried into a later save.
            locnmArquivoSB = ""
            locdsCaminhoSB = ""
            txtMensagemL1.Text = ""
            txtMensagemL2.Text = ""
        End If
        snpSB.Close()
    End Sub
    ''' <summary>
    ''' Writes the bank-33 row from the file and path that LeInstalacaoSB loaded and from the
    ''' message lines as currently typed. It uses the same lookup-then-UPDATE-or-INSERT pattern as
    ''' the bank-15 save and touches no verba lists.
    ''' </summary>
    Private Sub GravaInstalacaoSB()
        '===> LOCALIZA EVENTO
        glbSQL = "SELECT * FROM InstalacaoBanco where cdBanco = 33 and cdTipo = 10"
        ' The lookup reuses the snpBradesco recordset variable shared with the bank-15 save.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.ADOpenDynamic, glbPlataforma, snpBradesco) Then Return
        '===> VERIFICA SE EXISTE O EVENTO <====
        If Not snpBradesco.EOF Then
            '===> ALTERACAO DE EVENTO
            glbSQL = "UPDATE InstalacaoBanco SET "
            glbSQL = glbSQL & "cdEmpresa = " & Val(mskcdEmpresa.Text) & ", "
            glbSQL = glbSQL & "nmArquivo = """ & supDuplicaAspas(Trim(locnmArquivoSB)) & """, "
            glbSQL = glbSQL & "dsCaminho = """ & supDuplicaAspas(Trim(locdsCaminhoSB)) & """, "
            ' The message lines are written untrimmed, so leading and trailing spaces typed in the
            ' boxes are kept.
            glbSQL = glbSQL & "Campo1 = """ & supDuplicaAspas(txtMensagemL1.Text) & """, "
            glbSQL = glbSQL & "Campo2 = """ & supDuplicaAspas(txtMensagemL2.Text) & """"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " cdBanco = 33"
            glbSQL = glbSQL & " and cdTipo = 10"
        Else
            '===> INCLUSAO DE EVENTO
            glbSQL = "INSERT INTO InstalacaoBanco ("
            glbSQL = glbSQL & "cdbanco, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "cdEmpresa, "
            glbSQL = glbSQL & "nmArquivo, "
            glbSQL = glbSQL & "dsCaminho, "
            glbSQL = glbSQL & "Campo1,"
            glbSQL = glbSQL & "Campo2,"
            ' cdOperacaoLote is set to an unquoted 1 only when the row is created; the UPDATE
            ' branch leaves its stored value unchanged.
            glbSQL = glbSQL & "cdOperacaoLote"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & "33, "
            glbSQL = glbSQL & "10, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Trim(Str6(Val(mskcdEmpresa.Text)))) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(If(Trim(locnmArquivoSB) = "", Space(1), Trim(locnmArquivoSB))) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(If(Trim(locnmArquivoSB) = "", Space(1), Trim(locdsCaminhoSB))) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtMensagemL1.Text) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtMensagemL2.Text) & """, "
            glbSQL = glbSQL & 1
            glbSQL = glbSQL & ")"

        End If
        ' The recordset is closed in both branches before the write, matching the bank-15 save.
        snpBradesco.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.ADExecute, glbPlataforma) Then Return
    End Sub

End Class
