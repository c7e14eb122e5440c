' Part of the clsFuncionario class: private checks and setup steps for one employee contract,
' identified by a registration number and a contract sequence. Seven zzzDataAdmissao_ functions
' each query one table for rows of that contract dated before a given date, and return True only
' when the query runs and finds none. zzzInicializaDados stores the parameter collection, loads
' the Funcionario row into glfFuncionario and fills glfDataMenorFichaFinanceira and glfDataFolha,
' so it must run before code that reads those fields. zzzFichaFinanceiraMes reports whether a
' tpCalculo 9 entry exists for the competence glbDtRef. Every query goes through
' supCreateRecordset, and its rows are read only when (Not result) = 0, that is when the call
' returns True.
Imports SULibrary

Partial Friend Class clsFuncionario

    ''' <summary>
    ''' Tells whether an admission date of parData is compatible with MovimentoFuncao by looking for
    ''' any row whose dtInicio is earlier. For example, parData "15/03/2020" is formatted into the
    ''' literal #03/15/2020#, and a row starting 01/02/2020 makes the result False. If
    ''' supCreateRecordset fails, the result stays False, so a failed query blocks the date the same
    ''' way a conflicting row does.
    ''' </summary>
    Private Function zzzDataAdmissao_Contrato(ByVal parMatricula As Integer, _
                                        ByVal parContrato As Short, _
                                        ByVal parData As String _
                                        ) As Boolean

        '
        Dim SQL As String
        ' Passed as the last argument of supCreateRecordset and read after the call, so it holds
        ' the opened recordset only in the success branch.
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        '
        SQL = "SELECT cdmatricula FROM MovimentoFuncao"
        '
        zzzDataAdmissao_Contrato = False
        '
        If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicio < #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

            ' EOF right after opening means no row matched, so no movement starts before parData.
            If Not RegistrosSQL.EOF Then
                zzzDataAdmissao_Contrato = False
            Else
                zzzDataAdmissao_Contrato = True
            End If

            ' Closed only inside the success branch, because that is the only path where the
            ' recordset was opened.
            RegistrosSQL.Close()
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Same check as zzzDataAdmissao_Contrato, applied to HistoricoCedencia and its dtInicio
    ''' column.
    ''' </summary>
    Private Function zzzDataAdmissao_Cedencia(ByVal parMatricula As Integer, _
                                        ByVal parContrato As Short, _
                                        ByVal parData As String _
                                        ) As Boolean

        '
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        '
        SQL = "SELECT cdmatricula FROM HistoricoCedencia"
        '
        zzzDataAdmissao_Cedencia = False
        '
        If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicio < #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

            If Not RegistrosSQL.EOF Then
                zzzDataAdmissao_Cedencia = False
            Else
                zzzDataAdmissao_Cedencia = True
            End If

            RegistrosSQL.Close()
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Same check, applied to FuncionarioLinha, but it compares dtInicioValidade instead of
    ''' dtInicio.
    ''' </summary>
    Private Function zzzDataAdmissao_ValeTransporte(ByVal parMatricula As Integer, _
                                        ByVal parContrato As Short, _
                                        ByVal parData As String _
                                        ) As Boolean

        '
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        '
        SQL = "SELECT cdmatricula FROM FuncionarioLinha"
        '
        zzzDataAdmissao_ValeTransporte = False
        '
        If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicioValidade < #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

            If Not RegistrosSQL.EOF Then
                zzzDataAdmissao_ValeTransporte = False
            Else
                zzzDataAdmissao_ValeTransporte = True
            End If

            RegistrosSQL.Close()
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Same check against AV_Funcionario using dtAvaliacao, guarded by AuditaBaseDados for that
    ''' table.
    ''' </summary>
    Private Function zzzDataAdmissao_AvaliacaoDesempenho(ByVal parMatricula As Integer, _
                                        ByVal parContrato As Short, _
                                        ByVal parData As String _
                                        ) As Boolean

        '
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        zzzDataAdmissao_AvaliacaoDesempenho = False
        '
        If Not AuditaBaseDados("GP", "AV_Funcionario", "", "", 0) Then
            ' When AuditaBaseDados returns False for AV_Funcionario, no query is issued and the
            ' date passes this check.
            zzzDataAdmissao_AvaliacaoDesempenho = True
        Else
            SQL = "SELECT cdmatricula FROM AV_Funcionario"

            ' Here the rows compared are evaluation dates, so any evaluation recorded before
            ' parData rejects it.
            If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtAvaliacao < #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

                If Not RegistrosSQL.EOF Then
                    zzzDataAdmissao_AvaliacaoDesempenho = False
                Else
                    zzzDataAdmissao_AvaliacaoDesempenho = True
                End If

                RegistrosSQL.Close()
                '
            End If
        End If

    End Function

    ''' <summary>
    ''' Same check, applied to MovimentoAtoLegal using dtInicioValidade.
    ''' </summary>
    Private Function zzzDataAdmissao_AtoLegal(ByVal parMatricula As Integer, _
                                        ByVal parContrato As Short, _
                                        ByVal parData As String _
                                        ) As Boolean

        '
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        '
        SQL = "SELECT cdmatricula FROM MovimentoAtoLegal"
        '
        zzzDataAdmissao_AtoLegal = False
        '
        If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicioValidade < #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

            If Not RegistrosSQL.EOF Then
                zzzDataAdmissao_AtoLegal = False
            Else
                zzzDataAdmissao_AtoLegal = True
            End If

            RegistrosSQL.Close()
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Same check, applied to MovimentoFixo using dtInicioValidade.
    ''' </summary>
    Private Function zzzDataAdmissao_Fixo(ByVal parMatricula As Integer, _
                                        ByVal parContrato As Short, _
                                        ByVal parData As String _
                                        ) As Boolean

        '
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        '
        SQL = "SELECT cdmatricula FROM MovimentoFixo"
        '
        zzzDataAdmissao_Fixo = False
        '
        If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicioValidade < #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

            If Not RegistrosSQL.EOF Then
                zzzDataAdmissao_Fixo = False
            Else
                zzzDataAdmissao_Fixo = True
            End If

            RegistrosSQL.Close()
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Same check, applied to MovimentoEscala using dtInicio.
    ''' </summary>
    Private Function zzzDataAdmissao_Escala(ByVal parMatricula As Integer, _
                                        ByVal parContrato As Short, _
                                        ByVal parData As String _
                                        ) As Boolean

        '
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        '
        SQL = "SELECT cdmatricula FROM MovimentoEscala"
        '
        zzzDataAdmissao_Escala = False
        '
        If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicio < #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

            If Not RegistrosSQL.EOF Then
                zzzDataAdmissao_Escala = False
            Else
                zzzDataAdmissao_Escala = True
            End If

            RegistrosSQL.Close()
        End If
        '
    End Function

    ''' <summary>
    ''' Returns the earliest dtCompetencia in FichaFinanceira for the contract, as the recordset
    ''' value. It returns an empty string when the query fails or when no date is found.
    ''' </summary>
    Private Function zzzFuncionario_FichaFinanceiraMenor(ByVal parMatricula As Integer, _
                                                         ByVal parContrato As Short) As String
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = ""
        '
        SQL = "SELECT min(dtCompetencia) as dtCompetencia FROM FichaFinanceira"
        '
        zzzFuncionario_FichaFinanceiraMenor = ""
        '
        If (Not supCreateRecordset(SQL & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then
            If Not RegistrosSQL.EOF Then
                ' A MIN over no rows still yields one row holding NULL, so EOF is not enough. The
                ' IsDate6 test is what keeps the empty-string result in that case.
                If VBLibrary.VB6Methods.IsDate6(RegistrosSQL("DtCompetencia").Value) Then
                    zzzFuncionario_FichaFinanceiraMenor = RegistrosSQL("DtCompetencia").Value
                End If
            End If

            RegistrosSQL.Close()
        End If
    End Function

    ''' <summary>
    ''' Prepares the shared state for one contract from parParametros, which must expose cdMatricula
    ''' and sqContrato. It returns True once the Funcionario query has run, even when no row was
    ''' found and glfFuncionario stays empty.
    ''' </summary>
    Private Function zzzInicializaDados(ByVal parParametros) As Boolean
        ' Any exception is swallowed and the result stays False. glfParametros may already have
        ' been replaced by then.
        Try

            ' glfFuncionario is recreated on every call, so data from a previous contract never
            ' carries over.
            glfParametros = Nothing
            '
            glfParametros = parParametros
            '
            zzzInicializaDados = False
            '
            glfFuncionario = New SULibrary.clsContainer
            '
            Dim RegistrosSQL As VBLibrary.DAORecordset
            '
            If InStr(1, glfParametros("cdMatricula"), "-") > 0 Then
                ' Drops the second-to-last character and keeps the last one. For example, "1234-5"
                ' (length 6) becomes Mid(1,4) "1234" plus Mid(6,1) "5", giving "12345". The result
                ' is written back into the caller's collection.
                glfParametros("cdMatricula") = Mid(glfParametros("cdMatricula"), 1, (VBLibrary.VB6Methods.Len6(glfParametros("cdMatricula")) - 2)) & Mid(glfParametros("cdMatricula"), VBLibrary.VB6Methods.Len6(glfParametros("cdMatricula")), 1)
            End If

            ' Val turns the parameters into numbers for the SQL text, so a non-numeric value
            ' becomes 0 instead of breaking the statement.
            If (Not supCreateRecordset("SELECT cdPessoa, dtAdmissao, dtRescisao, dtReintegracao, dtInclusao, InFerias, cdTipoFerias, DtUltPerFerGoz, dtInicioCargo, dtInicioNivel, dtInicioFaixa, dtInicioPeriodo13s " & _
                                  " FROM Funcionario " & _
                                  " WHERE cdmatricula = " & Val(glfParametros("cdMatricula")) & _
                                  " AND sqContrato = " & Val(glfParametros("sqContrato")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then

                If Not RegistrosSQL.EOF Then
                    ' Loads only the first row. A missing row leaves the container empty without
                    ' failing.
                    glfFuncionario.LoadFromRecordset(RegistrosSQL, False)
                End If

                RegistrosSQL.Close()
                '
                Me.glfDataMenorFichaFinanceira = zzzFuncionario_FichaFinanceiraMenor(glfParametros("cdMatricula"), glfParametros("sqContrato"))

                ' Reads dtFolha from the GP Empresa table. This only runs after the Funcionario
                ' query succeeds.
                glfDataFolha = BuscaInformacaoTabela("GP", "Empresa", "", "dtFolha")
                '
                zzzInicializaDados = True
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' True when FichaFinanceira has at least one row for this contract in the competence glbDtRef
    ''' with tpCalculo 9. TOP 1 is enough because only existence matters.
    ''' </summary>
    Private Function zzzFichaFinanceiraMes(ByVal parMatricula, ByVal parContrato) As Boolean
        Dim SQL As String
        Dim RegistrosSQL As VBLibrary.DAORecordset

        SQL = "Select top 1 vlMensal from FichaFinanceira"

        zzzFichaFinanceiraMes = False

        ' The competence date comes from glbDtRef, not from a parameter, so callers must set that
        ' global first. A failed query returns False.
        If (Not supCreateRecordset(SQL & " where cdMatricula = " & Val(parMatricula) & " and sqContrato = " & Val(parContrato) & " and dtCompetencia =#" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & " and tpCalculo = 9", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, RegistrosSQL)) = 0 Then
            If Not RegistrosSQL.EOF Then
                zzzFichaFinanceiraMes = True
            End If
            RegistrosSQL.Close()
        End If

    End Function

End Class
