' Saves and deletes one employee's transport-line rows (FuncionarioLinha) for the matricula in
' glfcdMatricula and the contract typed in mskSqContrato, and keeps the card number on the
' Funcionario row. Both button handlers reload the current rows into the shared
' snpFuncionarioLinha recordset, check authorization, and open a transaction. They then delete
' each row by its full key, and Grava re-inserts the rows from the glfTarifa grid array.
' Terminated employees, detected by a non-empty glcDtRescisao, are limited: deletion is refused
' when they have movement, and saving may only zero the card. Each handler resets the mouse
' pointer in its Finally block.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports GP.Comum.modPrincipal
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Information
Imports SULibrary.clrGrid
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6.DateAndTime

Partial Public Class clrFuncionarioLinha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Set to True in Grava each time an insert statement is built for a grid row.
    ''' </summary>
    Dim glfAviso As Object

    ''' <summary>
    ''' Deletes every FuncionarioLinha row for the current matricula and contract after a Yes/No
    ''' prompt. When transport movement exists, the prompt also covers that movement, and
    ''' ExcluiMovtoTransporte runs after the line deletes. Result-filter entries with code 39 are
    ''' then removed.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim SQL As String
        Try
            'Check for demit
            If (glcDtRescisao <> vbNullString) AndAlso (VB6Methods.CDate6(glcDtRescisao) < VB6Methods.CDate6(glbDtRef)) AndAlso (ProcuranoMovimento(glfcdMatricula) = True) Then
                Call supSMsgBox("Exclusão não permitida para Funcionário demitido e com movimento.", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            ' Nothing happens, including the filter cleanup, when the recordset loaded for the
            ' screen has no rows.
            If Not snpFuncionarioLinha.EOF Then
                ' The two branches run the same delete loop. Only this one warns about movement
                ' and calls ExcluiMovtoTransporte.
                If (ProcuranoMovimento(glfcdMatricula) = True) Then
                    If supFMsgBox("Existe movimento Transporte cadastrado neste Funcionário. Confirma a exclusão de todas as Linhas deste Funcionário e movimento de transporte?", vbQuestion + vbYesNo, 0) = vbYes Then
                        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
                        ' Reloads the rows instead of trusting the screen's recordset. Val turns
                        ' non-numeric text into 0, so an empty contract field queries SqContrato =
                        ' 0.
                        SQL = "SELECT * " & vbCrLf &
                                   "FROM FuncionarioLinha" & vbCrLf &
                                  "WHERE CdMatricula = " & Val(glfcdMatricula) & vbCrLf &
                                    "AND SqContrato  = " & Val(mskSqContrato.Text) & " " & vbCrLf &
                               "ORDER BY CdEmpresaTransp, CdLinhaTransp"


                        ' An Exit Sub inside the Try still runs Finally, so the hourglass set
                        ' above is reset there too.
                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionarioLinha) Then : Exit Sub : End If
                        ' Authorization is checked before supBeginTrans, so a refused user leaves
                        ' no open transaction.
                        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub : End If
                        supBeginTrans()
                        If Not snpFuncionarioLinha.EOF Then
                            snpFuncionarioLinha.MoveFirst()
                            If Not snpFuncionarioLinha.EOF Then
                                ' Each row is deleted by all five key columns read from the
                                ' recordset itself. The lotação text goes through supDuplicaAspas
                                ' before being wrapped in double quotes, while the numeric keys
                                ' are concatenated as they are.
                                Do While Not snpFuncionarioLinha.EOF
                                    SQL = "DELETE FROM FuncionarioLinha " & vbCrLf &
                                               "WHERE CdLotacao       = """ & supDuplicaAspas(snpFuncionarioLinha("cdLotacao").Value) & """" & vbCrLf &
                                                 "AND CdEmpresaTransp =   " & snpFuncionarioLinha("CdEmpresaTransp").Value & vbCrLf &
                                                 "AND CdLinhaTransp   =   " & snpFuncionarioLinha("CdLinhaTransp").Value & vbCrLf &
                                                 "AND CdMatricula     =   " & snpFuncionarioLinha("cdMatricula").Value & vbCrLf &
                                                 "AND SqContrato      =   " & snpFuncionarioLinha("sqContrato").Value

                                    ' A failed delete rolls back every delete already made in this
                                    ' transaction and leaves.
                                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : supRollback() : Exit Sub : End If
                                    snpFuncionarioLinha.MoveNext()
                                Loop
                                ' Called after all line rows are gone and before the commit below.
                                ExcluiMovtoTransporte()
                            End If
                            ' The log entry is written before the commit, so it is part of the
                            ' same unit of work when the commit succeeds.
                            Call supLogAtualizacao(sbbButtonBar.Menu, "EXC  FUNCIONARIOLINHA" & "- cdMatricula:" & glfcdMatricula)

                        End If
                        Call supCommitTrans()
                        ' The form is cleared only after the commit.
                        Call supLimpaForm(Form)

                    End If

                Else
                    ' Path with no transport movement: the same reload, authorization, delete loop
                    ' and commit, but without ExcluiMovtoTransporte.
                    If supFMsgBox("Excluir todos os lançamentos? Para excluir individualmente, utilize as teclas shift+del", vbQuestion + vbYesNo, 0) = vbYes Then
                        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
                        SQL = "SELECT * " & vbCrLf &
                                     "FROM FuncionarioLinha " & vbCrLf &
                                    "WHERE CdMatricula = " & Val(glfcdMatricula) & " " & vbCrLf &
                                      "AND SqContrato  = " & Val(mskSqContrato.Text) & " " & vbCrLf &
                                 "ORDER BY CdEmpresaTransp, CdLinhaTransp"

                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionarioLinha) Then : Exit Sub : End If
                        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub : End If
                        supBeginTrans()
                        If Not snpFuncionarioLinha.EOF Then
                            snpFuncionarioLinha.MoveFirst()
                            If Not snpFuncionarioLinha.EOF Then
                                Do While Not snpFuncionarioLinha.EOF
                                    SQL = "DELETE FROM FuncionarioLinha " & vbCrLf &
                                               "WHERE CdLotacao       = """ & supDuplicaAspas(snpFuncionarioLinha("cdLotacao").Value) & """" & vbCrLf &
                                                 "AND CdEmpresaTransp =   " & snpFuncionarioLinha("CdEmpresaTransp").Value & vbCrLf &
                                                 "AND CdLinhaTransp   =   " & snpFuncionarioLinha("CdLinhaTransp").Value & vbCrLf &
                                                 "AND CdMatricula     =   " & snpFuncionarioLinha("cdMatricula").Value & vbCrLf &
                                                 "AND SqContrato      =   " & snpFuncionarioLinha("sqContrato").Value

                                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : supRollback() : Exit Sub : End If
                                    snpFuncionarioLinha.MoveNext()
                                Loop
                            End If
                        End If
                        ' Unlike the first branch, the log and commit here sit outside the EOF
                        ' check, so the log entry is written even when the reload found no rows.
                        Call supLogAtualizacao(sbbButtonBar.Menu, "EXC  FUNCIONARIOLINHA" & "- cdMatricula:" & glfcdMatricula)
                        Call supCommitTrans()
                        Call supLimpaForm(Form)

                    End If
                End If
                'Incidencia
                DeletaFiltroResultadoCod(Val(glfcdMatricula), Val(mskSqContrato.Text), 39)
            End If

            Exit Sub

        Catch ex As Exception
            ' supTrataErro receives the VB Err object rather than ex. Finally then restores the
            ' pointer.
            supTrataErro(Err, vbNullString)

            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub


    ''' <summary>
    ''' Saves the card number and the employee's line rows. First it validates the card, then
    ''' updates it directly, then validates every grid row. Inside one transaction it deletes the
    ''' existing rows, optionally deletes calculated movement, and inserts one row per filled grid
    ''' entry.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim SQL As String
        Dim TMP As DAORecordset

        Try
            ' The uniqueness check runs only when the card differs from the value read, is
            ' positive, and the employee is not terminated. For example, read 1234 and typed 5678
            ' triggers it; typed 0 skips it.
            If (Val(glfNrCartaoLeitura) <> Val(txtnrCartao.Text)) And (Val(txtnrCartao.Text) > 0) And (glcDtRescisao = vbNullString) Then
                'Executa cursor de SQL String
                glbItemSelect = ""
                ' Only other people (a different cdPessoa) count as a conflict, so the same person
                ' under another matricula or contract may share the card.
                SQL = "SELECT cdMatricula, sqContrato " & vbCrLf &
                             "FROM Funcionario " & vbCrLf &
                            "WHERE nrCartaoValeTransp = " & Val(txtnrCartao.Text) & vbCrLf &
                              "AND (cdPessoa <> " & glfcdpessoa & ")"
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, TMP) Then : End If

                ' Builds the warning as a header followed by " - matricula/contract" for each
                ' match, e.g. "... - 100/1 - 200/2".
                If Not TMP.EOF Then
                    glbItemSelect = "Número Cartão já cadastrado para a Matrícula/Contrato"
                End If
                Do While Not TMP.EOF
                    glbItemSelect = glbItemSelect & (" - " & TMP("cdMatricula").Value & "/" & TMP("sqContrato").Value)
                    TMP.MoveNext()
                Loop
                TMP.Close()
                ' Any conflict aborts before anything is written and returns focus to the card
                ' field.
                If Trim(glbItemSelect & "") <> "" Then
                    supSMsgBox(CStr(glbItemSelect), vbOKOnly + vbExclamation)
                    supVoltaCampo(txtnrCartao)
                    Exit Sub
                End If
            End If

            ' A terminated employee may only change the card to 0. Any nonzero value stops the
            ' save.
            If (glcDtRescisao <> vbNullString) AndAlso (Val(txtnrCartao.Text) <> 0) Then
                supSMsgBox("Para demitidos só é permitido zerar o Número do Cartão.", vbOKOnly + vbExclamation)
                supVoltaCampo(txtnrCartao)
                Exit Sub
            End If

            ' This update runs before the grid validation and outside the transaction below. A
            ' later validation failure or rollback therefore does not undo the new card number.
            If Val(glfNrCartaoLeitura) <> Val(txtnrCartao.Text) Then
                SQL = "UPDATE Funcionario " & vbCrLf &
                              "SET nrCartaoValeTransp = " & Val(txtnrCartao.Text) & vbCrLf &
                            "WHERE (" & vbCrLf &
                                     "cdMatricula    = " & Val(glfcdMatricula) & vbCrLf &
                                     "AND sqContrato = " & Val(mskSqContrato.Text) & vbCrLf &
                                  ")"
                If Not supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : End If
            End If


            ' For terminated employees the save ends after the card update, and line rows are left
            ' untouched.
            If (glcDtRescisao <> vbNullString) Then
                supLimpaForm(Form)
                Exit Sub
            End If

            ' The loops start at index 1, so an upper bound of 0 means the grid has no rows to
            ' save.
            If VB6ArrayMethods.UBound6(glfTarifa, 1) = 0 Then
                Call supSMsgBox("Falta informar dados para inclusão.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(TgrTarifa)
                Exit Sub
            End If

            ' Validation pass; glfContador is a shared field, not a local. Rows whose company
            ' (campo1) reads as 0 are skipped here and in the insert loop, so they are neither
            ' checked nor saved.
            For glfContador = 1 To VB6ArrayMethods.UBound6(glfTarifa, 1)
                If Val(glfTarifa(glfContador).campo1) > 0 Then
                    ' campo2 receives what Ler_Empresa_Transp returns for the company code, and an
                    ' empty result is treated as an unregistered company.
                    glfTarifa(glfContador).campo2 = Ler_Empresa_Transp(Val(glfTarifa(glfContador).campo1))
                    If glfTarifa(glfContador).campo2 = "" Then
                        supSMsgBox("Empresa não cadastrada.", vbOKOnly + vbExclamation)
                        supVoltaCampo(TgrTarifa)
                        Exit Sub
                    End If

                    'Check Usa Cartão e Card
                    If glfInUsaCartao <> 0 Then
                        If (Val(txtnrCartao.Text) = 0) Then
                            If supFMsgBox("A empresa está utilizando cartão, mas o funcionário está com o número zerado. Prosseguir a gravação?", vbQuestion + vbYesNo, 0) <> vbYes Then
                                supVoltaCampo(txtnrCartao)
                                Exit Sub
                            End If
                        End If
                    End If

                    ' campo4 is filled from the company (campo1) and line (campo3) pair, and empty
                    ' means the line is not registered for that company.
                    glfTarifa(glfContador).campo4 = Ler_Linha_Transporte((glfTarifa(glfContador).campo1), (glfTarifa(glfContador).campo3))
                    If glfTarifa(glfContador).campo4 = "" Then
                        supSMsgBox("Linha não cadastrada.", vbOKOnly + vbExclamation)
                        supVoltaCampo(TgrTarifa)
                        Exit Sub
                    End If

                    ' campo5 to campo8 are inserted as QtResEmp, QtEmpRes, QtMensal and QtExtra.
                    ' campo14 (QtVales) is not part of this zero check.
                    If Val(glfTarifa(glfContador).campo5) = 0 And Val(glfTarifa(glfContador).campo6) = 0 And Val(glfTarifa(glfContador).campo7) = 0 And Val(glfTarifa(glfContador).campo8) = 0 Then
                        If supFMsgBox("Quantidades zeradas, confirma?", vbQuestion + vbYesNo, 0) <> vbYes Then
                            supVoltaCampo(TgrTarifa)
                            Exit Sub
                        End If
                    End If

                    ' Val reads only leading digits, so these date and occurrence checks only test
                    ' that the text starts with a nonzero number. Blank text gives 0 and is
                    ' rejected.
                    If Val(glfTarifa(glfContador).campo9) = 0 Then
                        supSMsgBox("Data inicio não informada.", vbOKOnly + vbExclamation)
                        supVoltaCampo(TgrTarifa)
                        Exit Sub
                    End If

                    If Val(glfTarifa(glfContador).campo10) = 0 Then
                        supSMsgBox("Data Fim não informada.", vbOKOnly + vbExclamation)
                        supVoltaCampo(TgrTarifa)
                        Exit Sub
                    End If

                    If Val(glfTarifa(glfContador).campo11) = 0 Then
                        supSMsgBox("Ocorrência não informada.", vbOKOnly + vbExclamation)
                        supVoltaCampo(TgrTarifa)
                        Exit Sub
                    End If

                    ' The suspended flag must be exactly "N" or "S" with no trimming here, while
                    ' the insert below compares a trimmed value.
                    If glfTarifa(glfContador).campo12 <> "N" And glfTarifa(glfContador).campo12 <> "S" Then
                        supSMsgBox("Indicador de Suspenso não informada.", vbOKOnly + vbExclamation)
                        supVoltaCampo(TgrTarifa)
                        Exit Sub
                    End If

                End If

            Next

            ' glfTeste becomes the cdLotacao value for every inserted row: the lotação without its
            ' mask when glfInQuebraVale is set, otherwise a single space.
            If glfInQuebraVale Then
                glfTeste = supTiraMascara(glfCdLotacao, glfRetorno)
            Else
                glfTeste = Space(1)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Atualiza Funcionario Linha
            SQL = "SELECT * " & vbCrLf &
                         "FROM FuncionarioLinha " & vbCrLf &
                        "WHERE CdMatricula = " & Val(glfcdMatricula) & vbCrLf &
                          "AND SqContrato  = " & Val(mskSqContrato.Text) & " " & vbCrLf &
                     "ORDER BY CdEmpresaTransp, CdLinhaTransp"


            ' All three recordsets are loaded before the authorization check, and a failed load
            ' exits before any transaction starts.
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionarioLinha) Then : Exit Sub : End If

            'Atualiza Funcionario
            SQL = "SELECT * " & vbCrLf &
                         "FROM Funcionario " & vbCrLf &
                        "WHERE CdMatricula = " & Val(glfcdMatricula) & " " & vbCrLf &
                          "AND SqContrato  = " & Val(mskSqContrato.Text)

            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionario) Then : Exit Sub : End If

            'Delete Movimento quando transferida empresa e linha no mes do movimento porem que ainda nao calculou
            SQL = "SELECT * " & vbCrLf &
                         "FROM MovimentoTransporte " & vbCrLf &
                        "WHERE CdMatricula = " & Val(glfcdMatricula) & vbCrLf &
                          "AND SqContrato  = " & Val(mskSqContrato.Text)
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimentoTransporte) Then : Exit Sub : End If

            ' Authorization comes after the loads but before supBeginTrans, so refusal needs no
            ' rollback.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub : End If
            ' Any exception inside the transaction is rolled back here and rethrown to the outer
            ' handler, which reports it.
            Try
                supBeginTrans()
                'Deleta todos os filtros relacionados ao resultado
                DeletaFiltroResultadoCod(Val(glfcdMatricula), Val(mskSqContrato.Text), 39)
                If Not snpFuncionarioLinha.EOF Then
                    snpFuncionarioLinha.MoveFirst()
                    If Not snpFuncionarioLinha.EOF Then
                        ' Every existing row is deleted, not only the changed ones. The grid is
                        ' then re-inserted in full, so the grid becomes the complete new set of
                        ' lines.
                        Do While Not snpFuncionarioLinha.EOF
                            SQL = "DELETE FROM FuncionarioLinha " & vbCrLf &
                                       "WHERE CdLotacao       =  """ & supDuplicaAspas(snpFuncionarioLinha("cdLotacao").Value) & """" & vbCrLf &
                                         "AND CdEmpresaTransp =    " & snpFuncionarioLinha("CdEmpresaTransp").Value & vbCrLf &
                                         "AND CdLinhaTransp   =    " & snpFuncionarioLinha("CdLinhaTransp").Value & vbCrLf &
                                         "AND CdMatricula     =    " & snpFuncionarioLinha("cdMatricula").Value & vbCrLf &
                                         "AND SqContrato      =    " & snpFuncionarioLinha("sqContrato").Value

                            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : supRollback() : Exit Sub : End If


                            ' For each deleted row, movement already calculated on glbDtRef for
                            ' that company and line lets the user choose to remove it. Answering
                            ' No keeps the movement but still deletes the line.
                            If ProcuraNoMovto(glbDtRef, snpFuncionarioLinha("CdEmpresaTransp").Value, snpFuncionarioLinha("CdLinhaTransp").Value, snpFuncionarioLinha("cdMatricula").Value, snpFuncionarioLinha("sqContrato").Value) = True Then
                                If supFMsgBox("Existe movimento Transporte Calculado na Data Referência, os dados foram alterados. Confirma a exclusão deste movimento de transporte?", vbQuestion + vbYesNo, 0) = vbYes Then
                                    ' The #...# literal is written month-first (mm/dd/yyyy). Every
                                    ' period on or after the reference date is deleted, not only
                                    ' the reference period itself.
                                    SQL = "DELETE FROM MovimentoTransporte " & vbCrLf &
                                               "WHERE MovimentoTransporte.DtRefPeriodo    >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf &
                                                 "AND MovimentoTransporte.CdEmpresaTransp =   " & snpFuncionarioLinha("CdEmpresaTransp").Value & vbCrLf &
                                                 "AND MovimentoTransporte.CdLinhaTransp   =   " & snpFuncionarioLinha("CdLinhaTransp").Value & vbCrLf &
                                                 "AND MovimentoTransporte.CdMatricula     =   " & Val(snpFuncionarioLinha("cdMatricula").Value) & vbCrLf &
                                                 "AND MovimentoTransporte.SqContrato      =   " & snpFuncionarioLinha("sqContrato").Value

                                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : supRollback() : Exit Sub : End If

                                End If
                            End If
                            snpFuncionarioLinha.MoveNext()

                        Loop
                    End If
                End If
                ' Insert pass over the same rows that passed validation (campo1 > 0). Columns map
                ' as campo1 company, campo3 line, campo5/6/14/7/8 quantities, campo9/10 validity
                ' dates, campo11 occurrence, and campo12 the suspended flag.
                For glfContador = 1 To VB6ArrayMethods.UBound6(glfTarifa, 1)

                    If Val(glfTarifa(glfContador).campo1) > 0 Then

                        SQL = "INSERT INTO FuncionarioLinha " & vbCrLf &
                                            "( " & vbCrLf &
                                               "CdMatricula, " & vbCrLf &
                                               "sqContrato, " & vbCrLf &
                                               "cdLotacao, " & vbCrLf &
                                               "CdEmpresaTransp, " & vbCrLf &
                                               "cdLinhaTransp, " & vbCrLf &
                                               "QtResEmp, " & vbCrLf &
                                               "QtEmpRes, " & vbCrLf &
                                               "QtVales, " & vbCrLf &
                                               "QtMensal, " & vbCrLf &
                                               "QtExtra, " & vbCrLf &
                                               "dtInicioValidade, " & vbCrLf &
                                               "DtFinalValidade, " & vbCrLf &
                                               "NrOcorrencia, " & vbCrLf &
                                               "inSuspenso, " & vbCrLf &
                                               "DtFimSuspenso" & vbCrLf &
                                            ") " & vbCrLf &
                                       "VALUES " & vbCrLf &
                                            "( " & vbCrLf &
                                               Val(glfcdMatricula) & vbCrLf &
                                               ", " & Val(mskSqContrato.Text) & vbCrLf &
                                               ", " & If(glfTeste <> "", CStr("""" & supDuplicaAspas(glfTeste) & """"), CStr("""" & supDuplicaAspas(" ") & """")) & " " & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo1) & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo3) & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo5) & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo6) & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo14) & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo7) & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo8) & vbCrLf &
                                               ", #" & VB6Methods.Format6(glfTarifa(glfContador).campo9, "mm/dd/yyyy", 0, 0) & "# " & vbCrLf &
                                               ", #" & VB6Methods.Format6(glfTarifa(glfContador).campo10, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf &
                                               ",  " & Val(glfTarifa(glfContador).campo11) & "  " & vbCrLf &
                                               ", """ & supDuplicaAspas(CStr(glfTarifa(glfContador).campo12)) & """"
                        ' DtFimSuspenso is filled only for suspended rows whose campo13 is a valid
                        ' date. Every other case stores NULL.
                        If Trim(glfTarifa(glfContador).campo12) = "S" Then
                            SQL = SQL & "    , " & If(VB6Methods.IsDate6(glfTarifa(glfContador).campo13) = False, "Null", CStr("#" & VB6Methods.Format6(glfTarifa(glfContador).campo13, "mm/dd/yyyy", 0, 0) & "#"))
                        Else
                            SQL = SQL & "    , NULL"
                        End If
                        glfAviso = True
                        SQL = SQL & "    )"

                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : Exit Sub : End If

                    End If

                Next

                ' StatusLog selects whether the log records an alteration (ALT) or an inclusion
                ' (INC).
                Call supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog, "ALT", "INC") & "  FUNCIONARIOLINHA" & "- cdMatricula:" & glfcdMatricula)
                Call supCommitTrans()

            Catch exTrans As Exception
                Call supRollback()
                Throw
            End Try

            ' Reached only after a successful commit. Earlier validation exits leave the form as
            ' typed so the user can correct it.
            Call supLimpaForm(Form)
            Exit Sub
        Catch ex As Exception
            ' Also receives exceptions rethrown by the inner handler after its rollback.
            Call supTrataErro(Err, vbNullString)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub


End Class
