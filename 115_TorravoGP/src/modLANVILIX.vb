''' <summary>
''' Works out a numeric situation code for one employee contract at a competence date.
''' funidSituacaoFuncional loads the contract and returns early on inSituacaoFuncional. Otherwise it
''' tests, in order, contract end, benefit leave, HistoricoCedencia and the
''' LANVILIX_SITUACAO_FUNCIONAL parameter table, and the first test that applies sets the code. Each
''' helper builds SQL against the database name from TraduzBancoDadosINI and runs it through
''' clsContainer.LoadFromSQL on glbDataBaseODBC. On failure a helper shows supSMsgBox and returns a
''' neutral value, so the chain goes on.
''' </summary>
Module modLANVILIX
    Private Declare Sub Sleep Lib "kernel32.dll" (ByVal dwMilliseconds As Integer)
    Private Const BFFM_SETSELECTION As Integer = &H466
    Private Const BFFM_INITIALIZED As Short = 1


    '<<PARAMETROS>>
    Public Function funidSituacaoFuncional(ByVal parCdMatricula As Integer, _
                                           ByVal parSqContrato As Short, _
                                           ByVal parcdEmpresa As Integer, _
                                           ByVal pardtCompetencia As Date) As Short

        ' Codes traced from the branches below: 0 for inSituacaoFuncional 2, 9 for 3, and 5 for a
        ' C contract with dtFimContrato set. A covering benefit leave gives 7, and a C contract in
        ' cedência gives 8 or 12. A parameter code 3 or 11 becomes 3 or 11, and any other
        ' parameter code is returned as is. When nothing else applies the result is 1 for regime
        ' C, 6 for E and 0 otherwise.
        Dim vSQL As String = ""
        Dim vFuncionario As New clsContainer
        Dim vcdBanco As String = ""
        On Error GoTo trata_erro
        ' An empresa code of 0 means the current company, and the substituted value is also what
        ' the helpers receive.
        If parcdEmpresa = 0 Then
            parcdEmpresa = glbCdEmpresa
        End If

        vcdBanco = TraduzBancoDadosINI(CShort(parcdEmpresa))

        ' The inner joins require matching VinculoEmpregaticio, Cargo and TipoCargo rows, and TOP
        ' 1 with no ORDER BY takes any one matching row.
        vSQL = "SELECT TOP 1 "
        vSQL &= "Funcionario.cdMatricula, "
        vSQL &= "Funcionario.sqContrato, "
        vSQL &= "Funcionario.InSituacaoFuncional, "
        vSQL &= "Funcionario.dtFimContrato, "
        vSQL &= "VinculoEmpregaticio.tpRegimeContrato, "
        vSQL &= "Funcionario.cdVinculoEmpregaticio, "
        vSQL &= "Funcionario.cdCargo, "
        vSQL &= "Cargo.TpCargo "
        vSQL &= "FROM " & vcdBanco & ".dbo.Funcionario as Funcionario "
        vSQL &= "INNER JOIN " & vcdBanco & ".dbo.VinculoEmpregaticio AS VinculoEmpregaticio on VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
        vSQL &= "INNER JOIN " & vcdBanco & ".dbo.Cargo AS Cargo on Cargo.cdCargo = Funcionario.cdCargo "
        vSQL &= "INNER JOIN " & vcdBanco & ".dbo.TipoCargo AS TipoCargo on TipoCargo.cdTipoCargo = Cargo.TpCargo "
        vSQL &= "WHERE Funcionario.cdmatricula = " & parCdMatricula
        vSQL &= " AND Funcionario.sqContrato=" & CStr(parSqContrato)
        ' Leaving here assigns nothing, so the Short default 0 is returned, the same value as the
        ' inSituacaoFuncional 2 case.
        If Not vFuncionario.LoadFromSQL(vSQL, glbDataBaseODBC) Then Exit Function

        If vFuncionario("inSituacaoFuncional").AsInteger = 2 Then
            funidSituacaoFuncional = 0
            Exit Function
        End If

        If vFuncionario("inSituacaoFuncional").AsInteger = 3 Then
            funidSituacaoFuncional = 9
            Exit Function
        End If


        ' This regime-based value stays the result when no later test assigns another code.
        ' Example: regime E, no benefit leave, no cedência and no parameter match gives 6.
        Dim vResultado As Short = 0
        'Verificar se possui afastamento que são considerados beneficios
        If vFuncionario("tpRegimeContrato").AsString = "C" Then
            vResultado = 1 'Comissionado
        ElseIf vFuncionario("tpRegimeContrato").AsString = "E" Then
            vResultado = 6 'Estatutário
        End If

        ' Only C contracts whose dtFimContrato reads as a non-zero integer become 5. For any other
        ' regime an end date is ignored and the checks continue.
        If vFuncionario("dtFimContrato").AsInteger <> 0 And vFuncionario("tpRegimeContrato").AsString = "C" Then
            vResultado = 5 'demitidos
        ElseIf funLANVILIX_FuncionarioAfastadoBeneficio(vFuncionario, parcdEmpresa, pardtCompetencia) Then
            vResultado = 7
        Else

            Dim vResultadoMovtoCedencia As Short
            ' The helper returns -1 when no HistoricoCedencia row covers the date or the lookup
            ' fails. A 0 or 1 from a non-C contract also goes on to the parameter lookup.
            vResultadoMovtoCedencia = funLANVILIX_FuncionarioMovtoCedencia(vFuncionario, parcdEmpresa, pardtCompetencia)
            If InLng(vResultadoMovtoCedencia, "0,1") And vFuncionario("tpRegimeContrato").AsString = "C" Then
                Select Case vResultadoMovtoCedencia
                    Case 0
                        'Movimentacao
                        vResultado = 8
                    Case 1
                        'Cedidos
                        vResultado = 12
                End Select
            Else


                Dim vResultadoSituacaoParametrizada As Byte
                ' CByte accepts 0 to 255, and a parameter code outside that range raises an
                ' overflow that is handled at trata_erro.
                vResultadoSituacaoParametrizada = CByte(funLANVILIX_FuncSituacaoFuncionalParametrizada(vFuncionario, parcdEmpresa))
                ' Zero means no parameter row matched, so the regime-based value is kept.
                If vResultadoSituacaoParametrizada > 0 Then
                    If InLng(vResultadoSituacaoParametrizada, "3,11") Then
                        'Pupiliados
                        If funLANVILIX_FuncionarioMvtoContrato(vFuncionario, parcdEmpresa, pardtCompetencia) Then
                            vResultado = 11
                        Else
                            vResultado = 3
                        End If
                    Else
                        vResultado = vResultadoSituacaoParametrizada
                    End If
                End If
            End If
        End If

        funidSituacaoFuncional = vResultado
        Exit Function
' The handler shows the translated error, then Resume runs the failing statement again instead of
' leaving the function.
trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume
    End Function


    ''' <summary>
    ''' True when a leave whose reason is listed in LANVILIX_BENEFICIO_PREVIDENCIARIO covers the
    ''' competence date. Both ends count because BETWEEN is inclusive. The result is False when the
    ''' query does not load or an error occurs.
    ''' </summary>
    Private Function funLANVILIX_FuncionarioAfastadoBeneficio(ByVal parFuncionario As clsContainer, _
                                                          ByVal parcdEmpresa As Integer, _
                                                          ByVal pardtCompetencia As Date) As Boolean
        Dim vSQL As String = ""
        Dim vResultadoAfastadoMovtoSQL As New clsContainer
        Dim vcdBanco As String = ""
        Try
            vcdBanco = TraduzBancoDadosINI(glbCdEmpresa)
            vSQL = "SELECT TOP 1 dtinicioafastamento, dtfimAfastamento FROM " & vcdBanco & ".dbo.HistoricoAfastamento as HistoricoAfastamento "
            vSQL &= "INNER JOIN " & vcdBanco & ".dbo.LANVILIX_BENEFICIO_PREVIDENCIARIO as LANVILIX_BENEFICIO_PREVIDENCIARIO ON "
            vSQL &= "  LANVILIX_BENEFICIO_PREVIDENCIARIO.CD_BENEFICIO = HistoricoAfastamento.cdMotivoAfastamento "
            vSQL &= "WHERE HistoricoAfastamento.cdMatricula = " & parFuncionario("cdMatricula").AsString
            vSQL &= "AND HistoricoAfastamento.sqContrato= " & parFuncionario("sqContrato").AsString
            vSQL &= "AND " & funSQLAjustaData(pardtCompetencia) & _
                " BETWEEN HistoricoAfastamento.dtinicioAfastamento and HistoricoAfastamento.dtFimAfastamento "

            ' The query is limited to TOP 1, so Count is 0 or 1 and only tells whether a covering
            ' leave exists.
            If vResultadoAfastadoMovtoSQL.LoadFromSQL(vSQL, glbDataBaseODBC) Then
                funLANVILIX_FuncionarioAfastadoBeneficio = (vResultadoAfastadoMovtoSQL.Count > 0)
            Else
                Exit Function
            End If
            vResultadoAfastadoMovtoSQL = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Private Function funLANVILIX_FuncionarioMovtoCedencia(ByVal parFuncionario As clsContainer, _
                                                       ByVal parcdEmpresa As Integer, _
                                                       ByVal pardtCompetencia As Date) As Short
        Dim vSQL As String = ""
        Dim vResultadoCedenciaSQL As New clsContainer
        Dim vcdBanco As String = ""

        Try
            ' Presetting -1 makes a failed load, an empty result or an exception all return -1,
            ' which funidSituacaoFuncional does not treat as 0 or 1.
            funLANVILIX_FuncionarioMovtoCedencia = -1
            vcdBanco = TraduzBancoDadosINI(CShort(parcdEmpresa))

            vSQL = "SELECT TOP 1 inCedido FROM " & vcdBanco & ".dbo.HistoricoCedencia as HistoricoCedencia "
            vSQL &= "WHERE HistoricoCedencia.cdMatricula = " & parFuncionario("cdMatricula").AsString
            vSQL &= " AND HistoricoCedencia.sqContrato= " & parFuncionario("sqContrato").AsString
            ' BETWEEN includes both dtInicio and dtFim, so a cedência that starts or ends on the
            ' competence date counts.
            vSQL &= " AND " & funSQLAjustaData(pardtCompetencia) & " BETWEEN HistoricoCedencia.dtInicio and HistoricoCedencia.dtFim "

            If vResultadoCedenciaSQL.LoadFromSQL(vSQL, glbDataBaseODBC) Then
                ' Any inCedido value is passed through unchanged, and only 0 and 1 lead to a
                ' cedência code in the caller.
                If Not vResultadoCedenciaSQL.EOF Then
                    'Retorna 0-entrada , 1-Saída
                    funLANVILIX_FuncionarioMovtoCedencia = CShort(vResultadoCedenciaSQL.Fields("inCedido").AsInteger)
                End If
            Else
                Exit Function
            End If

            vResultadoCedenciaSQL = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True when a MovimentoFuncao period for the contract covers the competence date, both ends
    ''' included. The caller uses it to choose between 11 and 3.
    ''' </summary>
    Private Function funLANVILIX_FuncionarioMvtoContrato(ByVal parFuncionario As clsContainer, _
                                                       ByVal parcdEmpresa As Integer, _
                                                       ByVal pardtCompetencia As Date) As Boolean
        Dim vSQL As String = ""
        Dim vResultadoMvtoContratoSQL As New clsContainer
        Dim vcdBanco As String = ""

        Try
            ' Presetting False makes a failed load or an exception report no movement.
            funLANVILIX_FuncionarioMvtoContrato = False

            vcdBanco = TraduzBancoDadosINI(CShort(parcdEmpresa))

            vSQL = "SELECT TOP 1 cdMatricula "
            vSQL &= " FROM " & vcdBanco & ".dbo.MovimentoFuncao as MovimentoFuncao "
            vSQL &= " WHERE cdMatricula = " & parFuncionario("cdMatricula").AsInteger
            vSQL &= "   AND sqContrato = " & parFuncionario("sqContrato").AsInteger
            vSQL &= "   AND " & funSQLAjustaData(pardtCompetencia) & " BETWEEN dtInicio AND dtFim "

            If vResultadoMvtoContratoSQL.LoadFromSQL(vSQL, glbDataBaseODBC) Then
                funLANVILIX_FuncionarioMvtoContrato = (vResultadoMvtoContratoSQL.Count > 0)
            End If
            vResultadoMvtoContratoSQL = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the contract in LANVILIX_SITUACAO_FUNCIONAL three ways, each limited to one
    ''' CD_OPCAO. Option 1 compares cd_cargo_gp with cdVinculoEmpregaticio, option 2 with TpCargo
    ''' and option 3 with cdCargo.
    ''' </summary>
    Private Function funLANVILIX_FuncSituacaoFuncionalParametrizada(ByVal parFuncionario As clsContainer, _
                                                          ByVal parcdEmpresa As Integer) As Short
        Dim vSQL As String = ""
        Dim vResultadoFuncionarioSQL As New clsContainer
        Dim vcdBanco As String = ""

        Try

            ' The result stays 0 when no row matches, the load fails or an exception occurs, and
            ' the caller reads 0 as no parameter match.
            funLANVILIX_FuncSituacaoFuncionalParametrizada = 0

            vcdBanco = TraduzBancoDadosINI(CShort(parcdEmpresa))

            ' UNION ALL keeps up to one code from each lookup, and the outer ORDER BY puts the
            ' lowest first, so the smallest matching CD_SITUACAO wins. Example: a vínculo match of
            ' 6 and a cargo match of 4 return 4.
            vSQL = "SELECT * FROM ("
            vSQL &= "SELECT TOP 1 CD_SITUACAO FROM (SELECT * FROM " & vcdBanco & ".dbo.LANVILIX_SITUACAO_FUNCIONAL WHERE CD_OPCAO = 1) AS LANVILIX_SITUACAO_FUNCIONAL "
            vSQL &= "WHERE cd_cargo_gp = " & parFuncionario("cdVinculoEmpregaticio").AsInteger
            vSQL &= "UNION ALL "
            vSQL &= "SELECT TOP 1 CD_SITUACAO FROM (SELECT * FROM " & vcdBanco & ".dbo.LANVILIX_SITUACAO_FUNCIONAL WHERE CD_OPCAO = 2) AS LANVILIX_SITUACAO_FUNCIONAL "
            vSQL &= "WHERE cd_cargo_gp = " & parFuncionario("TpCargo").AsInteger
            vSQL &= "UNION ALL "
            vSQL &= "SELECT TOP 1 CD_SITUACAO FROM (SELECT * FROM " & vcdBanco & ".dbo.LANVILIX_SITUACAO_FUNCIONAL WHERE CD_OPCAO = 3) AS LANVILIX_SITUACAO_FUNCIONAL "
            vSQL &= "WHERE cd_cargo_gp = " & parFuncionario("cdCargo").AsInteger
            vSQL &= ") AS SituacoesFuncionais_LANVILIX "
            vSQL &= " ORDER BY CD_SITUACAO "


            If vResultadoFuncionarioSQL.LoadFromSQL(vSQL, glbDataBaseODBC) Then
                If Not vResultadoFuncionarioSQL.EOF Then
                    funLANVILIX_FuncSituacaoFuncionalParametrizada = CShort(vResultadoFuncionarioSQL.Fields("CD_SITUACAO").AsInteger)
                End If
            Else
                Exit Function
            End If
            vResultadoFuncionarioSQL = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function


End Module
