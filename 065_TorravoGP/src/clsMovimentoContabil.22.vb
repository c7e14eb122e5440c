' Builds the employee-selection condition that report and integration queries append to a query
' over the table named in PTabela. The one function first requires that an ICTipo row query and an
' Escala query can be opened, then derives first-of-month reference dates from the requested
' range. Without the 'T' filtering option it returns a self-contained AND fragment on admission,
' dismissal and functional status. With it, it fills TMPSELECAOMATRICULA with the current user's
' matching contracts, narrows them by the saved filter and local-access rules, and returns an
' EXISTS fragment against that table. Rows in TMPSELECAOMATRICULA are keyed by glbCdUsuario and
' glbNrUsuario, so each run replaces only its own user's rows.
Imports GARMETIX.GP.AcessoDados.Extensoes
Imports GP.Calculo
Imports GP.DAO
Imports GP.Dominio
Imports GP.Extensoes
Imports GP.Global
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.eSocialFila
Imports LayoutsESocial
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clsMovimentoContabil
    ''' <summary>
    ''' Returns a SQL fragment beginning with AND, meant to follow an existing WHERE over PTabela;
    ''' PTabela must be the table name used in that outer query because every column is qualified
    ''' with it. Returns Nothing when supCreateRecordset reports failure for the ICTipo or Escala
    ''' query or for the insert into TMPSELECAOMATRICULA, so callers must handle an empty result.
    ''' </summary>
    Public Function funSQLSelecao_Todos(PTabela As Object, dadosSelecaoFuncionario As Seleciona) As String
        Dim iFimArquivo As Short
        Dim sSql As String = ""

        Dim dtRef1 As String = ""
        Dim dtRef2 As String = ""

        Dim SQL_SituacaoFuncional As String

        Dim iAlterou As Short

        Dim TabelaSelecao As String
        Dim TabelaWorkFunc As String

        Dim sSqlSelecao As String

        Dim sCampos As String

        SQL_SituacaoFuncional = ""

        ' The ICTipo lookup gates the whole function: selection work happens only when
        ' supCreateRecordset succeeds. The year condition is added only when dtDe is a valid date.
        sSql = "Select * from ICTipo"
        sSql = sSql & " where cdOrganogramaContabil =" & dadosSelecaoFuncionario.cdOrganograma
        If IsDate6(dadosSelecaoFuncionario.dtDe) = True Then
            sSql = sSql & "   and nrAnoExercicio =" & Year(CDate(dadosSelecaoFuncionario.dtDe))
        End If
        If IsDate6(dadosSelecaoFuncionario.dtDe) = True Then
            sSql = sSql & "   and nrAnoExercicio =" & Year(CDate(dadosSelecaoFuncionario.dtDe))
        End If
        sSql = sSql & "   and cdTipoIntegracao = 1"
        If supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenSnapshot, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                Dim intMes As Short
                intMes = glbSnapShot("cdOrganogramaContabil").Value
            End If
            glbSnapShot.Close()
            Dim inSelecionaExceto As Short
            inSelecionaExceto = dadosSelecaoFuncionario.inSelecionaExceto
            TabelaSelecao = "WorkTab" & Format6(Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario
            TabelaWorkFunc = "WorkFunc" & Format6(Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario
            If IsDate6(dadosSelecaoFuncionario.dtDe) = True Then
                ' Reference dates are normalised to the first day of the month as dd/mm/yyyy text,
                ' e.g. any day of a month becomes "01/" plus that month and year. With no valid
                ' date glbDtRef is used as is, so in that case the value need not be a first of
                ' month.
                dtRef1 = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            Else
                dtRef1 = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

            If IsDate6(dadosSelecaoFuncionario.dtAte) = True Then
                dtRef2 = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            Else
                dtRef2 = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If


            ' Any Escala row with inDataPonto = -1 switches the function to schedule-based
            ' periods. iFimArquivo becomes -1 (True), and the admission and dismissal tests below
            ' then compare against dtPontoDe/dtPontoAte in TabelaEscala instead of calendar month
            ' boundaries.
            sSql = "Select * from Escala "
            sSql = sSql & " where inDataPonto = -1"

            If supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenSnapshot, glbPlataforma) = True Then
                If Not glbSnapShot.EOF Then
                    iFimArquivo = -1
                End If
                glbSnapShot.Close()

                If iFimArquivo Then
                    ' Calendario_A0_MatrizEscala runs for dtRef1, and for dtRef2 only when it
                    ' falls in another month, before the EXISTS subqueries that read TabelaEscala
                    ' for those dtCalculo values. Comparing yyyy/mm avoids a second run for the
                    ' same month.
                    Calendario_A0_MatrizEscala(dtRef1, 0)
                    If Format6(dtRef1, "yyyy/mm", 0, 0) <> Format6(dtRef2, "yyyy/mm", 0, 0) Then
                        Calendario_A0_MatrizEscala(dtRef2, 0)

                    End If
                End If
                ' Builds the IN list from situations 1 to 3; e.g. flags 1 and 3 give "1,3," and
                ' the Mid below strips the trailing comma to "1,3". With no flag set the list
                ' becomes "-1", so the IN list is never empty and stays valid SQL.
                If dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                    SQL_SituacaoFuncional = "1,"
                End If
                If dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                    SQL_SituacaoFuncional = SQL_SituacaoFuncional & "2,"
                End If
                If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                    SQL_SituacaoFuncional = SQL_SituacaoFuncional & "3,"
                End If
                If SQL_SituacaoFuncional = "" Then
                    SQL_SituacaoFuncional = "-1,"
                End If
                SQL_SituacaoFuncional = Mid(SQL_SituacaoFuncional, 1, Len6(SQL_SituacaoFuncional) - 1)

                ' Clears the current user's previous selection before new rows are inserted; rows
                ' of other users, keyed by cdUsuario and nrUsuario, are left alone.
                sSql = "Delete from TMPSELECAOMATRICULA"
                sSql = sSql & " where cdUsuario = " & glbCdUsuario
                sSql = sSql & " and nrUsuario = " & glbNrUsuario

                If Not supCreateRecordset(sSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                Else

                End If
                sSql = ""
                ' ReDim to 0 means no filter: the loops below read entries only from index 1,
                ' which is why the checks use UBound6 > 0. The filter is reloaded only when
                ' AtualizaFiltro is 3 or 4; otherwise the array left in glbArrayFiltro is reused.
                If dadosSelecaoFuncionario.cdFiltro = 0 Then
                    ReDim glbArrayFiltro(0)
                Else
                    If dadosSelecaoFuncionario.AtualizaFiltro = 3 Or
                            dadosSelecaoFuncionario.AtualizaFiltro = 4 Then
                        ReDim glbArrayFiltro(0)
                        Call CarregaFiltro(dadosSelecaoFuncionario.cdFiltro)
                    End If
                End If

                ' The temp-table path is taken only for option 'T' when a local-access restriction
                ' or a saved filter applies. Every other case goes to the Else branch, which
                ' returns a plain condition and inserts nothing. sSqlSelecao starts as a full
                ' SELECT so that its FROM part can be reused by the INSERT below.
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And (LIB_UsuarioLocal() Or UBound6(glbArrayFiltro, 1) > 0) Then
                    sSql = "SELECT " & PTabela & ".CdMatricula, " & PTabela & ".SqContrato "
                    sSql = sSql & " FROM " & PTabela & ""
                    sSqlSelecao = sSql & " where cdMatricula > 0 "
                Else
                    ' sSql is empty here, so the fragment starts with " AND". Dismissed employees
                    ' stay in when their rescission falls inside the period: with inDemitidosMes,
                    ' on or after the first day of dtRef1's month; otherwise only after its last
                    ' day.
                    If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                        sSql = sSql & " AND ((" & PTabela & ".dtCalcRescisao is null) "

                        If dadosSelecaoFuncionario.inDemitidosMes Then
                            If Not iFimArquivo Then
                                sSql = sSql & " OR (" & PTabela & ".dtCalcRescisao >= #" & Format6(dtRef1, "mm/dd/yyyy", 0, 0) & "# ))"
                            Else
                                ' With schedule periods the same test is made against the
                                ' TabelaEscala row for the employee's cdEscalaTrabalho and the
                                ' period dated dtRef1, so the boundary is that schedule's
                                ' dtPontoDe rather than the calendar month.
                                sSql = sSql & " OR exists(Select cdEscala from TabelaEscala"
                                sSql = sSql & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                sSql = sSql & "   and  dtCalculo = #" & Format6(dtRef1, "mm/dd/yyyy", 0, 0) & "#"
                                sSql = sSql & "   and  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                            End If
                        Else
                            If Not iFimArquivo Then
                                ' The last day of the month is the first of the next month minus
                                ' one day; for a 30-day month, the 01 plus one month gives the 1st
                                ' of the following month, and minus one day gives the 30th. Dates
                                ' are written as #mm/dd/yyyy#, the Access/Jet literal form,
                                ' whatever the dd/mm text held in dtRef1.
                                sSql = sSql & " OR (" & PTabela & ".dtCalcRescisao > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtRef1)), "mm/dd/yyyy", 0, 0) & "# ))"
                            Else
                                sSql = sSql & " OR exists(Select cdEscala from TabelaEscala"
                                sSql = sSql & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                sSql = sSql & "   and  dtCalculo = #" & Format6(dtRef2, "mm/dd/yyyy", 0, 0) & "#"
                                sSql = sSql & "   and  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                            End If
                        End If
                        If Not iFimArquivo Then
                            ' Admission must be no later than the end of dtRef2's period, so
                            ' employees hired after the range are excluded whether or not
                            ' dismissed employees are included.
                            sSql = sSql & " AND (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtRef2)), "mm/dd/yyyy", 0, 0) & "# )"
                        Else
                            sSql = sSql & " AND exists(Select cdEscala from TabelaEscala"
                            sSql = sSql & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            sSql = sSql & "   and  dtCalculo = #" & Format6(dtRef2, "mm/dd/yyyy", 0, 0) & "#"
                            sSql = sSql & "   and  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                        End If
                    Else
                        If Not iFimArquivo Then
                            sSql = sSql & " AND (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtRef2)), "mm/dd/yyyy", 0, 0) & "# )"
                        Else
                            sSql = sSql & " AND exists(Select cdEscala from TabelaEscala"
                            sSql = sSql & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            sSql = sSql & "   and  dtCalculo = #" & Format6(dtRef2, "mm/dd/yyyy", 0, 0) & "#"
                            sSql = sSql & "   and  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                        End If
                    End If

                    ' The status test is wrapped in parentheses so that the optional OR on
                    ' inPensaoJudicial (flag 4) stays inside the surrounding AND chain.
                    sSql = sSql & " AND (" & PTabela & ".inSituacaoFuncional in (" & SQL_SituacaoFuncional & ")"
                    If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                        sSql = sSql & " or " & PTabela & ".inPensaoJudicial = -1"
                    End If
                    sSql = sSql & ")"
                    ' Returning here leaves this user's TMPSELECAOMATRICULA rows empty after the
                    ' delete above.
                    funSQLSelecao_Todos = sSql
                    Exit Function
                End If

                ' Applies the same dismissal, admission and status rules as the Else branch. They
                ' are appended to the full SELECT instead of to an empty string.
                If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                    sSqlSelecao = sSqlSelecao & " and ((" & PTabela & ".dtCalcRescisao is null) "
                    If dadosSelecaoFuncionario.inDemitidosMes Then
                        If Not iFimArquivo Then
                            sSqlSelecao = sSqlSelecao & " OR (" & PTabela & ".dtCalcRescisao >= #" & Format6(dtRef1, "mm/dd/yyyy", 0, 0) & "# ))"
                        Else
                            sSqlSelecao = sSqlSelecao & " OR exists(Select cdEscala from TabelaEscala"
                            sSqlSelecao = sSqlSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            sSqlSelecao = sSqlSelecao & "   and  dtCalculo = #" & Format6(dtRef1, "mm/dd/yyyy", 0, 0) & "#"
                            sSqlSelecao = sSqlSelecao & "   and  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                        End If
                    Else
                        If Not iFimArquivo Then
                            sSqlSelecao = sSqlSelecao & " OR (" & PTabela & ".dtCalcRescisao > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtRef1)), "mm/dd/yyyy", 0, 0) & "# ))"
                        Else
                            sSqlSelecao = sSqlSelecao & " OR exists(Select cdEscala from TabelaEscala"
                            sSqlSelecao = sSqlSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            sSqlSelecao = sSqlSelecao & "   and  dtCalculo = #" & Format6(dtRef2, "mm/dd/yyyy", 0, 0) & "#"
                            sSqlSelecao = sSqlSelecao & "   and  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                        End If
                    End If
                End If
                If Not iFimArquivo Then
                    sSqlSelecao = sSqlSelecao & " AND (" & PTabela & ".dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dtRef2)), "mm/dd/yyyy", 0, 0) & "# )"
                Else
                    sSqlSelecao = sSqlSelecao & " AND exists(Select cdEscala from TabelaEscala"
                    sSqlSelecao = sSqlSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                    sSqlSelecao = sSqlSelecao & "   and  dtCalculo = #" & Format6(dtRef2, "mm/dd/yyyy", 0, 0) & "#"
                    sSqlSelecao = sSqlSelecao & "   and  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                End If

                sSqlSelecao = sSqlSelecao & " AND (inSituacaoFuncional in (" & SQL_SituacaoFuncional & ")"
                If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                    sSqlSelecao = sSqlSelecao & " or " & PTabela & ".inPensaoJudicial = -1"
                End If
                sSqlSelecao = sSqlSelecao & ")"
                If iAlterou Then
                    sSqlSelecao = sSqlSelecao & " AND Exists (Select cdMatricula,sqContrato from " & TabelaSelecao
                    sSqlSelecao = sSqlSelecao & " WHERE " & TabelaSelecao & ".cdUsuario = " & glbCdUsuario
                    sSqlSelecao = sSqlSelecao & " AND " & TabelaSelecao & ".nrUsuario = " & glbNrUsuario
                    sSqlSelecao = sSqlSelecao & " AND " & TabelaSelecao & ".cdMatricula = " & PTabela & ".cdMatricula"
                    sSqlSelecao = sSqlSelecao & " AND " & TabelaSelecao & ".sqContrato = " & PTabela & ".sqContrato)"
                End If

                ' The column list of sSqlSelecao is replaced by the user keys: everything from the
                ' first FROM onward is kept and prefixed with sCampos. For example, "SELECT
                ' T.CdMatricula, T.SqContrato FROM T where ..." becomes "INSERT INTO
                ' TMPSELECAOMATRICULA Select <cdUsuario> as cdUsuario, <nrUsuario> as nrUsuario,
                ' T.cdMatricula, T.sqContrato FROM T where ...".
                sCampos = " Select " & glbCdUsuario & " as cdUsuario, " & glbNrUsuario & " as nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato "
                sSql = "INSERT INTO TMPSELECAOMATRICULA" & sCampos & Mid(sSqlSelecao, InStr(UCase(sSqlSelecao), "FROM"))

                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                Else
                    If iAlterou Then
                        sSql = "Drop Table " & TabelaSelecao
                        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                            Exit Function
                        End If
                    End If
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                        If inSelecionaExceto = True Then
                            sSql = "Delete * from " & TabelaWorkFunc
                            sSql = sSql & " where  exists ("
                            sSql = sSql & " SELECT cdMatricula FROM TMPSELECAOMATRICULA"
                            sSql = sSql & " WHERE TMPSELECAOMATRICULA.cdUsuario = " & glbCdUsuario
                            sSql = sSql & " AND TMPSELECAOMATRICULA.nrUsuario = " & glbNrUsuario
                            sSql = sSql & " AND TMPSELECAOMATRICULA.cdMatricula = " & TabelaWorkFunc & ".cdMatricula"
                            sSql = sSql & " AND TMPSELECAOMATRICULA.sqContrato = " & TabelaWorkFunc & ".sqContrato)"
                            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                                Exit Function
                            End If

                            sSql = "Delete from TMPSELECAOMATRICULA"
                            sSql = sSql & " where cdUsuario = " & glbCdUsuario
                            sSql = sSql & " and nrUsuario = " & glbNrUsuario
                            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                                Exit Function
                            End If

                            sSql = "INSERT INTO TMPSELECAOMATRICULA"
                            sSql = sSql & " Select " & glbCdUsuario & " as cdUsuario, " & glbNrUsuario & " as nrUsuario, " & TabelaWorkFunc & ".cdMatricula, " & TabelaWorkFunc & ".sqContrato "
                            sSql = sSql & " from " & TabelaWorkFunc

                            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                                Exit Function
                            End If
                            sSql = "Drop Table " & TabelaWorkFunc

                            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                                Exit Function
                            End If

                        End If
                    End If
                    ' The returned fragment limits the caller's query on PTabela to contracts
                    ' present in this user's TMPSELECAOMATRICULA rows. Later deletes in this
                    ' function narrow those rows without changing this text, so the result is set
                    ' before they run.
                    sSql = " AND  exists ("
                    sSql = sSql & " SELECT cdMatricula FROM TMPSELECAOMATRICULA"
                    sSql = sSql & " WHERE TMPSELECAOMATRICULA.cdUsuario = " & glbCdUsuario
                    sSql = sSql & " AND TMPSELECAOMATRICULA.nrUsuario = " & glbNrUsuario
                    sSql = sSql & " AND TMPSELECAOMATRICULA.cdMatricula = " & PTabela & ".cdMatricula"
                    sSql = sSql & " AND TMPSELECAOMATRICULA.sqContrato = " & PTabela & ".sqContrato)"

                    funSQLSelecao_Todos = sSql

                    'Usar WorkIndicadorFuncional para trazer apenas os funcionarios que estao no filtro.
                    'Deve ser feito o teste para apenas alguns tipos de filtro pois pode ficar em tabelas diferentes.
                    'Temporariamente utilizar apenas para esses tipos
                    'por hora, somente os dados do Funcionario e Pessoa
                    Dim sCondicaoFiltro As String
                    sCondicaoFiltro = ""
                    ' Decides whether the saved filter can be applied directly. The value stays
                    ' "S" only when every entry targets Funcionario, Pessoa or no table and none
                    ' has a listed campo1 code; otherwise the Else branch below is used.
                    ' iFimArquivo is reused as the loop index, and the schedule flag is not read
                    ' after this point.
                    If UBound6(glbArrayFiltro, 1) > 0 Then
                        sCondicaoFiltro = "S"
                        GlbNmTabelaWorkIndicadorFuncional = ""
                        For iFimArquivo = 1 To UBound6(glbArrayFiltro, 1)
                            If glbArrayFiltro(iFimArquivo).campo10 <> "Funcionario" And glbArrayFiltro(iFimArquivo).campo10 <> "Pessoa" And
                               glbArrayFiltro(iFimArquivo).campo10 <> "" Then
                                sCondicaoFiltro = ""
                                Exit For
                            End If
                            ' Entries with one of these campo1 codes force the AplicaFiltroSelecao
                            ' route even when they point at Funcionario or Pessoa.
                            Select Case Val(glbArrayFiltro(iFimArquivo).campo1)
                                Case 178, 179, 180, 351, 378, 379, 380, 381, 382
                                    sCondicaoFiltro = ""
                                    Exit For
                            End Select
                        Next

                        ' HabilitaGeraTabelaIndicadorFuncionalFiltroGerador runs for dtRef2 on
                        ' both routes, after GlbNmTabelaWorkIndicadorFuncional was cleared above.
                        Call HabilitaGeraTabelaIndicadorFuncionalFiltroGerador(dtRef2, 0)
                        If sCondicaoFiltro = "S" Then
                            ' Deletes the user's rows whose employee does not satisfy the filter.
                            ' The subquery joins Funcionario to Pessoa, ties it to the outer
                            ' TMPSELECAOMATRICULA row and appends each entry's condition after a
                            ' neutral 1=1. A single numeric entry Funcionario.cdLocal = 5 ending
                            ' in "fim" yields "... and ( 1=1  AND Funcionario.cdLocal = 5  ))";
                            ' the final "))" closes the condition group and the subquery.
                            sCondicaoFiltro = "Delete From TMPSELECAOMATRICULA"
                            sCondicaoFiltro = sCondicaoFiltro & " Where cdUsuario = " & glbCdUsuario
                            sCondicaoFiltro = sCondicaoFiltro & " and nrUsuario = " & glbNrUsuario
                            'tratamento funcionario e pessoa
                            sCondicaoFiltro = sCondicaoFiltro & " and cdMatricula not in"
                            sCondicaoFiltro = sCondicaoFiltro & " (Select cdMatricula from Funcionario, Pessoa"
                            sCondicaoFiltro = sCondicaoFiltro & " where Funcionario.cdPessoa = Pessoa.cdPessoa"
                            sCondicaoFiltro = sCondicaoFiltro & " and (TMPSELECAOMATRICULA.cdMatricula = Funcionario.cdMatricula"
                            sCondicaoFiltro = sCondicaoFiltro & " and TMPSELECAOMATRICULA.sqContrato = Funcionario.sqContrato) and ("
                            sCondicaoFiltro = sCondicaoFiltro & " 1=1 " 'Insere esta condicao "and 1=1" para simplificar, pois pode ter tanto "And" quanto "Or", e isto pode interferir no resultado
                            For iFimArquivo = 1 To UBound6(glbArrayFiltro, 1)
                                If glbArrayFiltro(iFimArquivo).campo10 = "Funcionario" Or glbArrayFiltro(iFimArquivo).campo10 = "Pessoa" Then
                                    'coloca apenas na primeira vez and, as proximas nao.
                                    If iFimArquivo = 1 Then
                                        sCondicaoFiltro = sCondicaoFiltro & " AND "
                                    End If

                                    ' campo12 selects the literal form. N and unlisted types are
                                    ' inserted raw, and D is formatted as an Access #mm/dd/yyyy#
                                    ' literal. A is wrapped in double quotes after supDuplicaAspas
                                    ' and turns an "=" operator into LIKE.
                                    Select Case glbArrayFiltro(iFimArquivo).campo12
                                        Case "N"
                                            sCondicaoFiltro = sCondicaoFiltro & glbArrayFiltro(iFimArquivo).campo10 & "." & glbArrayFiltro(iFimArquivo).campo11 & " " & glbArrayFiltro(iFimArquivo).campo4
                                            sCondicaoFiltro = sCondicaoFiltro & " " & glbArrayFiltro(iFimArquivo).campo5
                                        Case "A"
                                            If InStr(glbArrayFiltro(iFimArquivo).campo5, "*") > 0 Then
                                                sCondicaoFiltro = sCondicaoFiltro & glbArrayFiltro(iFimArquivo).campo10 & "." & glbArrayFiltro(iFimArquivo).campo11 & If(Trim(glbArrayFiltro(iFimArquivo).campo4) = "=", " like ", " " & glbArrayFiltro(iFimArquivo).campo4 & " ")
                                                sCondicaoFiltro = sCondicaoFiltro & """" & supDuplicaAspas(glbArrayFiltro(iFimArquivo).campo5) & """"
                                            Else
                                                sCondicaoFiltro = sCondicaoFiltro & glbArrayFiltro(iFimArquivo).campo10 & "." & glbArrayFiltro(iFimArquivo).campo11 & If(Trim(glbArrayFiltro(iFimArquivo).campo4) = "=", " like ", " " & glbArrayFiltro(iFimArquivo).campo4 & " ")
                                                sCondicaoFiltro = sCondicaoFiltro & """" & supDuplicaAspas(glbArrayFiltro(iFimArquivo).campo5) & """"
                                            End If
                                        Case "D"
                                            sCondicaoFiltro = sCondicaoFiltro & glbArrayFiltro(iFimArquivo).campo10 & "." & glbArrayFiltro(iFimArquivo).campo11 & " " & glbArrayFiltro(iFimArquivo).campo4
                                            sCondicaoFiltro = sCondicaoFiltro & " #" & Format6(glbArrayFiltro(iFimArquivo).campo5, "mm/dd/yyyy", 0, 0) & "#"
                                        Case Else
                                            sCondicaoFiltro = sCondicaoFiltro & glbArrayFiltro(iFimArquivo).campo10 & "." & glbArrayFiltro(iFimArquivo).campo11 & " " & glbArrayFiltro(iFimArquivo).campo4
                                            sCondicaoFiltro = sCondicaoFiltro & " " & glbArrayFiltro(iFimArquivo).campo5
                                    End Select
                                    ' campo6 holds the connector to the next entry in Portuguese
                                    ' ("e" becomes AND, "ou" becomes OR), plus any opening or
                                    ' closing parenthesis. "fim" marks the last entry, and any
                                    ' unlisted value adds nothing.
                                    Select Case glbArrayFiltro(iFimArquivo).campo6
                                        Case "e"
                                            sCondicaoFiltro = sCondicaoFiltro & " AND "
                                        Case "ou"
                                            sCondicaoFiltro = sCondicaoFiltro & " OR "
                                        Case "e ("
                                            sCondicaoFiltro = sCondicaoFiltro & " AND ("
                                        Case "ou ("
                                            sCondicaoFiltro = sCondicaoFiltro & " OR ("
                                        Case ") e"
                                            sCondicaoFiltro = sCondicaoFiltro & ") AND "
                                        Case ") ou"
                                            sCondicaoFiltro = sCondicaoFiltro & ") OR "
                                        Case "fim"
                                            sCondicaoFiltro = sCondicaoFiltro & "  "
                                        Case ") fim"
                                            sCondicaoFiltro = sCondicaoFiltro & ")"
                                        Case ")) fim"
                                            sCondicaoFiltro = sCondicaoFiltro & ") )"
                                    End Select
                                End If
                            Next
                            sCondicaoFiltro = sCondicaoFiltro & "))"
                            If Not supCreateRecordset(sCondicaoFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                            End If
                        Else
                            ' When the filter cannot be expressed on Funcionario/Pessoa,
                            ' AplicaFiltroSelecao does the narrowing for dtRef2 with
                            ' glcDataCalculo temporarily blank, and the global is restored
                            ' afterwards. Exit Function keeps the EXISTS fragment already set as
                            ' the result but skips the local-access deletion below.
                            glbRelatorioCancelado = False
                            'Tento deixar a filtragem usando WorkIndicadorFuncional
                            Dim dtTmp As String
                            dtTmp = glcDataCalculo
                            glcDataCalculo = ""
                            Call AplicaFiltroSelecao(dtRef2, dadosSelecaoFuncionario)
                            glcDataCalculo = dtTmp
                            Exit Function
                        End If
                    End If

                    ' Users limited by LIB_UsuarioLocal keep only employees whose cdlocal appears
                    ' in their UsuarioLocal rows. A failed delete is ignored, and the fragment is
                    ' still returned.
                    If LIB_UsuarioLocal() Then
                        If Not supCreateRecordset("Delete From TMPSELECAOMATRICULA" & " Where cdUsuario = " & glbCdUsuario & " and nrUsuario = " & glbNrUsuario & " and cdMatricula not in" & " (Select cdMatricula from Funcionario, UsuarioLocal" & " where UsuarioLocal.cdUsuario = " & glbCdUsuario & " and UsuarioLocal.cdlocal = Funcionario.cdlocal)",
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuteSQL, glbPlataforma) Then
                        Else
                        End If
                    End If
                End If
            End If
        End If
    End Function

End Class
