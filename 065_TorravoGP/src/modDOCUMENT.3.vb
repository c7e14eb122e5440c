' Loads one employee's row and runs the data loaders configured for a document, so the document
' can be filled from their results. QueryHabilita reads the person and employee row into the
' module-level snpFuncionarioHabilita. It then lists the query numbers linked to the document type
' and number, and calls the matching loader for each number that supUtilizaQuery accepts, in
' ascending order. QueryHabilitaTabela does the same lookup for table-based documents without an
' employee row. QueryMaior2000 serves query numbers of 2000 and up from variable registration
' tables, reading the person code from snpFuncionarioHabilita, so it needs QueryHabilita to have
' loaded that row first.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum.FormatadorNumero
Imports GP.fd.Scripts
Imports GP.DAO
Partial Public Module modDOCUMENT

    ''' <summary>
    ''' parParametroQuery is a pipe-separated string used in two ways: segments that start with two
    ''' digits are also stored by that number in parametroQuery, and the raw segments are read by
    ''' position for queries 35 to 37 and 41. An exception at any step ends the routine without
    ''' reaching the remaining queries.
    ''' </summary>
    Public Sub QueryHabilita(ByVal parcdTipoDocumentoReduzido As Object, ByVal parnrDocumento As Object, ByVal parMatricula As Object, ByVal parContrato As Object, ByVal parDtInicioAV As String, ByVal parDtFimAV As String, ByVal parParametroQuery As String, ByVal parContagemDiasPadraoINSS As Boolean, ByVal dadosSelecaoFuncionario As Seleciona, Optional ByVal parIdImprimeSeparadoTS As Boolean = False, Optional ByVal parCdTabelaSecundaria As Short = -1)
        Dim snpFormataDocumentoQuery As DAORecordset, varParamQuery() As String, mfRestrTipoAbono As Short
        Dim i As Short
        ' Holds indexes 0 to 57, filled from the two-digit prefixes of parParametroQuery; entries
        ' with no matching segment stay empty.
        Dim parametroQuery(57) As String
        Try

            ' Copies the DATABASE entry of the configuration connection string into the
            ' module-level lofNomeGPG before any loader is called.
            lofNomeGPG = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

            If parParametroQuery <> "" Then
                varParamQuery = VB6Methods.Split6(parParametroQuery, "|", -1, CompareMethod.Binary)
                For i = 0 To VB6ArrayMethods.UBound6(varParamQuery, 1)
                    ' Only the first two characters act as the key, so "24abc" stores "abc" at
                    ' index 24, while a segment such as "Remoção" is skipped here and is only
                    ' reachable by position.
                    If VB6Methods.IsNumeric6(Mid(varParamQuery(i), 1, 2)) Then
                        parametroQuery(Mid(varParamQuery(i), 1, 2)) = Mid(varParamQuery(i), 3)
                    End If
                Next
            End If

            glbSQL = "Select Pessoa.*, " _
                   & "Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, "
            ' With inFuncao = 0 the cargo column is the employee's current cdCargo; otherwise it
            ' comes from the latest FichaFinanceiraHeader row for the same matricula and contract,
            ' and COALESCE turns "no row found" into 0.
            If dadosSelecaoFuncionario.inFuncao = 0 Then
                glbSQL = glbSQL & " Funcionario.cdCargo as cargo"
            Else
                glbSQL = glbSQL & " COALESCE((Select top 1 cdCargo from FichaFinanceiraHeader"
                glbSQL = glbSQL & "  Where cdMatricula = " & CLng(parMatricula)
                glbSQL = glbSQL & "    and sqContrato = " & CLng(parContrato)
                If IsDate(dadosSelecaoFuncionario.dtAte) Then
                    ' dtAte is cut to the first day of its month and written in mm/dd/yyyy inside
                    ' # delimiters, so any competence in the same month as dtAte still counts.
                    glbSQL = glbSQL & "    and dtCompetencia <= #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' Latest competence first and, for equal competences, the higher tpRegistro, so
                ' "top 1" picks the most recent cargo.
                glbSQL = glbSQL & "    order by dtCompetencia desc, tpRegistro desc"
                glbSQL = glbSQL & " ),0) as cargo"
            End If
            glbSQL = glbSQL & " FROM Funcionario, Pessoa"
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " And (Funcionario.cdMatricula = " & CLng(parMatricula)
            glbSQL = glbSQL & " And  Funcionario.sqContrato = " & CLng(parContrato) & ")"

            ' The result lives in the module-level snpFuncionarioHabilita; the "Pessoa" alias
            ' built above is the column QueryMaior2000 reads later.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpFuncionarioHabilita) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' With no employee row for the matricula and contract, no loader runs.
            If snpFuncionarioHabilita.EOF Then
                Exit Sub
            End If

            ' The query list comes from the document configuration database (glbDatabase), not the
            ' company database used for the employee row.
            glbSQL = "Select FD_FormataQuery.nrQuery FROM FD_FormataDocumentoQuery, FD_FormataQuery"

            glbSQL = glbSQL & " where FD_FormataDocumentoQuery.cdTipoDocumento = " & CLng(parcdTipoDocumentoReduzido)
            glbSQL = glbSQL & " and FD_FormataDocumentoQuery.nrDocumento = " & CLng(parnrDocumento)
            glbSQL = glbSQL & " and FD_FormataDocumentoQuery.nrQuery = FD_FormataQuery.nrQuery"

            ' Ordering by nrQuery fixes the order in which loaders run.
            glbSQL = glbSQL & " ORDER BY FD_FormataQuery.NRQUERY"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpFormataDocumentoQuery) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            ' glfnrComputoTotal is reset once per document, before any loader runs.
            glfnrComputoTotal = 0
            While Not snpFormataDocumentoQuery.EOF
                ' supUtilizaQuery decides per number whether the loader runs; a rejected number is
                ' skipped and the loop moves on.
                If supUtilizaQuery(snpFormataDocumentoQuery("nrQuery").Value) Then
                    Select Case snpFormataDocumentoQuery("nrQuery").Value
                        Case 1
                            Query_1()
                        Case 2
                            Query_2()
                        Case 3
                            Query_3()
                        Case 4
                            Query_4()
                        Case 5
                            Query_5()
                        Case 6
                            Query_6()
                        Case 7
                            Query_7()
                        Case 8
                            Query_8(dadosSelecaoFuncionario)
                        Case 9
                            Query_9()
                        Case 10
                            Query_10()
                        Case 11
                            Query_11()
                        Case 12
                            Query_12()
                        Case 13
                            Query_13()
                        Case 14
                            Query_14()
                        Case 15
                            Query_15()
                        Case 16
                            Query_16()
                        Case 17
                            Query_17()
                        Case 18
                            Query_18()
                        Case 19
                            Query_19()
                        Case 20
                            Query_20()
                        Case 21
                            Query_21()
                        Case 22
                            Query_22(dadosSelecaoFuncionario)
                        Case 23
                            Query_23()
                        Case 24
                            Query_24(parametroQuery(24))
                        Case 25
                            Query_25()
                        Case 26
                            Query_26()
                        Case 27
                            Query_27()
                        Case 28
                            Query_28(parDtInicioAV, parDtFimAV)
                        Case 29
                            Query_29(parDtInicioAV, parDtFimAV)
                        Case 30
                            Query_30(parDtInicioAV, parDtFimAV)
                        Case 31
                            Query_31(parDtInicioAV, parDtFimAV)
                        Case 32
                            Query_32(parDtInicioAV, parDtFimAV)
                        Case 33
                            Query_33()
                        Case 34
                            Query_34()
                        ' If parParametroQuery held at least two segments, segment 1 picks the
                        ' mode. "Remoção" sends segments 6, 2, 3, 4 and 5 to Query_CTR as "CTR".
                        ' "CTC" sends segments 3 and 2 with a fixed start date and False/0. Any
                        ' other text goes to Query_CTS with the INSS day-count flag forced to
                        ' False. With fewer segments, Query_CTS gets the caller's flag.
                        Case 35, 36, 37
                            If VB6ArrayMethods.UBound6(varParamQuery, 1) > 0 Then
                                Select Case varParamQuery(1)
                                    Case "Remoção"
                                        Query_CTR(snpFormataDocumentoQuery("nrQuery").Value, "CTR", varParamQuery(6), varParamQuery(2), varParamQuery(3), varParamQuery(4), varParamQuery(5))
                                    Case "CTC"
                                        Query_CTR(snpFormataDocumentoQuery("nrQuery").Value, "CTC", varParamQuery(3), "01/01/1900", varParamQuery(2), False, 0)
                                    Case Else
                                        Query_CTS(snpFormataDocumentoQuery("nrQuery").Value, parametroQuery(35), False, dadosSelecaoFuncionario, parIdImprimeSeparadoTS)
                                End Select
                            Else
                                Query_CTS(snpFormataDocumentoQuery("nrQuery").Value, parametroQuery(35), parContagemDiasPadraoINSS, dadosSelecaoFuncionario, parIdImprimeSeparadoTS)
                            End If
                        Case 38, 39, 40
                            ' All three numbers share one loader, which receives the number to
                            ' tell them apart.
                            Query_OficioPagamento_Monta(snpFormataDocumentoQuery("nrQuery").Value)
                        Case 41
                            ' Uses raw segment 2 of parParametroQuery as the end value, the same
                            ' position the "CTC" branch above reads.
                            Query_CTC_Valor("01/01/1900", varParamQuery(2))
                        Case 42
                            Query_42()
                        Case 43
                            Query_43()
                        Case 44
                            Query_44()
                        Case 45
                            Query_45()
                        Case 46
                            Query_46(dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte)
                        Case 47
                            Query_47()
                        Case 48
                            Query_48()
                        Case 49
                            ' fd_cdIndicadorFuncional is a module-level value, not one of this
                            ' routine's parameters.
                            Query_49(fd_cdIndicadorFuncional)
                        Case 50, 51
                            Query_50(snpFormataDocumentoQuery("nrQuery").Value, parContagemDiasPadraoINSS, parIdImprimeSeparadoTS, dadosSelecaoFuncionario)
                        Case 52
                            Query_52()
                        Case 53
                            Query_53(dadosSelecaoFuncionario)
                        Case 54
                            Query_54()
                        Case 55
                            Query_55()
                        Case 56
                            Query_56(dadosSelecaoFuncionario)
                        Case 57
                            ' Dates are reformatted to day/month/year before the call, and the
                            ' whole raw parameter string is forwarded as well.
                            Query_57(VB6Methods.Format6(parDtInicioAV, "DD/MM/YYYY", 0, 0), VB6Methods.Format6(parDtFimAV, "DD/MM/YYYY", 0, 0), parParametroQuery)
                        Case 58
                            Query_58(parCdTabelaSecundaria, parDtInicioAV, parDtFimAV)
                        Case 59
                            Query_59(parCdTabelaSecundaria)
                        Case 60
                            Query_60()
                        Case 61
                            Query_61(dadosSelecaoFuncionario)
                        Case 62
                            Query_62()
                        Case 63
                            Query_63(dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte)
                        ' Number 64 is accepted but does nothing here; QueryHabilitaTabela runs it
                        ' with the caller's SQL. Numbers not listed, such as 65 to 999 or 1002 to
                        ' 1999, also fall through without a call.
                        Case 64
                        Case 1000
                            Query_1000()
                        Case 1001
                            Query_1001()
                        ' Every number from 2000 upward goes to the variable-table loader.
                        Case Is >= 2000
                            QueryMaior2000(snpFormataDocumentoQuery("nrQuery").Value, parMatricula, parContrato)
                    End Select
                End If
                snpFormataDocumentoQuery.MoveNext()
            End While
            ' Both recordsets are closed only after every loader has run, so the loaders can still
            ' read the employee row.
            snpFormataDocumentoQuery.Close()
            snpFuncionarioHabilita.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the same document query list, but opens it with supConsultaSQL on glbDataBaseODBC
    ''' and loads no employee row. It reacts only to 64, which receives parSQL, and 1001.
    ''' </summary>
    Public Sub QueryHabilitaTabela(ByVal parcdTipoDocumentoReduzido As Short, ByVal parnrDocumento As Short, ByVal parSQL As String)
        Dim snpFormataDocumentoQuery As DAORecordset
        Try
            lofNomeGPG = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
            glbSQL = "Select FD_FormataQuery.nrQuery FROM FD_FormataDocumentoQuery, FD_FormataQuery"
            glbSQL = glbSQL & " where FD_FormataDocumentoQuery.cdTipoDocumento = " & parcdTipoDocumentoReduzido
            glbSQL = glbSQL & " and FD_FormataDocumentoQuery.nrDocumento = " & parnrDocumento
            glbSQL = glbSQL & " and FD_FormataDocumentoQuery.nrQuery = FD_FormataQuery.nrQuery"
            glbSQL = glbSQL & " ORDER BY FD_FormataQuery.NRQUERY"
            If supConsultaSQL(glbSQL, 0, glbDataBaseODBC, snpFormataDocumentoQuery) = False Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            While Not snpFormataDocumentoQuery.EOF

                ' Numbers other than 64 and 1001 are ignored here even if configured for the
                ' document.
                If supUtilizaQuery(snpFormataDocumentoQuery("nrQuery").Value) Then
                    Select Case snpFormataDocumentoQuery("nrQuery").Value
                        Case 64
                            Query_64(parSQL)
                        Case 1001
                            Query_1001()
                    End Select
                End If
                snpFormataDocumentoQuery.MoveNext()
            End While
            snpFormataDocumentoQuery.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the variable registration whose CdFormaDocto equals the query number. Its
    ''' cdTipoCadastro names the table to read, so cdTipoCadastro 7 reads VAR_TABELA7. IdTipoTabela
    ''' 1 keys that table by person, and 2 keys it by matricula and contract.
    ''' </summary>
    Private Sub QueryMaior2000(ByVal parLocNrQuery As Short, ByVal parMatricula As Object, ByVal parContrato As Object)
        Dim snpTipo As VBLibrary.DAORecordset, snpVARTabela As VBLibrary.DAORecordset

        glbSQL = "          SELECT IdTipoTabela, cdTipoCadastro FROM  VAR_TIPOSDECADASTRO"
        glbSQL = glbSQL & " WHERE idTipoTabela in(1,2)"
        glbSQL = glbSQL & " AND CdFormaDocto = " & parLocNrQuery
        ' Not applied to a successful (True) result gives False, which equals 0, so the body runs
        ' only when the registration lookup opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTipo)) = 0 Then
            ' Only the first registration row is read; since the lookup is restricted to types 1
            ' and 2, anything other than 1 is treated as type 2.
            If snpTipo("IdTipoTabela").Value = 1 Then
                glbSQL = "SELECT * FROM VAR_TABELA" & snpTipo("cdTipoCadastro").Value
                ' Campo1 holds the person code, taken from the "Pessoa" alias of the employee row
                ' loaded by QueryHabilita.
                glbSQL = glbSQL & " WHERE Campo1 = " & snpFuncionarioHabilita("Pessoa").Value
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpVARTabela) <> 0 Then
                    ' The recordset goes into the slot at the shared index
                    ' UBoundGlbMatrizSnapShot, and nothing here moves that index.
                    glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpVARTabela
                End If
            Else
                glbSQL = "SELECT * FROM VAR_TABELA" & snpTipo("cdTipoCadastro").Value
                glbSQL = glbSQL & " WHERE Campo1 = " & CLng(parMatricula)
                ' For type 2 tables, Campo1 and Campo2 hold the matricula and contract.
                glbSQL = glbSQL & " And Campo2 = " & CLng(parContrato)
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpVARTabela) <> 0 Then
                    glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpVARTabela
                End If
            End If
            snpTipo.Close()
        End If

    End Sub

End Module
