' Builds the employee selection for a report run from the criteria in dadosSelecaoFuncionario and
' returns a SQL fragment that a caller appends to a query over the table named in PTabela.
' funSQLSelecaoResumo stores the chosen (cdMatricula, sqContrato) pairs in the shared table
' TMPSELECAOMATRICULA, under the current user's glbCdUsuario and glbNrUsuario, and then returns an
' " AND exists(...)" clause that points at those rows. Along the way it may create and drop two
' per-user work tables, and it calls funSQLSelecaoResumo_IncluiTmpSelecaoMatricula to gather
' candidates for each selection option. The stored filter in glbArrayFiltro is applied last,
' either as one SQL delete or through AplicaFiltroSelecao. When inOpcaoFiltragem is "T" with no
' extra restriction, it clears the user's rows and returns only the bare date and situation
' criteria.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    ''' <summary>
    ''' Returns the fragment to append, or returns early with no result assigned when the Escala
    ''' lookup, a required statement or the main insert fails. PTabela must name a table with the
    ''' columns used below: cdMatricula, sqContrato, dtCalcRescisao, dtAdmissao,
    ''' inSituacaoFuncional, inPensaoJudicial, cdEscalaTrabalho and, for option "I", the selection
    ''' columns.
    ''' </summary>
    Public Function funSQLSelecaoResumo(PTabela As String) As String
        ' Tells the payment clause whether an "(inPagamento = 0" group is already open, so the
        ' entity condition is joined with " or " instead of opening a new group.
        Dim vTemPagtoEmpresa As Short
        ' Becomes True (-1) when Escala has simulated-date rows. In that case every period bound
        ' below is read from TabelaEscala (dtPontoDe/dtPontoAte for the matching dtCalculo)
        ' instead of from calendar month limits.
        Dim vVerifica As Short
        ' Set by options "M", "E" and "I". When set, the final insert is limited to pairs found in
        ' the work table vTabelaAux2, which is dropped after that insert.
        Dim vContratoPagto As Short
        Dim Cont As Short
        Dim SQLSelecao As String = ""
        Dim SQLCedencia As String = ""
        Dim DtInicio As String = ""
        Dim DtFim As String = ""
        Dim vSituacaoFuncional As String = ""
        Dim vTabelaAux As String = ""
        Dim vTabelaAux2 As String = ""
        Dim SQLInsert As String = ""
        Dim vTabelaWorkFunc As String = ""
        ' Copies inSelecionaExceto. When it is -1 (True), the whole eligible population is kept in
        ' vTabelaWorkFunc, and at the end the selection is replaced by that population minus the
        ' selected pairs.
        Dim vSelecaoLotacao_Entidade As Short = dadosSelecaoFuncionario.inSelecionaExceto
        Dim ContFiltro As Short
        ' First acts as a flag, holding "S" while every stored filter line can be written as SQL
        ' over Funcionario and Pessoa; it then holds the delete statement itself.
        Dim SQLFiltro As String

        ' Both work table names combine a six-digit timer value with the user code and number, so
        ' the names of different users don't clash. The tables are only created further down, and
        ' only on the paths that need them.
        vTabelaAux2 = "WorkTab" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario
        vTabelaWorkFunc = "WorkFunc" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario

        'Epoca
        If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
            ' A given dtDe or dtAte is moved to day 01 of its month and kept as a dd/mm/yyyy
            ' string. A missing date falls back to glbDtRef as it is, without that adjustment.
            DtInicio = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        Else
            DtInicio = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If
        If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
            DtFim = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Else
            DtFim = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If

        'Criação da Escala para Data Simulada
        SQLCedencia = "Select * from Escala "
        ' Only whether such a row exists matters here; no column of Escala is read.
        SQLCedencia = SQLCedencia & " where inDataPonto = -1"
        'ODBC NAO SUPORTA UNTERCAO DE DML E SELECT DENTRO DO MESMO SQL.
        If supCreateRecordset(SQLCedencia, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then vVerifica = True
            ' glbSnapShot is the shared recordset filled by supCreateRecordset. It is closed
            ' before any further statement is sent, because later calls reuse it.
            glbSnapShot.Close()
            If vVerifica Then
                ' The start month is always passed to Calendario_A0_MatrizEscala. The end month is
                ' passed as well when it differs. The TabelaEscala subqueries below match
                ' dtCalculo against exactly DtInicio or DtFim, the same dates passed here.
                Call Calendario_A0_MatrizEscala(DtInicio, 0)
                If VB6Methods.Format6(DtInicio, "yyyy/mm", 0, 0) <> VB6Methods.Format6(DtFim, "yyyy/mm", 0, 0) Then
                    Call Calendario_A0_MatrizEscala(DtFim, 0)
                End If
            End If
            'situação funcional (0 - Ativo / 1 - Afastado / 2 - Licença / 3 - Férias )
            If dadosSelecaoFuncionario.inSituacaoFuncional(1) Then vSituacaoFuncional = "1,"
            If dadosSelecaoFuncionario.inSituacaoFuncional(2) Then vSituacaoFuncional = vSituacaoFuncional & "2,"
            If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then vSituacaoFuncional = vSituacaoFuncional & "3,"
            If vSituacaoFuncional = "" Then vSituacaoFuncional = "-1,"
            ' Cuts the single trailing comma. The string always ends with one at this point, so
            ' the length is at least 2.
            vSituacaoFuncional = Mid$(vSituacaoFuncional, 1, VB6Methods.Len6(vSituacaoFuncional) - 1)

            'Critica se existe alguma matricula
            SQLSelecao = "Delete from TMPSELECAOMATRICULA"
            SQLSelecao = SQLSelecao & " where cdUsuario = " & glbCdUsuario
            SQLSelecao = SQLSelecao & " and nrUsuario = " & glbNrUsuario
            'Plataforma não suporta Recordset + DML

            If Not supCreateRecordset(SQLSelecao, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
            End If
            ' Emptied because the criteria below are built as a fragment that starts with " AND ",
            ' not as a full statement.
            SQLSelecao = ""

            With dadosSelecaoFuncionario
                ' With no filter code, the filter array is reset to its single index-0 slot, which
                ' every UBound6 > 0 test below reads as "no filter". AtualizaFiltro 3 or 4 reloads
                ' it through CarregaFiltro; any other value keeps the array as it stands from an
                ' earlier run.
                If .cdFiltro = 0 Then
                    ReDim glbArrayFiltro(0)
                ElseIf (.AtualizaFiltro = 3 Or .AtualizaFiltro = 4) Then
                    ReDim glbArrayFiltro(0)
                    CarregaFiltro(.cdFiltro)
                End If

                'incluindo testes para usário local e indicador funcional
                If (dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And (LIB_UsuarioLocal() Or LIB_UsuarioIndicadorFuncional(glbCdUsuario) Or VB6ArrayMethods.UBound6(glbArrayFiltro, 1) > 0)) Then
                    SQLSelecao = "SELECT " & PTabela & ".CdMatricula," & " " & PTabela & ".SqContrato "
                    SQLSelecao = SQLSelecao & " FROM " & PTabela
                    vTabelaAux = SQLSelecao & " where cdMatricula > 0 "
                Else
                    'Demitidos
                    If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                        SQLSelecao = SQLSelecao & " AND ((" & PTabela & ".dtCalcRescisao is null) "
                        If .inDemitidosMes Then
                            If Not vVerifica Then
                                SQLSelecao = SQLSelecao & " OR (" & PTabela & ".dtCalcRescisao >= #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "# ))"
                            Else
                                ' Correlated subquery: the TabelaEscala row for this contract's
                                ' cdEscalaTrabalho, calculated at DtInicio, supplies dtPontoDe as
                                ' the start of that scale's point period.
                                SQLSelecao = SQLSelecao & " OR exists(Select cdEscala from TabelaEscala"
                                SQLSelecao = SQLSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                SQLSelecao = SQLSelecao & "   and  dtCalculo = #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "#"
                                SQLSelecao = SQLSelecao & "   and  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                            End If
                        Else
                            If Not vVerifica Then
                                ' The last day of a month is found by adding one month to the
                                ' first-of-month date and subtracting one day. For a DtInicio on
                                ' day 01 of a 31-day month, this gives day 31 of the same month.
                                ' Date literals go between # signs in mm/dd/yyyy order.
                                SQLSelecao = SQLSelecao & " OR (" & PTabela & ".dtCalcRescisao > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtInicio)), "mm/dd/yyyy", 0, 0) & "# ))"
                            Else
                                SQLSelecao = SQLSelecao & " OR exists(Select cdEscala from TabelaEscala"
                                SQLSelecao = SQLSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                SQLSelecao = SQLSelecao & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                                SQLSelecao = SQLSelecao & "   and  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                            End If
                        End If

                        'Admitidos
                        If Not vVerifica Then
                            SQLSelecao = SQLSelecao & " AND (" & PTabela & ".dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "# )"
                        Else
                            SQLSelecao = SQLSelecao & " AND exists(Select cdEscala from TabelaEscala"
                            SQLSelecao = SQLSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            SQLSelecao = SQLSelecao & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                            SQLSelecao = SQLSelecao & "   and  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                        End If
                    Else
                        'Admitidos
                        If Not vVerifica Then
                            SQLSelecao = SQLSelecao & " AND (" & PTabela & ".dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "# )"
                        Else
                            SQLSelecao = SQLSelecao & " AND exists(Select cdEscala from TabelaEscala"
                            SQLSelecao = SQLSelecao & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            SQLSelecao = SQLSelecao & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                            SQLSelecao = SQLSelecao & "   and  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                        End If
                    End If

                    'Situacao Funcional
                    SQLSelecao = SQLSelecao & " AND (" & PTabela & ".inSituacaoFuncional in (" & vSituacaoFuncional & ")"
                    'mai/2005 - Incluido para considerar Beneficiários de Pensão Judicial
                    If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                        SQLSelecao = SQLSelecao & " or " & PTabela & ".inPensaoJudicial = -1"
                    End If
                    SQLSelecao = SQLSelecao & ")"
                    '=====================================================================
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                        ' Option "T" ends here. The caller receives the bare fragment starting
                        ' with " AND ", and TMPSELECAOMATRICULA holds no rows for this user.
                        funSQLSelecaoResumo = SQLSelecao
                        Exit Function
                    ElseIf vSelecaoLotacao_Entidade = -1 Then
                        '==================================================================
                        'limpa a tabela de work como DELETE * ROLLBACK SEGMENT
                        SQLInsert = "Select * into " & vTabelaWorkFunc & " from TMPSELECAOMATRICULA WITH(NOLOCK) where cdMatricula = -1"
                        If Not supCreateRecordset(SQLInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            Exit Function
                        End If
                        SQLInsert = "INSERT INTO " & vTabelaWorkFunc
                        SQLInsert = SQLInsert & " Select " & glbCdUsuario & " as cdUsuario, " & glbNrUsuario & " as nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato "
                        SQLInsert = SQLInsert & " from " & PTabela
                        SQLInsert = SQLInsert & " WITH(NOLOCK) where cdMatricula > 0"
                        ' Appending works because the fragment starts with " AND " and follows the
                        ' where on cdMatricula > 0 directly.
                        SQLInsert = SQLInsert & SQLSelecao
                        If Not supCreateRecordset(SQLInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            Exit Function
                        End If
                    End If
                    '==================================================================
                    vTabelaAux = "Drop Table " & vTabelaAux2
                    If Not supCreateRecordset(vTabelaAux, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                    End If
                    vTabelaAux = "Select * into " & vTabelaAux2 & " from TMPSELECAOMATRICULA WITH(NOLOCK) "
                    vTabelaAux = vTabelaAux & " where cdMatricula = -1"
                    If Not supCreateRecordset(vTabelaAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                        Exit Function
                    End If

                    ' Restarts SQLSelecao as a full select over PTabela. Option "I" adds its WHERE
                    ' conditions to this text.
                    SQLSelecao = "SELECT " & PTabela & ".CdMatricula," & " " & PTabela & ".SqContrato "
                    SQLSelecao = SQLSelecao & " FROM " & PTabela
                    Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
                        Case "M"
                            vContratoPagto = True
                            ' Option "M": each hand-picked pair SelecaoMatricula(1..UBound) is
                            ' inserted as its own row, and index 0 is not read. A failed insert
                            ' ends the function with no result.
                            For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                                SQLCedencia = "INSERT INTO TMPSELECAOMATRICULA (cdUsuario,nrUsuario,cdMatricula,sqContrato)"
                                SQLCedencia = SQLCedencia & " VALUES(" & glbCdUsuario
                                SQLCedencia = SQLCedencia & "," & glbNrUsuario
                                SQLCedencia = SQLCedencia & ", " & dadosSelecaoFuncionario.SelecaoMatricula(Cont).cdMatricula
                                SQLCedencia = SQLCedencia & ", " & dadosSelecaoFuncionario.SelecaoMatricula(Cont).Sqcontrato & ")"
                                If Not supCreateRecordset(SQLCedencia, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                                    Exit Function
                                End If
                            Next
                        ' Option "E": selects contracts through the HistoricoCedencia rows that
                        ' match the chosen entities, payment side, movement direction and period,
                        ' and passes that query to funSQLSelecaoResumo_IncluiTmpSelecaoMatricula.
                        Case "E"
                            vContratoPagto = True

                            SQLCedencia = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
                            SQLCedencia = SQLCedencia & " from HistoricoCedencia, " & PTabela
                            SQLCedencia = SQLCedencia & " where "
                            For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)

                                ' The list stops at the first zero entry after position 1. A "0"
                                ' at position 1 means every entity and writes the "> 0" form.
                                ' Example: entries "5", "7", "0" give "
                                ' HistoricoCedencia.cdEntidade in (5,7,", and the line after the
                                ' loop turns the trailing comma into ") ".
                                If Val(dadosSelecaoFuncionario.SelecaoEntidade(Cont)) = 0 And Cont > 1 Then
                                    Exit For
                                ElseIf dadosSelecaoFuncionario.SelecaoEntidade(Cont) = "0" Then
                                    SQLCedencia = SQLCedencia & " (HistoricoCedencia.cdEntidade > 0 "
                                    Exit For
                                End If

                                If Cont = 1 Then
                                    SQLCedencia = SQLCedencia & " HistoricoCedencia.cdEntidade in ("
                                End If
                                SQLCedencia = SQLCedencia & Val(dadosSelecaoFuncionario.SelecaoEntidade(Cont)) & ","
                            Next
                            ' Drops the last character before closing. That is the trailing comma
                            ' of the IN list, or the trailing space of the "> 0 " form, which
                            ' becomes "(HistoricoCedencia.cdEntidade > 0) ".
                            SQLCedencia = Mid$(SQLCedencia, 1, VB6Methods.Len6(SQLCedencia) - 1) & ") "

                            ' The payment side can be company (inPagamento = 0), entity
                            ' (inPagamento = 1) or both, joined by OR inside one group opened by
                            ' whichever flag comes first. With both set, the text is " and
                            ' (inPagamento = 0 or  inPagamento = 1)". The closing parenthesis
                            ' below is appended in every case.
                            If dadosSelecaoFuncionario.inPagtoEmpresa Then
                                SQLCedencia = SQLCedencia & " and (inPagamento = 0"
                                vTemPagtoEmpresa = True
                            End If

                            If dadosSelecaoFuncionario.inPagtoEntidade Then
                                If vTemPagtoEmpresa Then
                                    SQLCedencia = SQLCedencia & " or "
                                Else
                                    SQLCedencia = SQLCedencia & " and ("
                                End If
                                SQLCedencia = SQLCedencia & " inPagamento = 1"
                            End If
                            SQLCedencia = SQLCedencia & ")"

                            ' inTipoMovimentacao 1 selects rows with inCedido = 1; any other value
                            ' selects rows with inCedido = 0.
                            If dadosSelecaoFuncionario.inTipoMovimentacao = 1 Then
                                SQLCedencia = SQLCedencia & " AND inCedido = 1"
                            Else
                                SQLCedencia = SQLCedencia & " AND inCedido = 0"
                            End If

                            ' The join uses both cdMatricula and sqContrato, because a
                            ' registration number alone can match several contracts.
                            SQLCedencia = SQLCedencia & " AND " & PTabela & ".cdMatricula = HistoricoCedencia.cdMatricula"
                            SQLCedencia = SQLCedencia & " AND " & PTabela & ".sqContrato = HistoricoCedencia.sqContrato"

                            ' Same dismissal rule as in the general fragment, written again
                            ' because this cession query is built separately.
                            If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then

                                SQLCedencia = SQLCedencia & " AND "
                                SQLCedencia = SQLCedencia & " ((" & PTabela & ".dtCalcRescisao is null) "

                                If dadosSelecaoFuncionario.inDemitidosMes Then
                                    If Not vVerifica Then
                                        SQLCedencia = SQLCedencia & " OR (" & PTabela & ".dtCalcRescisao >= #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "# ))"
                                    Else
                                        SQLCedencia = SQLCedencia & " OR exists(Select cdEscala from TabelaEscala"
                                        SQLCedencia = SQLCedencia & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                        SQLCedencia = SQLCedencia & "   and  dtCalculo = #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "#"
                                        SQLCedencia = SQLCedencia & "   and  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                                    End If
                                Else
                                    If Not vVerifica Then
                                        SQLCedencia = SQLCedencia & " OR (" & PTabela & ".dtCalcRescisao > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtInicio)), "mm/dd/yyyy", 0, 0) & "# ))"
                                    Else
                                        SQLCedencia = SQLCedencia & " OR exists(Select cdEscala from TabelaEscala"
                                        SQLCedencia = SQLCedencia & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                        SQLCedencia = SQLCedencia & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                                        SQLCedencia = SQLCedencia & "   and  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                                    End If
                                End If
                            End If

                            ' Same admission bound as elsewhere: the last day of DtFim's month, or
                            ' dtPontoAte of the scale row for DtFim.
                            If Not vVerifica Then
                                SQLCedencia = SQLCedencia & " AND (" & PTabela & ".dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "# )"
                            Else
                                SQLCedencia = SQLCedencia & " AND exists(Select cdEscala from TabelaEscala"
                                SQLCedencia = SQLCedencia & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                SQLCedencia = SQLCedencia & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                                SQLCedencia = SQLCedencia & "   and  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                            End If

                            ' A cession counts when its interval overlaps the period from DtInicio
                            ' to the last day of DtFim's month. That is, it starts inside the
                            ' period, ends inside it, has no end and started by the period end, or
                            ' spans the whole period.
                            If Not vVerifica Then
                                SQLCedencia = SQLCedencia & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "#)"
                                SQLCedencia = SQLCedencia & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "#)"
                                SQLCedencia = SQLCedencia & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "#)"
                                SQLCedencia = SQLCedencia & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "#))"
                            Else
                                ' With simulated scales, the same four overlap tests use dtPontoDe
                                ' and dtPontoAte of the TabelaEscala row calculated at DtFim.
                                SQLCedencia = SQLCedencia & " AND exists(Select cdEscala from TabelaEscala"
                                SQLCedencia = SQLCedencia & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                                SQLCedencia = SQLCedencia & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                                SQLCedencia = SQLCedencia & "   and ((HistoricoCedencia.DtInicio Between TabelaEscala. dtPontoDe and TabelaEscala.dtPontoAte)"
                                SQLCedencia = SQLCedencia & "   or (HistoricoCedencia.DtFim Between TabelaEscala. dtPontoDe and TabelaEscala.dtPontoAte)"
                                SQLCedencia = SQLCedencia & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= TabelaEscala.dtPontoAte)"
                                SQLCedencia = SQLCedencia & "   or (HistoricoCedencia.DtFim >= TabelaEscala. dtPontoDe and HistoricoCedencia.DtInicio <= TabelaEscala.dtPontoAte)))"
                            End If
                            vTabelaAux = SQLCedencia
                            ' SQLInsert is passed in its current state. A False result from the
                            ' helper ends the function without a result.
                            If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                Exit Function
                            End If
                        Case "I"
                            ' Option "I". With cdFilial 0, it selects contracts that hold
                            ' indicator nrNivelOrganograma at one of the SelecaoLotacao sequences.
                            ' Other cdFilial values pick one column and run the helper once for
                            ' each selected value.
                            vContratoPagto = True

                            SQLCedencia = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
                            SQLSelecao = SQLSelecao & " WHERE "

                            If dadosSelecaoFuncionario.cdFilial = 0 Then
                                SQLSelecao = SQLSelecao & " (exists(Select cdIndicador from IndicadorFuncionalFuncionario "
                                SQLSelecao = SQLSelecao & " WHERE IndicadorFuncionalFuncionario.cdMatricula =" & PTabela & ".cdMatricula"
                                SQLSelecao = SQLSelecao & " AND IndicadorFuncionalFuncionario.sqContrato =" & PTabela & ".sqContrato"
                                SQLSelecao = SQLSelecao & " AND cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                                SQLSelecao = SQLSelecao & " AND ("
                                For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                                    SQLSelecao = SQLSelecao & " nrSequencia = " & dadosSelecaoFuncionario.SelecaoLotacao(Cont) & " or "
                                Next
                                ' Each sequence is appended with " or ", so cutting 4 characters
                                ' removes the last connector. For example, sequences 2 and 5 give
                                ' " nrSequencia = 2 or  nrSequencia = 5)".
                                SQLSelecao = Mid$(SQLSelecao, 1, VB6Methods.Len6(SQLSelecao) - 4) & ")"
                                If dadosSelecaoFuncionario.inTipoSelecao.Value = "1" Then ' Se for seleção Com e Sem não pode se filtrar se tem ou não a escolhida.
                                    ' With inTipoSelecao "1", contracts without that indicator are
                                    ' also accepted, so the condition covers holders of the chosen
                                    ' sequences and non-holders.
                                    SQLSelecao = SQLSelecao & " or not exists(Select cdIndicador from IndicadorFuncionalFuncionario "
                                    SQLSelecao = SQLSelecao & " WHERE IndicadorFuncionalFuncionario.cdMatricula =" & PTabela & ".cdMatricula"
                                    SQLSelecao = SQLSelecao & " AND IndicadorFuncionalFuncionario.sqContrato =" & PTabela & ".sqContrato"
                                    SQLSelecao = SQLSelecao & " AND cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma & ")"
                                End If
                                SQLSelecao = SQLSelecao & ")"

                                SQLSelecao = SQLSelecao & ") "

                                ' The helper receives the complete select text with its WHERE,
                                ' including the indicator exists clause and its closing
                                ' parentheses.
                                vTabelaAux = SQLSelecao
                                If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                    Exit Function
                                End If

                                SQLSelecao = SQLSelecao & ") "
                            Else
                                Select Case dadosSelecaoFuncionario.cdFilial
                                    Case 1
                                        SQLSelecao = SQLSelecao & " cdVinculoEmpregaticio in("
                                        ' One query and one helper call per value. The base text
                                        ' ending in "in(" stays in SQLSelecao, and only the value
                                        ' and the closing parenthesis change in vTabelaAux.
                                        ' glbParametro is used as scratch space.
                                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
                                            glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(Cont)
                                            vTabelaAux = SQLSelecao & glbParametro & ")"
                                            If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                                Exit Function
                                            End If
                                        Next
                                    Case 2
                                        SQLSelecao = SQLSelecao & " cdTipoCargoEmprego in("
                                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
                                            glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(Cont)
                                            vTabelaAux = SQLSelecao & glbParametro & ")"
                                            If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                                Exit Function
                                            End If
                                        Next
                                    Case 3
                                        SQLSelecao = SQLSelecao & " cdLocal in("
                                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
                                            glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(Cont)
                                            vTabelaAux = SQLSelecao & glbParametro & ")"
                                            If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                                Exit Function
                                            End If
                                        Next
                                    Case 4
                                        ' The organogram for accounting locals is
                                        ' cdOrganogramaContabil of the default integration type;
                                        ' when there is no such row, glbcdOrganogramaPrincipal is
                                        ' used. glbParametro is then reused to hold each entity
                                        ' value.
                                        glbParametro = "Select cdOrganogramaContabil from TipoIntegracao"
                                        glbParametro = glbParametro & " where inIntegracaoPadrao = -1"
                                        If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                            Exit Function
                                        Else
                                            glbParametro = glbcdOrganogramaPrincipal
                                            If Not (glbSnapShot.EOF) Then
                                                glbParametro = glbSnapShot!cdOrganogramaContabil.Value
                                            End If
                                            glbSnapShot.Close()
                                            SQLSelecao = SQLSelecao & " exists(Select Lotacao.cdLocal from Lotacao"
                                            SQLSelecao = SQLSelecao & " where cdOrganograma =" & Val(glbParametro)
                                            SQLSelecao = SQLSelecao & " and " & PTabela & ".cdLocal = Lotacao.cdLocal"
                                            SQLSelecao = SQLSelecao & " and Lotacao.cdLocalContabil in("
                                            For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
                                                glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(Cont)
                                                ' Two closing parentheses end both the
                                                ' cdLocalContabil IN list and the exists subquery on
                                                ' Lotacao.
                                                vTabelaAux = SQLSelecao & glbParametro & "))"

                                                If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                                    Exit Function
                                                End If
                                            Next
                                        End If
                                    Case 5
                                        SQLSelecao = SQLSelecao & " cdCargo in("
                                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
                                            glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(Cont)
                                            vTabelaAux = SQLSelecao & glbParametro & ")"
                                            If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                                Exit Function
                                            End If
                                        Next
                                    Case 6
                                        SQLSelecao = SQLSelecao & " cdLocal in("
                                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
                                            glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(Cont)
                                            vTabelaAux = SQLSelecao & glbParametro & ")"
                                            If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                                Exit Function
                                            End If
                                        Next
                                    Case 7
                                        SQLSelecao = SQLSelecao & " cdSituacaoContrato in("
                                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade, 1)
                                            glbParametro = dadosSelecaoFuncionario.SelecaoEntidade(Cont)
                                            vTabelaAux = SQLSelecao & glbParametro & ")"
                                            If Not funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(vTabelaAux2, SQLInsert, PTabela, vTabelaAux) Then
                                                Exit Function
                                            End If
                                        Next
                                End Select
                            End If
                    End Select

                    ' From here on, vTabelaAux is rebuilt as the final query over PTabela. The
                    ' Mid$ on "FROM" further down turns it into the insert.
                    SQLSelecao = SQLSelecao & " WHERE "
                    vTabelaAux = "Select " & PTabela & ".cdMatricula," & PTabela & ".sqContrato"
                    vTabelaAux = vTabelaAux & " from " & PTabela
                    vTabelaAux = vTabelaAux & " WHERE cdMatricula > 0 "

                    ' Link choices are ORed inside one group. For example, values 1 and 3 give "
                    ' and  (<table>.cdVinculoEmpregaticio = 1 OR <table>.cdVinculoEmpregaticio =
                    ' 3) ", with <table> being PTabela.
                    If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1) > 0 Then
                        vTabelaAux = vTabelaAux & " and "
                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1)
                            If Cont = 1 Then
                                vTabelaAux = vTabelaAux & " ("
                            Else
                                vTabelaAux = vTabelaAux & " OR "
                            End If
                            vTabelaAux = vTabelaAux & PTabela & ".cdVinculoEmpregaticio = " & Trim(dadosSelecaoFuncionario.SelecaoVinculo(Cont))
                        Next
                        vTabelaAux = vTabelaAux & ") "
                    End If

                    If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
                        vTabelaAux = vTabelaAux & " and "
                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)
                            If Cont = 1 Then
                                vTabelaAux = vTabelaAux & " ("
                            Else
                                vTabelaAux = vTabelaAux & " OR "
                            End If
                            ' Each cargo entry holds the code in its first 4 characters. When it
                            ' contains "@", characters 6 to 11 hold a function code, and unless
                            ' they read "Todas", both cdCargo and cdFuncaoCargo must match. For
                            ' example, "0012@ABC" gives cdCargo = 0012 and cdFuncaoCargo = "ABC".
                            If InStr(dadosSelecaoFuncionario.SelecaoCargo(Cont), "@") Then
                                vTabelaAux = vTabelaAux & " ("
                            End If
                            vTabelaAux = vTabelaAux & PTabela & ".cdCargo = " & Trim(Mid$(dadosSelecaoFuncionario.SelecaoCargo(Cont), 1, 4))
                            If InStr(dadosSelecaoFuncionario.SelecaoCargo(Cont), "@") > 0 And Mid$(dadosSelecaoFuncionario.SelecaoCargo(Cont), 6, 6) <> "Todas" Then
                                vTabelaAux = vTabelaAux & " and " & PTabela & ".cdFuncaoCargo = """ & supDuplicaAspas(Trim(Mid$(dadosSelecaoFuncionario.SelecaoCargo(Cont), 6, 6))) & """)"
                            Else
                                vTabelaAux = vTabelaAux & ") "
                            End If
                        Next
                        vTabelaAux = vTabelaAux & ") "
                    End If

                    ' Cargo groups: non-blank 4-character codes are collected with a trailing
                    ' comma each, the last comma is cut, and the contract's cdCargo must belong to
                    ' one of those groups in Cargo.
                    If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then
                        glbParametro = ""
                        vTabelaAux = vTabelaAux & " and "
                        For Cont = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1)
                            If Trim(Mid$(dadosSelecaoFuncionario.SelecaoCargoGrupo(Cont), 1, 4)) <> "" Then
                                glbParametro = glbParametro & Mid$(dadosSelecaoFuncionario.SelecaoCargoGrupo(Cont), 1, 4) & ","
                            End If
                        Next
                        vTabelaAux = vTabelaAux & " cdCargo in(Select cdCargo from Cargo"
                        vTabelaAux = vTabelaAux & "   where cdCargoGrupo in(" & Mid$(glbParametro, 1, VB6Methods.Len6(glbParametro) - 1) & ")"
                        vTabelaAux = vTabelaAux & ") "
                    End If
                End If


                ' Common criteria, added on every path that reaches the insert, including the "T"
                ' shortcut: dismissal, admission and functional situation, with the same bounds as
                ' the fragment built earlier.
                If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
                    vTabelaAux = vTabelaAux & " and ((" & PTabela & ".dtCalcRescisao is null) "

                    If dadosSelecaoFuncionario.inDemitidosMes Then
                        If Not vVerifica Then
                            vTabelaAux = vTabelaAux & " OR (" & PTabela & ".dtCalcRescisao >= #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "# ))"
                        Else
                            vTabelaAux = vTabelaAux & " OR exists(Select cdEscala from TabelaEscala"
                            vTabelaAux = vTabelaAux & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            vTabelaAux = vTabelaAux & "   and  dtCalculo = #" & VB6Methods.Format6(DtInicio, "mm/dd/yyyy", 0, 0) & "#"
                            vTabelaAux = vTabelaAux & "   and  " & PTabela & ".dtCalcRescisao >=  dtPontoDe))"
                        End If
                    Else
                        If Not vVerifica Then
                            vTabelaAux = vTabelaAux & " OR (" & PTabela & ".dtCalcRescisao > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtInicio)), "mm/dd/yyyy", 0, 0) & "# ))"
                        Else
                            vTabelaAux = vTabelaAux & " OR exists(Select cdEscala from TabelaEscala"
                            vTabelaAux = vTabelaAux & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                            vTabelaAux = vTabelaAux & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                            vTabelaAux = vTabelaAux & "   and  " & PTabela & ".dtCalcRescisao > dtPontoAte))"
                        End If
                    End If
                End If

                ' Admission bound for the final query: the last day of DtFim's month, or
                ' dtPontoAte of the scale row for DtFim.
                If Not vVerifica Then
                    vTabelaAux = vTabelaAux & " AND (" & PTabela & ".dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtFim)), "mm/dd/yyyy", 0, 0) & "# )"
                Else
                    vTabelaAux = vTabelaAux & " AND exists(Select cdEscala from TabelaEscala"
                    vTabelaAux = vTabelaAux & " where TabelaEscala.cdEscala = " & PTabela & ".cdEscalaTrabalho"
                    vTabelaAux = vTabelaAux & "   and  dtCalculo = #" & VB6Methods.Format6(DtFim, "mm/dd/yyyy", 0, 0) & "#"
                    vTabelaAux = vTabelaAux & "   and  " & PTabela & ".dtAdmissao <= dtPontoAte)"
                End If

                ' inSituacaoFuncional is left unqualified; PTabela is the only table in the FROM
                ' of this query.
                vTabelaAux = vTabelaAux & " AND (inSituacaoFuncional in (" & vSituacaoFuncional & ")"
                'mai/2005 - Incluido para considerar Beneficiários de Pensão Judicial
                If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                    vTabelaAux = vTabelaAux & " or " & PTabela & ".inPensaoJudicial = -1"
                End If
                vTabelaAux = vTabelaAux & ")"

                ' Keeps only pairs gathered in vTabelaAux2 for this user. The existing comment
                ' explains why sqContrato is matched too.
                If vContratoPagto Then
                    vTabelaAux = vTabelaAux & " AND Exists (Select cdMatricula,sqContrato from " & vTabelaAux2
                    vTabelaAux = vTabelaAux & " WHERE " & vTabelaAux2 & ".cdUsuario = " & glbCdUsuario
                    vTabelaAux = vTabelaAux & " AND " & vTabelaAux2 & ".nrUsuario = " & glbNrUsuario
                    vTabelaAux = vTabelaAux & " AND " & vTabelaAux2 & ".cdMatricula = " & PTabela & ".cdMatricula"
                    'Pode ser que tenha duas matriculas com mesmo CDMATRICULA, o que diferencia é o SQCONTRATO
                    vTabelaAux = vTabelaAux & " AND " & vTabelaAux2 & ".sqContrato = " & PTabela & ".sqContrato)"
                End If

                ' Swaps the select list of vTabelaAux for the user columns. The Mid$ from the
                ' first "FROM" (searched in upper case) keeps the FROM and WHERE parts. That first
                ' "FROM" is always the one after the column list, because the column names contain
                ' none.
                SQLInsert = "INSERT INTO TMPSELECAOMATRICULA"
                SQLInsert = SQLInsert & " Select " & glbCdUsuario & " as cdUsuario, " & glbNrUsuario & " as nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato "
                SQLInsert = SQLInsert & Mid$(vTabelaAux, InStr(UCase$(vTabelaAux), "FROM"))

                ' If this insert fails, nothing below runs and the function returns no result.
                If supCreateRecordset(SQLInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) = True Then
                    ' Se foi movimentado mais que o 300 de readequação salarial, o sql esta ficando maior
                    ' que o permitido pelo SQL-92, sendo necessário testar a tabela de trabalho.
                    ' CONCLUIU-SE QUE DELETAR A TABELA TAMBÉM DEMORA. OK.
                    ' NÃO EXISTE HINT PARA INDICAR QUE A TABELA É DE TAMANHO FIXO.
                    If vContratoPagto Then
                        ' vTabelaAux2 is only needed by the insert just run, so it is dropped as
                        ' soon as that insert succeeds.
                        SQLInsert = "Drop Table " & vTabelaAux2
                        If Not supCreateRecordset(SQLInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            Exit Function
                        End If
                    End If
                    ''* Ao final de tudo coloco as matriculas da work no TMPSELECAOMATRICULA para não perder
                    ''    o critério de seleção.
                    If vSelecaoLotacao_Entidade = True Then
                        SQLSelecao = "Delete * from " & vTabelaWorkFunc
                        SQLSelecao = SQLSelecao & " where  exists ("
                        SQLSelecao = SQLSelecao & " SELECT cdMatricula FROM TMPSELECAOMATRICULA"
                        SQLSelecao = SQLSelecao & " WHERE TMPSELECAOMATRICULA.cdUsuario = " & glbCdUsuario
                        SQLSelecao = SQLSelecao & " AND TMPSELECAOMATRICULA.nrUsuario = " & glbNrUsuario
                        SQLSelecao = SQLSelecao & " AND TMPSELECAOMATRICULA.cdMatricula = " & vTabelaWorkFunc & ".cdMatricula"
                        SQLSelecao = SQLSelecao & " AND TMPSELECAOMATRICULA.sqContrato = " & vTabelaWorkFunc & ".sqContrato)"
                        If Not supCreateRecordset(SQLSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            Exit Function
                        End If
                        ' This delete must come after the pool has been reduced, because the
                        ' reduction reads the current selection from TMPSELECAOMATRICULA.
                        SQLSelecao = "Delete from TMPSELECAOMATRICULA"
                        SQLSelecao = SQLSelecao & " where cdUsuario = " & glbCdUsuario
                        SQLSelecao = SQLSelecao & " and nrUsuario = " & glbNrUsuario
                        If Not supCreateRecordset(SQLSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            Exit Function
                        End If
                        SQLSelecao = "INSERT INTO TMPSELECAOMATRICULA"
                        SQLSelecao = SQLSelecao & " Select " & glbCdUsuario & " as cdUsuario, " & glbNrUsuario & " as nrUsuario, " & vTabelaWorkFunc & ".cdMatricula, " & vTabelaWorkFunc & ".sqContrato "
                        SQLSelecao = SQLSelecao & " from " & vTabelaWorkFunc
                        If Not supCreateRecordset(SQLSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            Exit Function
                        End If
                        SQLSelecao = "Drop Table " & vTabelaWorkFunc
                        If Not supCreateRecordset(SQLSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            Exit Function
                        End If
                    End If

                    ' The returned fragment ties the caller's PTabela rows to this user's rows in
                    ' TMPSELECAOMATRICULA. It is set before the filter runs; the filter steps
                    ' below change the table's contents, not the fragment.
                    SQLSelecao = " AND  exists ("
                    SQLSelecao = SQLSelecao & " SELECT cdMatricula FROM TMPSELECAOMATRICULA"
                    SQLSelecao = SQLSelecao & " WHERE TMPSELECAOMATRICULA.cdUsuario = " & glbCdUsuario
                    SQLSelecao = SQLSelecao & " AND TMPSELECAOMATRICULA.nrUsuario = " & glbNrUsuario
                    SQLSelecao = SQLSelecao & " AND TMPSELECAOMATRICULA.cdMatricula = " & PTabela & ".cdMatricula"
                    SQLSelecao = SQLSelecao & " AND TMPSELECAOMATRICULA.sqContrato = " & PTabela & ".sqContrato)"
                    funSQLSelecaoResumo = SQLSelecao

                    '=================================================
                    SQLFiltro = ""
                    ' With a stored filter, SQLFiltro starts as "S" and is cleared when any line
                    ' names a table other than Funcionario or Pessoa, or uses one of the listed
                    ' campo1 codes. Such filters go to AplicaFiltroSelecao instead of the SQL
                    ' delete.
                    If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) > 0 Then
                        SQLFiltro = "S"
                        For ContFiltro = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
                            If glbArrayFiltro(ContFiltro).campo10 <> "Funcionario" And glbArrayFiltro(ContFiltro).campo10 <> "Pessoa" And glbArrayFiltro(ContFiltro).campo10 <> "" Then
                                SQLFiltro = ""
                                Exit For
                            ElseIf Val(glbArrayFiltro(ContFiltro).campo1) = 178 Or Val(glbArrayFiltro(ContFiltro).campo1) = 179 Or Val(glbArrayFiltro(ContFiltro).campo1) = 180 Then
                                SQLFiltro = ""
                                Exit For
                            ElseIf Val(glbArrayFiltro(ContFiltro).campo1) = 351 Then
                                SQLFiltro = ""
                                Exit For
                            ElseIf Val(glbArrayFiltro(ContFiltro).campo1) = 378 Or Val(glbArrayFiltro(ContFiltro).campo1) = 379 Or Val(glbArrayFiltro(ContFiltro).campo1) = 380 Or Val(glbArrayFiltro(ContFiltro).campo1) = 381 Or Val(glbArrayFiltro(ContFiltro).campo1) = 382 Then
                                SQLFiltro = ""
                                Exit For
                            End If
                        Next
                        If SQLFiltro = "S" Then
                            ' Builds a delete that keeps only this user's pairs meeting the filter
                            ' expression over Funcionario joined to Pessoa. The subquery is
                            ' correlated on both cdMatricula and sqContrato.
                            SQLFiltro = "Delete From TMPSELECAOMATRICULA"
                            SQLFiltro = SQLFiltro & " Where cdUsuario = " & glbCdUsuario
                            SQLFiltro = SQLFiltro & " and nrUsuario = " & glbNrUsuario
                            SQLFiltro = SQLFiltro & " and cdMatricula not in"
                            SQLFiltro = SQLFiltro & " (Select cdMatricula from Funcionario, Pessoa"
                            SQLFiltro = SQLFiltro & " where Funcionario.cdPessoa = Pessoa.cdPessoa"
                            SQLFiltro = SQLFiltro & " and (TMPSELECAOMATRICULA.cdMatricula = Funcionario.cdMatricula"
                            SQLFiltro = SQLFiltro & " and TMPSELECAOMATRICULA.sqContrato = Funcionario.sqContrato) and ("
                            For ContFiltro = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
                                If glbArrayFiltro(ContFiltro).campo10 = "Funcionario" Or glbArrayFiltro(ContFiltro).campo10 = "Pessoa" Then
                                    ' campo12 sets how the value campo5 is written. "N" and
                                    ' numeric use campo4 as the operator with the raw value, "A"
                                    ' uses like with a double-quoted value, and "D" writes a date
                                    ' as #mm/dd/yyyy#. Only lines on Funcionario or Pessoa add
                                    ' text.
                                    Select Case glbArrayFiltro(ContFiltro).campo12
                                        Case "N"   'neutro
                                            SQLFiltro = SQLFiltro & glbArrayFiltro(ContFiltro).campo10 & "." & glbArrayFiltro(ContFiltro).campo11 & " " & glbArrayFiltro(ContFiltro).campo4
                                            SQLFiltro = SQLFiltro & " " & glbArrayFiltro(ContFiltro).campo5
                                        Case "A"   'like
                                            If InStr(glbArrayFiltro(ContFiltro).campo5, "*") > 0 Then
                                                SQLFiltro = SQLFiltro & glbArrayFiltro(ContFiltro).campo10 & "." & glbArrayFiltro(ContFiltro).campo11 & " like "
                                                SQLFiltro = SQLFiltro & """" & supDuplicaAspas(glbArrayFiltro(ContFiltro).campo5) & """"
                                            Else
                                                SQLFiltro = SQLFiltro & glbArrayFiltro(ContFiltro).campo10 & "." & glbArrayFiltro(ContFiltro).campo11 & " like "
                                                SQLFiltro = SQLFiltro & """" & supDuplicaAspas(glbArrayFiltro(ContFiltro).campo5) & """"
                                            End If
                                        Case "D" 'data
                                            SQLFiltro = SQLFiltro & glbArrayFiltro(ContFiltro).campo10 & "." & glbArrayFiltro(ContFiltro).campo11 & " " & glbArrayFiltro(ContFiltro).campo4
                                            SQLFiltro = SQLFiltro & " #" & VB6Methods.Format6(glbArrayFiltro(ContFiltro).campo5, "mm/dd/yyyy", 0, 0) & "#"
                                        Case Else  'numerico
                                            SQLFiltro = SQLFiltro & glbArrayFiltro(ContFiltro).campo10 & "." & glbArrayFiltro(ContFiltro).campo11 & " " & glbArrayFiltro(ContFiltro).campo4
                                            SQLFiltro = SQLFiltro & " " & glbArrayFiltro(ContFiltro).campo5
                                    End Select
                                    ' campo6 holds the connector to the next line ("e" for AND,
                                    ' "ou" for OR), which can also open or close a parenthesis.
                                    ' "fim" marks the last line, and an unmatched value adds
                                    ' nothing.
                                    Select Case glbArrayFiltro(ContFiltro).campo6
                                        Case "e"
                                            SQLFiltro = SQLFiltro & " AND "
                                        Case "ou"
                                            SQLFiltro = SQLFiltro & " OR "
                                        Case "e ("
                                            SQLFiltro = SQLFiltro & " AND ("
                                        Case "ou ("
                                            SQLFiltro = SQLFiltro & " OR ("
                                        Case ") e"
                                            SQLFiltro = SQLFiltro & ") AND "
                                        Case ") ou"
                                            SQLFiltro = SQLFiltro & ") OR "
                                        Case "fim"
                                            SQLFiltro = SQLFiltro & "  "
                                        Case ") fim"
                                            SQLFiltro = SQLFiltro & ")"
                                        Case ")) fim"
                                            SQLFiltro = SQLFiltro & ") )"
                                    End Select
                                End If
                            Next
                            ' Closes the "and (" group opened before the loop and the not-in
                            ' subquery. The result of the delete is ignored.
                            SQLFiltro = SQLFiltro & "))"
                            If Not supCreateRecordset(SQLFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                            End If
                        Else
                            ' Otherwise AplicaFiltroSelecao applies the filter at the period end.
                            ' If it sets glbRelatorioCancelado, the user's selection is emptied,
                            ' so the returned fragment matches no row.
                            glbRelatorioCancelado = False
                            Call AplicaFiltroSelecao(DtFim, dadosSelecaoFuncionario)
                            If glbRelatorioCancelado Then
                                SQLFiltro = "Delete From TMPSELECAOMATRICULA"
                                SQLFiltro = SQLFiltro & " Where cdUsuario = " & glbCdUsuario
                                SQLFiltro = SQLFiltro & " and nrUsuario = " & glbNrUsuario
                                If Not supCreateRecordset(SQLFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DML, glbPlataforma) Then
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                    ' Runs last, with the selection data, on every path where the main insert
                    ' succeeded and no step before it failed.
                    Call LIB_UsuarioLocal_Delete_TMPSELECAOMATRICULA(dadosSelecaoFuncionario)
                End If
            End With
        End If

    End Function

End Class
