' Narrows the current user's temporary employee selection (TMPSELECAOMATRICULA) against a stored
' filter, using the per-filter results cached in FiltroResultado. It first deletes rows already
' cached as failing. It then reads the remaining selected employees joined with Pessoa and
' Funcionario, leaving out those cached as passing. Each record read is either kept, deleted
' outright, or loaded with CarregaSnapshot and checked by ValidaFiltro, and the outcome is written
' back through FiltroResultadoAtualiza. When AtualizaFiltro is 2 the cache is neither read nor
' written, and every selected record is re-evaluated.
Imports GP.Dominio
Imports GP.DAO
Imports VBLibrary
Imports SULibrary

Imports GP.Extensoes

Partial Public Module modFILTRO

    ''' <summary>
    ''' Rows are scoped to the current user by the glbCdUsuario and glbNrUsuario pair. The routine
    ''' works through the module-level locSqlFiltro and ArraySnapshot(0).
    ''' </summary>
    Public Sub AplicaFiltroSelecaoContinua(ByVal PDataRef As Object, ByVal dadosSelecaoFuncionario As Seleciona)

        Dim intFiltroValido As Short
        Dim douAux As Double

        Dim stSql As String = ""

        ' Outside mode 2, employees whose cached result for this filter is 0 are dropped up front,
        ' so they are never loaded into the loop.
        If dadosSelecaoFuncionario.AtualizaFiltro <> 2 Then
            'Elimina dados da tabela temporária para o usuário
            stSql = "Delete From TMPSELECAOMATRICULA"
            stSql = stSql & " Where cdUsuario = " & glbCdUsuario
            stSql = stSql & " and nrUsuario = " & glbNrUsuario
            stSql = stSql & " and cdMatricula in"
            stSql = stSql & " (Select cdMatricula from FiltroResultado"
            stSql = stSql & " where inResultado = 0"
            stSql = stSql & " and cdFiltro = " & dadosSelecaoFuncionario.cdFiltro
            ' For glbPlataforma 2 and 1 only cache rows whose dsFiltro contains no percent sign
            ' count, tested with LIKE on a bracketed literal or with instr. Platform 3 uses its
            ' own instr test, and any other value adds no clause.
            Select Case glbPlataforma
                Case 2
                    stSql = stSql & " and dsfiltro not like '%[%]%'"
                Case 1
                    stSql = stSql & " and instr(1,dsFiltro,'%',1)=0"
                Case 3
                    stSql = stSql & " and instr(dsFiltro,'I',1)=0"
            End Select
            ' The correlated match on both cdMatricula and sqContrato ties the subquery to the
            ' outer row, so only the contract cached as 0 is deleted.
            stSql = stSql & " and (TMPSELECAOMATRICULA.cdMatricula = FiltroResultado.cdMatricula"
            stSql = stSql & " and TMPSELECAOMATRICULA.sqContrato = FiltroResultado.sqContrato))"

            If Not supCreateRecordset(stSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
        End If

        ' The aliases Matricula, Contrato, Pessoa and Cargo give the loop fixed column names,
        ' since Pessoa.* and Funcionario.* both include cdPessoa.
        locSqlFiltro = "Select Pessoa.*, Funcionario.*, Pessoa.cdPessoa as Pessoa"
        locSqlFiltro = locSqlFiltro & ", Funcionario.cdMatricula as matricula"
        locSqlFiltro = locSqlFiltro & ", Funcionario.sqContrato as contrato"
        locSqlFiltro = locSqlFiltro & ", Funcionario.cdCargo as Cargo"
        locSqlFiltro = locSqlFiltro & " from Pessoa,Funcionario,TMPSELECAOMATRICULA "
        locSqlFiltro = locSqlFiltro & " Where cdUsuario = " & glbCdUsuario
        locSqlFiltro = locSqlFiltro & " and nrUsuario = " & glbNrUsuario
        locSqlFiltro = locSqlFiltro & " and Pessoa.cdPessoa = funcionario.cdPessoa"
        locSqlFiltro = locSqlFiltro & " and (Funcionario.cdMatricula = TMPSELECAOMATRICULA.cdMatricula"
        locSqlFiltro = locSqlFiltro & " and Funcionario.sqContrato = TMPSELECAOMATRICULA.sqContrato)"
        ' Outside mode 2, registrations cached as passing (-1) are left out. NOT IN compares
        ' cdMatricula alone, so a pass on one contract hides every contract with that
        ' registration.
        If dadosSelecaoFuncionario.AtualizaFiltro <> 2 Then
            locSqlFiltro = locSqlFiltro & " and Funcionario.cdMatricula not in"
            locSqlFiltro = locSqlFiltro & " (Select TMPSELECAOMATRICULA.cdMatricula"
            locSqlFiltro = locSqlFiltro & " from FiltroResultado, TMPSELECAOMATRICULA"
            locSqlFiltro = locSqlFiltro & " where FiltroResultado.inResultado = -1"
            ' Same per-platform dsFiltro restriction as in the delete above.
            Select Case glbPlataforma
                Case 2
                    locSqlFiltro = locSqlFiltro & " and dsfiltro not like '%[%]%'"
                Case 1
                    locSqlFiltro = locSqlFiltro & " and instr(1,dsFiltro,'%',1)=0"
                Case 3
                    locSqlFiltro = locSqlFiltro & " and instr(dsFiltro,'I',1)=0"
            End Select
            locSqlFiltro = locSqlFiltro & " and cdFiltro = " & dadosSelecaoFuncionario.cdFiltro
            locSqlFiltro = locSqlFiltro & " and (TMPSELECAOMATRICULA.cdMatricula = FiltroResultado.cdMatricula"
            locSqlFiltro = locSqlFiltro & " and TMPSELECAOMATRICULA.sqContrato = FiltroResultado.sqContrato))"
        End If

        ' Applying Not to the result and comparing with 0 enters the block when supCreateRecordset
        ' returns True. From here locSqlFiltro is reused for single-row deletes while the rows
        ' stay in ArraySnapshot(0).
        If (Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ArraySnapshot(0))) = 0 Then

            If Not ArraySnapshot(0).EOF Then
                douAux = 0
                Do Until ArraySnapshot(0).EOF

                    VB6Methods.DoEvents6()

                    ' Checked right after DoEvents, so a cancel stops the loop before the next
                    ' record; rows not yet visited stay selected.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If

                    ' douAux counts visited records for the progress text, e.g. the third record
                    ' of a 120-row set shows "3 de 120".
                    douAux = douAux + 1
                    InstanciaProgressoAtualiza("Aplica Filtro", douAux & " de " & ArraySnapshot(0).RecordCount, "", "", 0)

                    'Verifica bascula de todo para ver se está mantido no filtro
                    If dadosSelecaoFuncionario.AtualizaFiltro = 2 Then
                        intFiltroValido = 2
                    Else
                        ' The returned value chooses the path below: -1 keeps the row unchanged, 2
                        ' sends it to full evaluation, and any other value deletes it.
                        intFiltroValido = FiltroResultadoVerifica(ArraySnapshot(0).Fields("Matricula").Value, ArraySnapshot(0).Fields("Contrato").Value, dadosSelecaoFuncionario.cdFiltro, False)
                    End If

                    If intFiltroValido <> -1 Then

                        If intFiltroValido = 2 Then
                            ' The record is loaded for ValidaFiltro. If glbArrayFiltro has no
                            ' entry above index 0, or its first campo1 is empty, nothing is
                            ' validated and the row stays selected.
                            Call CarregaSnapshot(-1, 0, dadosSelecaoFuncionario)

                            If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) > 0 Then
                                If glbArrayFiltro(1).campo1 <> "" Then
                                    'Critica pesquisa e verifica se o funcionario satifaz o filtro
                                    If Not ValidaFiltro(0, dadosSelecaoFuncionario) Then
                                        ' A failing record loses only its own user, registration
                                        ' and contract row.
                                        locSqlFiltro = "DELETE from TMPSELECAOMATRICULA "
                                        locSqlFiltro = locSqlFiltro & " Where cdUsuario = " & glbCdUsuario
                                        locSqlFiltro = locSqlFiltro & " and nrUsuario = " & glbNrUsuario
                                        locSqlFiltro = locSqlFiltro & " and cdMatricula = " & ArraySnapshot(0).Fields("Matricula").Value
                                        locSqlFiltro = locSqlFiltro & " and sqContrato = " & ArraySnapshot(0).Fields("Contrato").Value

                                        If Not supCreateRecordset(locSqlFiltro, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                        End If

                                        ' Stores the failing outcome for this filter along with
                                        ' locFiltroSubstitui. In mode 2 the cache is left
                                        ' untouched.
                                        If dadosSelecaoFuncionario.AtualizaFiltro <> 2 Then
                                            Call FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value, ArraySnapshot(0).Fields("Contrato").Value, dadosSelecaoFuncionario.cdFiltro, False, locFiltroSubstitui)
                                        End If
                                    Else
                                        ' Stores the passing outcome the same way, again only
                                        ' outside mode 2.
                                        If dadosSelecaoFuncionario.AtualizaFiltro <> 2 Then
                                            Call FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value, ArraySnapshot(0).Fields("Contrato").Value, dadosSelecaoFuncionario.cdFiltro, True, locFiltroSubstitui)
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' A verify result other than -1 or 2 removes the row without running
                            ' ValidaFiltro.
                            locSqlFiltro = "DELETE from TMPSELECAOMATRICULA "
                            locSqlFiltro = locSqlFiltro & " Where cdUsuario = " & glbCdUsuario
                            locSqlFiltro = locSqlFiltro & " and nrUsuario = " & glbNrUsuario
                            locSqlFiltro = locSqlFiltro & " and cdMatricula = " & ArraySnapshot(0).Fields("Matricula").Value
                            locSqlFiltro = locSqlFiltro & " and sqContrato = " & ArraySnapshot(0).Fields("Contrato").Value

                            If Not supCreateRecordset(locSqlFiltro, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                            End If
                        End If

                    End If

                    ' FiltroResultado handling for this record is done before the cursor moves.
                    ' FechaSnapshot then runs after every record, including those never loaded by
                    ' CarregaSnapshot.
                    ArraySnapshot(0).MoveNext()
                    Call FechaSnapshot()
                Loop
                ' Runs once the loop ends, whether it finished or was cancelled.
                ArraySnapshot(0).Close()
            End If
        End If

    End Sub

End Module
