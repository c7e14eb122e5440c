' Deletes a person and everything tied to them, but first refuses when a contract, dependent link,
' earlier service time or external entity still points at that person. After the user confirms,
' the person's Funcionario rows are read, a transaction is opened, and each contract's change
' history and contract row are deleted. Then come the dependents, photo, pay-slip password, the
' Pessoa row, the TCEE trigger record and the addresses, with a commit at the end. Runtime errors
' jump to TrataErro, where supVerificaErro decides whether to retry or to clear the form. A
' separate method builds eSocial layout objects for an operation, and only the Incluir case loads
' any data.
Imports SULibrary

Partial Public Class clrPessoa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the parameters for locFactoryTriggerTCEE.Excluir; only its cdPessoa field is set here,
    ''' just before that call.
    ''' </summary>
    Private WithEvents locParametrosTCEE As SULibrary.clsContainer

    Public Sub sbbButtonBar_Exclui()

        Dim q As String = ""
        On Error GoTo TrataErro

        ' The checks run in this order and stop at the first hit, so only one message is shown; a
        ' non-empty BuscaDescricao result counts as an existing row.
        If BuscaDescricao("Funcionario", loccdPessoa, "cdPessoa", "cdMatricula", "") <> "" Then
            supSMsgBox("Existe Contrato Cadastrado para esta Pessoa.", vbExclamation)
        ElseIf BuscaDescricao("Dependente", loccdPessoa, "cdPessoa", "cdDependente", "") <> "" Then
            supSMsgBox("Existe Dependente Cadastrado para esta Pessoa.", vbExclamation)
        ElseIf BuscaDescricao("Dependente", loccdPessoa, "cdPessoaDependente", "cdDependente", "") <> "" Then
            ' Two lookups in a row: the first finds the owner's cdPessoa from the dependent row,
            ' and the second turns it into a name, reusing glbParametro.
            glbParametro = BuscaDescricao("Dependente", loccdPessoa, "cdPessoaDependente", "cdPessoa", "")
            glbParametro = BuscaDescricao("Pessoa", glbParametro, "cdPessoa", "NmPessoa", "")
            supSMsgBox("Esta Pessoa esta Cadastrada como Dependente e vinculado a " & glbParametro, vbExclamation)
        ElseIf BuscaDescricao("HistoricoTempoServico", loccdPessoa, "cdPessoa", "DtDe", "") <> "" Then
            supSMsgBox("Existe Tempo Anterior Cadastrado para esta Pessoa.", vbExclamation)
        ElseIf BuscaDescricao("EntidadeExterna", loccdPessoa, "cdPessoa", "nmEntidade", "") <> "" Then
            supSMsgBox("Existe Entidade Externa Cadastrado para esta Pessoa.", vbExclamation)
        Else
            If ValidaExclusaoSupervisorEstagio(loccdPessoa) Then
                If supFMsgBox("Confirma a Exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then
                    q = "SELECT CdPessoa, CdMatricula, SqContrato FROM Funcionario" & _
                        " WHERE CdPessoa = " & loccdPessoa
                    ' The contract rows are read before the transaction starts; a person with no
                    ' contracts gives an empty snapshot and the loop below is skipped.
                    If Not supCreateRecordset(q, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpFuncionario) Then
                        supRollback()
                        Exit Sub
                    End If
                    ' Permission is checked after the read but before supBeginTrans, so refusing
                    ' here deletes nothing.
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                    supBeginTrans()

                    Do While Not snpFuncionario.EOF

                        ' These fields are set first so they hold the current row when
                        ' TestaIntegridadeFuncionario runs; its outcome is read from
                        ' locErroExclusao.
                        LoccdMatricula = snpFuncionario("cdMatricula").Value
                        locSqcontrato = snpFuncionario("Sqcontrato").Value

                        Call TestaIntegridadeFuncionario()

                        If locErroExclusao = True Then
                            supSMsgBox("Não foi concluído o processo de exclusão, a Pessoa não foi excluída, tente outra vez.", vbExclamation)
                            supVoltaCampo(txtnmPessoa)
                            supRollback()
                            Exit Sub
                        End If

                        ' Rows are deleted by the pair cdMatricula and sqContrato, history before
                        ' contract. A person with two contracts goes through this twice.
                        q = "DELETE FROM HistoricoAlteracaoCadastral" & _
                            " WHERE cdMatricula = " & snpFuncionario("cdMatricula").Value
                        q = q & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

                        If Not supCreateRecordset(q, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_EXECDIRECT, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        q = "DELETE FROM Funcionario"
                        q = q & " WHERE cdMatricula =" & snpFuncionario("cdMatricula").Value
                        q = q & " AND sqContrato =" & snpFuncionario("Sqcontrato").Value

                        If Not supCreateRecordset(q, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_EXECDIRECT, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                        snpFuncionario.MoveNext()
                    Loop

                    ExcluiDependente()

                    ExcluiFotoPessoa()

                    ExcluiSenhaContraCheque()

                    ' One flag check covers the three helper calls above, and it rolls back every
                    ' delete made so far in the transaction.
                    If locErroExclusao = True Then
                        supSMsgBox("Não foi concluído o processo de exclusão, a Pessoa não foi excluída, tente outra vez.", vbExclamation)
                        supVoltaCampo(txtnmPessoa)
                        supRollback()
                        Exit Sub
                    End If

                    ' The log entry is written inside the transaction, before the Pessoa row is
                    ' removed.
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC PESSOA - Pessoa:" & loccdPessoa & " - " & txtnmPessoa.Text)

                    q = "DELETE FROM Pessoa"
                    q = q & " WHERE cdPessoa =" & loccdPessoa
                    If Not supCreateRecordset(q, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_EXECDIRECT, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Val turns the code into a number for the container field.
                    locParametrosTCEE.FieldByName("cdPessoa").Value = Val(loccdPessoa)

                    ' A False result goes through the same handler as runtime errors.
                    If locFactoryTriggerTCEE.Excluir(locParametrosTCEE) = False Then
                        GoTo TrataErro
                    End If


                    q = "DELETE FROM EnderecoPessoa"
                    q = q & " WHERE cdPessoa =" & loccdPessoa
                    If Not supCreateRecordset(q, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_EXECDIRECT, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Nothing is committed until every delete above has succeeded.
                    supCommitTrans()

                    ' The cadastral log and the filter cleanup run only after the commit.
                    Call GravaLogCadastroAtualizacao(1, "EXC", 1, loccdPessoa, "cdPessoa", txtnmPessoaAbreviado.Text, " ")

                    Call DeletaFiltroResultadoPessoa(loccdPessoa, 0)

                    snpFuncionario.Close()
                    supLimpaForm(Form)

                    supVoltaCampo(txtnmPessoa)
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                    ' The navigation recordset is closed before NavegaMonta runs again.
                    snpNavega.Close()
                    NavegaMonta()

                End If

            End If
        End If

        Exit Sub
TrataErro:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' A return of 1 resumes at the failing statement and 2 clears the form; any other value
        ' falls through to End Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Only Incluir does any work: it loads S-2200 and S-2400 data by cdpessoa, and S-2299
    ''' termination data by the qualified column Pessoa.cdpessoa. Consultar and Alterar do nothing,
    ''' and exceptions are shown through supSMsgBox.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial(ByVal Oper As CRUD, ByVal cdPessoa As Integer)

        Try

            Dim objS2200 As New clseSocialLayoutS2200
            Dim objS2400 As New clseSocialLayoutS2400
            Dim objS2299 As New clseSocialLayoutS2299

            Select Case Oper
                Case CRUD.Incluir
                    objS2200.ObtemFuncionario("cdpessoa", cdPessoa, "")
                    objS2400.ObtemFuncionario("cdpessoa", cdPessoa, "")
                    objS2299.ObtemFuncionarioComRescisao("Pessoa.cdpessoa", cdPessoa, "")
                Case CRUD.Consultar

                Case CRUD.Alterar

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try

    End Sub

End Class
