' Rebuilds organogram 1 from organogram 99 in the company database, and reloads vacation periods
' from a fixed-width text file, showing progress in txtSequencia. GeraOrganograma01 copies the
' Lotacao, Organograma and Nivel rows through a temporary work table, then rebuilds Local and
' LocalContabil from the deepest lotação level. GeraPeriodoFerias reads text channel 1, which must
' already be open. For each matching employee it clears the acquisition and concession periods,
' then passes the line's keys to GravaFerias. Both methods send every SQL statement through
' supCreateRecordset in glbSQL, and results come back in glbSnapShot or snpWork, so each query is
' read and closed before the next one reuses them.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileSystem
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador
#Region "Declaração de variáveis"

#End Region


    ''' <summary>
    ''' Replaces organogram 1 with a copy of organogram 99 across Lotacao, Organograma and Nivel,
    ''' then regenerates the local tables.
    ''' </summary>
    Private Sub GeraOrganograma01()
        Dim LocWork As String = ""
        ' Organogram 99 is the source, so if Lotacao has no rows for it the method ends without
        ' touching organogram 1.
        glbSQL = "Select * from Lotacao where cdOrganograma = 99 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_ESTATICO, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Sub
        End If
        glbSnapShot.Close()

        ' The deepest level comes from organogram 99 when LocExcluiFuncionarios is set, otherwise
        ' from the current organogram 1 before it is deleted below. A null MAX, from no matching
        ' rows, becomes 0, so the later nrNivel filters then use level 0.
        glbSQL = "select max(nrNivel) as MaiorNivel from Lotacao"
        If LocExcluiFuncionarios Then
            glbSQL = glbSQL & " where cdOrganograma = 99"
        Else
            glbSQL = glbSQL & " where cdOrganograma = 1"
        End If

        If Not (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_ESTATICO, glbPlataforma)) Then Exit Sub
        If Not glbSnapShot.EOF Then
            LocMaiorNivelLot = CShort(If(IsNull(glbSnapShot("MaiorNivel").Value), "0", glbSnapShot("MaiorNivel").Value))
        End If
        glbSnapShot.Close()

        ' The work table name comes from VB6Methods.Timer6 padded to six digits; for example, a
        ' timer value of 3725 gives WORK003725. The same name is created and dropped three times
        ' in turn, so each Drop must succeed before the next Select into.
        LocWork = "WORK" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        ' The old organogram 1 rows are removed from all three tables before the copies go in. Any
        ' failing step exits at once, and everything already run stays in place.
        glbSQL = "Delete * from Lotacao where cdOrganograma = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Delete * from Organograma where cdOrganograma = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Delete * from Nivel where cdOrganograma = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Select * into " & LocWork & " from Lotacao where cdOrganograma = 99 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' Deepest-level lotações with no local (cdLocal = 0) are removed from the copy only, so
        ' organogram 99 keeps them.
        glbSQL = "Delete * from " & LocWork & " where nrNivel = " & CInt(LocMaiorNivelLot)
        glbSQL = glbSQL & " and cdLocal = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' The value 01 is the number 1, which matches the cdOrganograma = 1 filters used later.
        glbSQL = "Update " & LocWork & " set cdOrganograma = 01"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' Only the listed columns are carried from the work table into Lotacao.
        glbSQL = "Insert into Lotacao (cdLocalContabil, cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao)"
        glbSQL = glbSQL & " select cdLocalContabil, cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao from " & LocWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Drop Table " & LocWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' Criação tabela organograma
        glbSQL = "Select * into " & LocWork & " from Organograma where cdOrganograma = 99 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Update " & LocWork & " set cdOrganograma = 01"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' An insert with no column list relies on the work table having Organograma's column
        ' order, which Select into keeps.
        glbSQL = "Insert into Organograma"
        glbSQL = glbSQL & " select * from " & LocWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' This update covers every Organograma row, not only organogram 1.
        glbSQL = "Update Organograma set cdIndicadorFuncional = 0 WHERE cdIndicadorFuncional IS NULL "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Drop Table " & LocWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' Criação tabela nivel

        glbSQL = "Select * into " & LocWork & " from Nivel where cdOrganograma = 99 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Update " & LocWork & " set cdOrganograma = 01"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Insert into Nivel"
        glbSQL = glbSQL & " select * from " & LocWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Drop Table " & LocWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        ' Local and LocalContabil are emptied entirely and rebuilt only from organogram 1's
        ' deepest level. Because Local is empty when the query below opens, its not-in filter
        ' excludes nothing.
        glbSQL = "Delete * from Local"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "Delete * from LocalContabil"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

        glbSQL = "select * from Lotacao"
        glbSQL = glbSQL & " where cdOrganograma = 1"
        glbSQL = glbSQL & " and nrNivel =" & CInt(LocMaiorNivelLot)
        glbSQL = glbSQL & " and Lotacao.cdLocal > 0"
        glbSQL = glbSQL & " and Lotacao.cdLocal not in(Select Local.cdLocal from Local"
        glbSQL = glbSQL & " where Local.cdLocal = Lotacao.cdLocal)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_ESTATICO, glbPlataforma) Then Exit Sub

        LocX = 0
        ' Each row adds one Local row and one LocalContabil row with the same code. The short
        ' description is the first 30 characters of nmLotacao and the extended one keeps the whole
        ' name. Quotes are doubled by supDuplicaAspas and the text is wrapped in double quotes.
        Do While Not glbSnapShot.EOF = True
            LocX += 1
            ' Progress reads like "3 de 40", and DoEvents6 lets the form repaint while the loop
            ' runs.
            txtSequencia.Text = LocX & " de " & glbSnapShot.RecordCount
            VB6Methods.DoEvents6()
            glbSQL = "INSERT INTO Local ("
            glbSQL = glbSQL & "CdLocal, "
            glbSQL = glbSQL & "dsLocal, "
            glbSQL = glbSQL & "dsLocalEstendido,"
            glbSQL = glbSQL & "cdLocalDestino) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & glbSnapShot("cdlocal").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(CStr(glbSnapShot("nmLotacao").Value), 1, 30)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(CStr(glbSnapShot("nmLotacao").Value)) & """"
            glbSQL = glbSQL & ", 0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub

            glbSQL = "INSERT INTO LocalContabil ("
            glbSQL = glbSQL & "CdLocalContabil, "
            glbSQL = glbSQL & "dsLocalContabil, "
            glbSQL = glbSQL & "dsLocalContEstendido)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & glbSnapShot("cdlocal").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(CStr(glbSnapShot("nmLotacao").Value), 1, 30)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(CStr(glbSnapShot("nmLotacao").Value)) & """"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()


    End Sub
    ''' <summary>
    ''' Reads employee lines from channel 1 and, for each known employee, replaces the vacation
    ''' periods through GravaFerias.
    ''' </summary>
    Private Sub GeraPeriodoFerias()
        Dim locCodigo As Integer

        ' Only a non-empty file is processed, and the ErrFer.Rel report in LocPathDataBase gets
        ' its header on channel 2. Channel 1 is closed either way.
        If FileLen(CStr(locArquivotxt)) > 0 Then
            VB6FileMethods.FileOpen6(2, LocPathDataBase & "ErrFer.Rel", OpenMode.Output)
            VB6FileMethods.FilePrintLine6(2, "Erros Importação Tabela 24 (Arquivo tab2.fpg)")

            Do While Not VB6FileMethods.EOF6(1) = True
                VB6Methods.DoEvents6()
                locLinha = VB6FileMethods.FileLineInput6(1)
                locCodigo += 1
                txtSequencia.Text = locCodigo
                ' Fields sit at fixed positions: characters 1–7 hold the matrícula and 23–24 the
                ' contract. For example, "0001234" with "02" at position 23 gives cdMatricula =
                ' 1234 and sqContrato = 2. A line whose first seven characters are blank or not
                ' numeric gives 0 and is skipped, but it is still counted.
                If Val(Mid(locLinha, 1, 7)) <> 0 Then
                    glbSQL = "Select * from Funcionario"
                    glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                    glbSQL = glbSQL & "   and sqContrato =" & Val(Mid(locLinha, 23, 2))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_ESTATICO, glbPlataforma, snpWork) Then Exit Sub
                    ' Lines with no matching Funcionario are skipped. Existing periods are deleted
                    ' first, so GravaFerias writes onto an empty set. It receives the raw
                    ' substrings rather than the Val results, plus the employee's dtBaseAqFerias
                    ' and CdTipoFerias.
                    If snpWork.EOF = False Then
                        glbSQL = "DELETE FROM PeriodoAquisicao "
                        glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                        glbSQL = glbSQL & "   and sqContrato =" & Val(Mid(locLinha, 23, 2))
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub
                        glbSQL = "DELETE FROM PeriodoConcessao "
                        glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                        glbSQL = glbSQL & "   and sqContrato =" & Val(Mid(locLinha, 23, 2))
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DUPLICADO_DINAMICO, glbPlataforma) Then Exit Sub
                        GravaFerias(Mid(locLinha, 1, 7), Mid(locLinha, 23, 2), snpWork("dtBaseAqFerias").Value, snpWork("CdTipoFerias").Value)
                    End If
                    ' snpWork is closed only inside the non-zero branch, where it was opened.
                    snpWork.Close()
                End If
            Loop
            VB6FileMethods.FileClose6(2)
        End If
        VB6FileMethods.FileClose6(1)

    End Sub

End Class
