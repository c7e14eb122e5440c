' Saves the Bradesco bank-installation settings from the contracheque form into the company
' database. GravaInstalacaoBradesco first reads InstalacaoBanco for bank 10, type 10, which
' decides between updating the existing row and inserting a new one. It then rewrites seven groups
' of verba codes in InstalacaoVerba. Each group is replaced as a whole: the rows with cdFuncao 10
' and the group's cdTipo (10 through 16) are deleted, then one row is inserted per filled entry of
' the matching form-level array. Every statement is built in the shared glbSQL string and run
' through supCreateRecordset, so each one must be executed before glbSQL is reassigned.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.DAO
Imports GP.Comum.modComum


Partial Public Class frmGeraContracheque
Inherits frmBase


    Private Sub GravaInstalacaoBradesco()

        ' Only whether a matching row exists matters here; no column of the result is read.
        glbSQL = "SELECT * FROM InstalacaoBanco where cdBanco = 10 and cdTipo = 10"

        ' If this lookup cannot be opened, the method leaves before writing anything, so neither
        ' the bank row nor any verba group is touched.
        If Not supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpServidor, glbPlataforma, snpBradesco) Then Exit Sub

        If Not snpBradesco.EOF Then

            glbSQL = "UPDATE InstalacaoBanco SET "
            ' Numeric fields go through Val, so the mask text "0012" is stored as 12 and
            ' non-numeric text becomes 0.
            glbSQL = glbSQL & "cdEmpresa = " & Val(mskcdEmpresa.Text) & ", "
            glbSQL = glbSQL & "nmArquivo = """ & supDuplicaAspas(Trim(locnmArquivoBradesco)) & """, "
            glbSQL = glbSQL & "dsCaminho = """ & supDuplicaAspas(Trim(locdsCaminhoBradesco)) & """, "
            glbSQL = glbSQL & "cdMensagemGeral = " & Val(mskcdMensagemGeral.Text) & ", "
            glbSQL = glbSQL & "cdMensagemAniversario = " & Val(mskcdMensagemAniversario.Text) & ", "
            ' The position of the selected combo item is stored, not its text, so the order of the
            ' combo's items must stay aligned with the stored codes.
            glbSQL = glbSQL & "cdOperacaoLote = " & Val(cbocdOperacaoLote.ListIndex) & ", "
            ' Campo1 gets the same constant in both branches, written as a quoted text value.
            glbSQL = glbSQL & "Campo1 = "
            glbSQL = glbSQL & """" & supDuplicaAspas(1) & """"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " cdBanco = 10"
            glbSQL = glbSQL & " and cdTipo = 10"

        Else

            glbSQL = "INSERT INTO InstalacaoBanco ("
            glbSQL = glbSQL & "cdbanco, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "cdEmpresa, "
            glbSQL = glbSQL & "nmArquivo, "
            glbSQL = glbSQL & "dsCaminho, "
            glbSQL = glbSQL & "cdMensagemGeral, "
            glbSQL = glbSQL & "cdMensagemAniversario, "
            glbSQL = glbSQL & "cdOperacaoLote, "
            glbSQL = glbSQL & "Campo1"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & "10, "
            glbSQL = glbSQL & "10, "
            ' In the insert branch cdEmpresa is written as quoted text built with Str6 from its
            ' numeric value, while the update branch writes it unquoted.
            glbSQL = glbSQL & """" & supDuplicaAspas(Trim(Str6(Val(mskcdEmpresa.Text)))) & """, "
            ' A blank trimmed file name is replaced by a single space, so this column never
            ' receives an empty string on insert.
            glbSQL = glbSQL & """" & supDuplicaAspas(If(Trim(locnmArquivoBradesco) = "", Space(1), Trim(locnmArquivoBradesco))) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(If(Trim(locnmArquivoBradesco) = "", Space(1), Trim(locdsCaminhoBradesco))) & """, "
            glbSQL = glbSQL & Val(mskcdMensagemGeral.Text) & ", "
            glbSQL = glbSQL & Val(mskcdMensagemAniversario.Text) & ", "
            glbSQL = glbSQL & Val(cbocdOperacaoLote.ListIndex) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(1) & """"
            glbSQL = glbSQL & ")"

        End If

        ' The lookup recordset is closed before the write, which runs with stpUsuario instead of
        ' the stpServidor used for the read.
        snpBradesco.Close()

        ' The result of this write is not checked, so the verba groups below are rewritten even if
        ' it fails.
        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        ' Deleting before inserting makes each save replace the group: codes removed on the form
        ' disappear from the table, and saving twice does not duplicate rows. cdTipo 10 holds the
        ' SB codes.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 10 and cdTipo = 10 "

        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        ' The array is read from index 1, and the first entry with an empty campo1 ends the group.
        ' For example, entries "101", "", "205" save only 101.
        For x = 1 To UBound6(locVerbasSB, 1)
            If locVerbasSB(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO InstalacaoVerba ("
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10,10, "
            ' CdVerba is numeric through Val, and InOperacao and InValor each receive a single
            ' space rather than a value from the form.
            glbSQL = glbSQL & Val(locVerbasSB(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"

            supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)
        Next

        ' cdTipo 11 holds the INSS codes, replaced the same way as the group above.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 10 and cdTipo = 11 "

        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        ' The same cutoff applies: only the entries before the first empty campo1 are saved.
        For x = 1 To UBound6(locVerbasINSS, 1)
            If locVerbasINSS(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO InstalacaoVerba ("
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10,11, "
            glbSQL = glbSQL & Val(locVerbasINSS(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"

            supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)
        Next

        ' cdTipo 12 holds the FGTS codes.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 10 and cdTipo = 12 "

        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        For x = 1 To UBound6(locVerbasFGTS, 1)
            If locVerbasFGTS(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO InstalacaoVerba ("
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10,12, "
            glbSQL = glbSQL & Val(locVerbasFGTS(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"

            supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)
        Next

        ' cdTipo 13 holds the IRRF codes.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 10 and cdTipo = 13 "

        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        For x = 1 To UBound6(locVerbasIRRF, 1)
            If locVerbasIRRF(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO InstalacaoVerba ("
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10,13, "
            glbSQL = glbSQL & Val(locVerbasIRRF(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"

            supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)
        Next

        ' cdTipo 14 holds the FgtsR codes, kept apart from the FGTS group under 12.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 10 and cdTipo = 14 "

        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        ' Like every group, this one is emptied before the loop, so an array whose first entry is
        ' blank leaves no rows for cdTipo 14.
        For x = 1 To UBound6(locVerbasFgtsR, 1)
            If locVerbasFgtsR(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO InstalacaoVerba ("
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10,14, "
            glbSQL = glbSQL & Val(locVerbasFgtsR(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"

            supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)
        Next

        ' cdTipo 15 holds the DepSF codes.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 10 and cdTipo = 15 "

        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        For x = 1 To UBound6(locVerbasDepSF, 1)
            If locVerbasDepSF(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO InstalacaoVerba ("
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10,15, "
            glbSQL = glbSQL & Val(locVerbasDepSF(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"

            supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)
        Next

        ' cdTipo 16 holds the DepIR codes, the last group this method rewrites.
        glbSQL = "DELETE from InstalacaoVerba"
        glbSQL = glbSQL & " WHERE cdFuncao = 10 and cdTipo = 16 "

        supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)

        For x = 1 To UBound6(locVerbasDepIR, 1)
            If locVerbasDepIR(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO InstalacaoVerba ("
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10,16, "
            glbSQL = glbSQL & Val(locVerbasDepIR(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """)"

            ' Each insert runs on its own as soon as it is built, because the next pass reassigns
            ' glbSQL.
            supCreateRecordset(glbSQL, smpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, stpUsuario, glbPlataforma)
        Next

    End Sub

End Class
