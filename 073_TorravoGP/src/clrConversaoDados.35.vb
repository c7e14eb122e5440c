' Rebuilds the CargoSalarioFaixa table and the salary history tables of the company database,
' using Funcionario rows and a text file. Every step builds SQL text in glbSQL and runs it through
' supCreateRecordset, and the method stops at the first call that returns nonzero.
' GeraCargoSalarioFaixaGPCobol reads its outer rows into snpWork because the inner query reuses
' glbSnapShot. GeraHistoricos clears both history tables, launches gpes0005, then updates
' HistoricoSalarial from each line of cadfp2.fpg. All three methods report their progress through
' LocX and txtSequencia.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary.modVB6
Imports SULibrary.modSULIB
Imports SULibrary.SUControlador
Imports VBLibrary
Imports SUControls.SUCommandButton
Imports SUControls
Imports SUControls.SUDirListBox
Imports VBLibrary.VB6
Partial Public Class clrConversaoDados
    Inherits SUControlador



    ''' <summary>
    ''' Copies each distinct cargo and band combination used by employees into CargoSalarioFaixa,
    ''' one row per combination.
    ''' </summary>
    Private Sub GeraCargoSalarioFaixa()

        'ELIMINA O CONTEUDO DA TABELA CargoSalarioFaixa
        '----------------------------------------------
        glbSQL = "Delete * from CargoSalarioFaixa"
        ' Clearing first keeps a rerun from doubling the rows. If the delete fails, nothing else
        ' runs.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) <> 0 Then Exit Sub

        'VERIFICA OS CARGOS CADASTRADOS NA TABELA Funcionario
        '----------------------------------------------------
        glbSQL = "select cdCargo,nrNivelCargo,cdEstruturaSalarial,cdGrupoFaixaSalarial,nrSequenciaFaixa from Funcionario"
        ' Employees with a zero structure, group or sequence are left out.
        glbSQL = glbSQL & " where cdEstruturaSalarial > 0 "
        glbSQL = glbSQL & " and cdGrupoFaixaSalarial > 0 "
        glbSQL = glbSQL & " and nrSequenciaFaixa > 0 "
        ' The group by makes each combination distinct, so no insert below repeats another.
        glbSQL = glbSQL & " group by cdCargo,nrNivelCargo,cdEstruturaSalarial,cdGrupoFaixaSalarial,nrSequenciaFaixa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) <> 0 Then Exit Sub

        LocX = 0
        Do While Not glbSnapShot.EOF

            LocX += 1
            ' RecordCount gives the total shown, for example "Seq. 3 de 40".
            txtSequencia.Text = "Seq. " & LocX & " de " & glbSnapShot.RecordCount

            'INSERE OS CARGOS DA EMPRESA NA TABELA CargoSalarioFaixa
            '-------------------------------------------------------
            glbSQL = "Insert into CargoSalarioFaixa (cdCargo,nrNivelCargo,cdEstruturaSalarial,cdGrupoFaixaSalarial,nrSequenciaFaixa,dsNivelCargo) values ("
            ' Values are concatenated without quotes, so these columns are read as numbers.
            glbSQL = glbSQL & glbSnapShot("cdCargo").Value & ","
            glbSQL = glbSQL & glbSnapShot("nrNivelCargo").Value & ","
            glbSQL = glbSQL & glbSnapShot("cdEstruturaSalarial").Value & ","
            glbSQL = glbSQL & glbSnapShot("cdGrupoFaixaSalarial").Value & ","
            glbSQL = glbSQL & glbSnapShot("nrSequenciaFaixa").Value & ","
            ' The description is built from the level, so level 3 gives 'Nível 3'.
            glbSQL = glbSQL & "'" & "Nível " & glbSnapShot("nrNivelCargo").Value & "')"
            ' A failure here stops the loop and leaves the rows already inserted in the table.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) <> 0 Then Exit Sub

            glbsnapshot.MoveNext()
        Loop
        glbsnapshot.Close()

    End Sub


    ''' <summary>
    ''' Fills CargoSalarioFaixa with every band sequence of each employee's structure and group,
    ''' with a zero level and a blank description.
    ''' </summary>
    Private Sub GeraCargoSalarioFaixaGPCobol()

        'VERIFICA A MAIOR FAIXA SALARIAL USADA NO GPCobol
        '------------------------------------------------
        glbSQL = "Select * from SalarioEstruturaNivel"
        glbSQL = glbSQL & " order by cdNivelSalarial desc"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) <> 0 Then Exit Sub

        Dim X As Integer

        If Not glbsnapshot.EOF Then
            X = CType(glbsnapshot("cdNivelSalarial").Value, Short)
        End If
        glbsnapshot.Close()


        'ELIMINA O CONTEUDO DA TABELA CargoSalarioFaixa
        '----------------------------------------------
        glbSQL = "Delete * from CargoSalarioFaixa"
        ' Runs only after the SalarioEstruturaNivel read succeeded.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) <> 0 Then Exit Sub


        'REALIZA LEITURA NA TABELA Funcionario
        '-------------------------------------
        glbSQL = "select cdCargo,nrNivelCargo,cdFaixaSalarial,Funcionario.cdEstruturaSalarial,Funcionario.cdGrupoFaixaSalarial,Funcionario.nrSequenciaFaixa from Funcionario,SalarioFaixa"
        glbSQL = glbSQL & " where Funcionario.cdEstruturaSalarial > 0 "
        glbSQL = glbSQL & " and Funcionario.cdGrupoFaixaSalarial > 0 "
        glbSQL = glbSQL & " and Funcionario.nrSequenciaFaixa > 0 "
        'Confere a faixa do SalarioFaixa com a do Funcionario
        glbSQL = glbSQL & " and SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial"
        ' This join keeps only employees whose structure, group and sequence match an existing
        ' SalarioFaixa row.
        glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial "
        glbSQL = glbSQL & " and SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa "
        glbSQL = glbSQL & " group by cdCargo,nrNivelCargo,cdFaixaSalarial,Funcionario.cdEstruturaSalarial,Funcionario.cdGrupoFaixaSalarial,Funcionario.nrSequenciaFaixa"
        ' Passing snpWork keeps the outer rows apart from glbSnapShot, which the inner query below
        ' overwrites.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) <> 0 Then Exit Sub

        LocX = 0
        Do While Not snpWork.EOF

            LocX += 1
            txtSequencia.Text = "Seq. " & LocX & " de " & snpWork.RecordCount

            'LE TABELA DE FAIXA SALARIAL
            '---------------------------
            glbSQL = "Select * from SalarioFaixa"
            ' The inner query does not filter on sequence, so it returns every SalarioFaixa row of
            ' the employee's structure and group.
            glbSQL = glbSQL & " where cdEstruturaSalarial =" & snpWork("cdEstruturaSalarial").Value
            glbSQL = glbSQL & "   and cdGrupoFaixaSalarial =" & snpWork("cdGrupoFaixaSalarial").Value
            glbSQL = glbSQL & "   and cdGrupoFaixaSalarial =" & snpWork("cdGrupoFaixaSalarial").Value
            ' The not exists test uses the outer row's values, not the inner row's, so it is all
            ' or nothing. Example: cargo 10 in structure 1, group 2, sequence 3, where the group
            ' has sequences 1 to 5, inserts five rows the first time. A later outer row for cargo
            ' 10 with sequence 4 then finds a row and inserts none.
            glbSQL = glbSQL & " and not exists(Select cdGrupoFaixaSalarial from CargoSalarioFaixa"
            glbSQL = glbSQL & "         where cdCargo =" & snpWork("cdCargo").Value
            glbSQL = glbSQL & "           and cdEstruturaSalarial =" & snpWork("cdEstruturaSalarial").Value
            glbSQL = glbSQL & "           and cdGrupoFaixaSalarial =" & snpWork("cdGrupoFaixaSalarial").Value
            glbSQL = glbSQL & "           and nrSequenciaFaixa =" & snpWork("nrSequenciaFaixa").Value & ")"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) <> 0 Then Exit Sub

            Do While Not glbSnapShot.EOF

                'INSERE OS CARGOS DA EMPRESA NA TABELA CargoSalarioFaixa
                '-------------------------------------------------------
                glbSQL = "Insert into CargoSalarioFaixa (cdCargo,nrNivelCargo,cdEstruturaSalarial,cdGrupoFaixaSalarial,nrSequenciaFaixa,dsNivelCargo) values ("
                glbSQL = glbSQL & snpWork("cdCargo").Value & ","
                ' The level is always written as 0 and the description as a single space.
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & glbSnapShot("cdEstruturaSalarial").Value & ","
                glbSQL = glbSQL & glbSnapShot("cdGrupoFaixaSalarial").Value & ","
                glbSQL = glbSQL & glbSnapShot("nrSequenciaFaixa").Value & ","
                glbSQL = glbSQL & "' ')"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) <> 0 Then Exit Sub

                glbsnapshot.MoveNext()

            Loop
            ' The inner recordset is closed after each outer row so the next query can reuse
            ' glbSnapShot.
            glbsnapshot.Close()

            snpWork.MoveNext()

        Loop

        snpWork.Close()


    End Sub

    ''' <summary>
    ''' Clears the history tables, runs the external gpes0005 program, then sets dtValidade from the
    ''' financial file.
    ''' </summary>
    Private Sub GeraHistoricos()

        'GERA OS HISTóricos SALARIAIS DA EMPRESA
        '---------------------------------------

        Dim snpUsuario As DAORecordset
        Dim intRetorno As Short

        'ELIMINA O CONTEUDO DA TABELA HistoricoCargo
        '-------------------------------------------
        glbSQL = "Delete * from HistoricoCargo"
        ' Both history tables are emptied before anything else, so a later failure leaves them
        ' empty.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) <> 0 Then Exit Sub

        'ELIMINAR CONTEUDO TABELA HistoricoSalarial
        '------------------------------------------
        glbSQL = "Delete * from HistoricoSalarial"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) <> 0 Then Exit Sub

        ' The user name and password come from the main database (glbDatabase), not from the
        ' company database.
        glbSQL = "SELECT NmUsuario, DsSenha FROM USUARIO WHERE CdUsuario = " & VB6Methods.Str6(glbCdUsuario)

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpUsuario) <> 0 Then Exit Sub

        ' Resume Next lets the shell failure be checked through Err.Number instead of jumping to a
        ' handler.
        On Error Resume Next
        Err.Number = 0
        ' The arguments are joined with "@". Mid from position 18 keeps the window caption from
        ' its 18th character on.
        intRetorno = supExecutaShell(VB6Methods.App6.Path & "\gpes0005 " & snpUsuario("NmUsuario").Value & "@" & snpUsuario("DsSenha").Value & "@" & glbCdEmpresa & "@" & "GP - " & "@" & " Geração Históricos - " & Mid(mdiPrincipal.Caption, 18) & "@" & mdiPrincipal.hWnd, vbNormalFocus)
        ' Error 53 is the runtime's file-not-found error, raised when the executable is missing.
        If Err.Number = 53 Then
            supSMsgBox("Programa gpes0005.exe não encontrado.", 16)
            Exit Sub
        End If

        ' From here on, errors go to Trata_Erro.
        On Error GoTo Trata_Erro

        'LER O ARQUIVO FICHA FINANCEIRA
        '------------------------------
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\cadfp2.fpg"

        ' File number 1 is used by every read and close below.
        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        LocX = 0
        ' An empty file skips the reading, but the file is still closed.
        If FileLen(locArquivotxt) > 0 Then
            'LER PRIMEIRO REGISTRO (LIXO: NOME DA EMPRESA)
            '--------------------------------------------
            locLinha = VB6FileMethods.FileLineInput6(1)

            Do While Not VB6FileMethods.EOF6(1)

                locLinha = VB6FileMethods.FileLineInput6(1)
                LocX += 1

                ' DoEvents lets the form repaint the counter during a long file.
                VB6Methods.DoEvents6()

                txtSequencia.Text = VB6Methods.Format6(LocX, "######", 0, 0)

                ' Characters 1364 to 1369 hold month and year. For example "032020" formats to
                ' "03/2020" and becomes "01/03/2020". Lines whose text does not give a valid date
                ' are skipped.
                If VB6Methods.IsDate6("01/" & VB6Methods.Format6(Mid(locLinha, 1364, 6), "00/0000", 0, 0)) Then

                    'COMANDO DE ALTERACAO
                    '--------------------
                    glbSQL = "update HistoricoSalarial"
                    ' The date is rewritten month first inside # delimiters for the SQL date
                    ' literal.
                    glbSQL = glbSQL & " set dtValidade = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Mid(locLinha, 1364, 6), "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    ' The fixed positions give the key fields: characters 1 to 7 are the
                    ' registration number, 23 to 24 the contract and 212 to 215 the cargo. Val
                    ' turns them into numbers.
                    glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                    glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locLinha, 23, 2))
                    ' Only the history row for the reference date glbDtRef that is not simulated
                    ' is changed.
                    glbSQL = glbSQL & " and dtHistorico =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdCargo =" & Val(Mid(locLinha, 212, 4))
                    glbSQL = glbSQL & " and inSimulado = 0"

                    ' A failed update exits without closing file 1.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) <> 0 Then Exit Sub

                    'Guardar maior data de Competencia
                    If VB6Methods.Format6(glbDtRef, "YYYYMM", 0, 0) > VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then locdtCompetencia_Maior = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)


                End If

            Loop
        End If
        VB6FileMethods.FileClose6(1)

        ' Reached only after the whole file has been read and closed.
        MostraMensagemTempoExecucao()

        Exit Sub

Trata_Erro:

        ' The result of supVerificaErro picks the recovery step.
        Select Case supVerificaErro(Err)

            Case 1
                ' Result 1 retries the statement that failed.
                Resume
            Case 2
                ' Result 2 clears the form, then falls through to the Resume below.
                zzzLimpaForm()
        End Select
        ' Any other result also retries the statement that failed.
        Resume

        Err.Number = 0

    End Sub
End Class
