' Supports an annual withholding-return process by preparing employee data in the company database
' and checking whether the company may run that process itself. The class keeps its run state in
' fields, such as the base year, the selection criteria, counters and database handles, which the
' routines read and write instead of passing values between them. CriaTabelaValidaDIRF drops any
' earlier work table, creates a new one and fills it in two passes: first through the user's
' selection filter, then with every contract of people who have more than one retired termination.
' AbreBancoOutrasEmpresas opens another company's database, compares its version and looks for a
' grouping row that blocks this company. BuscaHistoricoRescisao and CarregarEscala read single
' termination fields and calendar rest-day hours from the shared company database handles.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SUControlador
#Region " "   ' Variáveis do Processo

    ''' <summary>
    ''' Selection criteria behind the employee filter; CriaTabelaValidaDIRF forces inIncluiDemitidos
    ''' to "S" and reads inOpcaoFiltragem and SelecaoMatricula from it.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Base year used by the grouping lookup and by every admission-date filter in the work-table
    ''' build.
    ''' </summary>
    Dim glfAnoBase As Short
    Dim glfCancela As Boolean
    Dim glfDtFim As String
    Dim glfDtInicio As String
    Dim glfInTransfer As VB6FixedString
    ''' <summary>
    ''' Rows handled so far in the second pass of CriaTabelaValidaDIRF; it drives the progress bar
    ''' and is set back to 0 when the routine ends.
    ''' </summary>
    Dim glfContador1 As Double
    Dim glfContador2 As Double
    Dim glfContador3 As Double
    Dim glfCdVerba1142 As Short
    Dim glfCdVerba1143 As Short
    Dim locMes As Short
    Dim locDtPagtoAnt As String
    Dim locDtCompAnt As String
    Dim locVl1377 As Double
    Dim locVl3120 As Double
    Dim LoctpCalculoAnt As Short
    Dim LocVlVerbaMes() As Decimal
    Dim LocVLMes() As Decimal
    Dim LocVLMesTopico31() As Decimal
    Dim LocVLMes1377() As Decimal
    Dim LocVLMesTopico47() As Decimal
    Dim locDtMesAdDecimo As Short
    Dim locDtMesDecimo As Short
    Dim LocVLDecimo As Decimal
    Dim locVlAdDecimo As Decimal
    Dim locVlTotal As Decimal
    Dim locVlAvisoPrevio As Decimal
    Dim locVlSalario As Decimal
    Dim locVlFeriasIndenizadas As Decimal
    Dim locVlBancoHoras As Decimal
    Dim locQtBancoHoras As Short
    Dim locVlDissidioColetivo As Decimal
    Dim locQtDissidioColetivo As Short
    Dim locVlGratificacoes As Decimal
    Dim locQtGratificacoes As Short
    Dim locVlMultaRescisao As Decimal
    Dim locVlContAssociativa1 As Decimal
    Dim locVlContAssociativa2 As Decimal
    Dim locVlContSindical As Decimal
    Dim locVlContAssistencial As Decimal
    Dim locVlContConfederativa As Decimal
    Dim locVlHorasMes() As Short
    Dim locMesiniAssociativa1 As Short
    Dim locMesIniAssociativa2 As Short
    Dim locMesIniSindical As Short
    Dim locMesIniAssistencial As Short
    Dim locMesIniConfederativa As Short
    Dim locMesFimAssociativa1 As Short
    Dim locMesFimAssociativa2 As Short
    Dim locMesFimSindical As Short
    Dim locMesFimAssistencial As Short
    Dim locMesFimConfederativa As Short
    ''' <summary>
    ''' Holds the per-selection SQL built while marking contracts in TMPSELECAOMATRICULA.
    ''' </summary>
    Dim glfSql As String
    Dim locTemDirf As Short
    Dim locTpCategoria As VB6FixedString
    Dim locHoraInicio
    Dim locEmpresaAgrupada() As Short
    Dim locEmpresaAgrupadaDirf() As Short
    Dim locinProcesso() As modFixedString.VB6FixedString_1
    ''' <summary>
    ''' Code of the other company whose database AbreBancoOutrasEmpresas opens and searches for
    ''' grouping rows.
    ''' </summary>
    Dim LoccdEmpresaOutra As Short
    ''' <summary>
    ''' Current company code, formatted to four digits for the folder name and compared with
    ''' cdEmpresaAgrupada.
    ''' </summary>
    Dim LoccdEmpresa As Short
    ''' <summary>
    ''' Set to 0 on entry to AbreBancoOutrasEmpresas and to -1 only when the other database is
    ''' absent or its version differs.
    ''' </summary>
    Dim locErroAcesso As Short
    Dim locAnoDirf As Short
    Dim x As Short
    Dim LocNaoTransitaComplementarFolha
    Dim locValor1114IRAdto() As Double
    Dim locVl1299() As Double
    Dim locVl1158() As Double
    Dim locVl1197() As Double
    Dim locCdVerba1114 As Short
    Dim locArrayCategoria() As modFixedString.VB6FixedString_1
    Dim locArraySubTopico() As modFixedString.VB6FixedString_1
    Dim locVerba13_134 As Short
    Dim locVerba13_135 As Short
    Dim locVerba13_136 As Short
    Dim locVerba13_137 As Short
    Dim locVerba13_138 As Short
    Dim locVerba13_139 As Short
    Dim locVerba13_142 As Short
    Dim locVerba13_143 As Short
    Dim locVerba13_144 As Short
    Dim locVerba13_145 As Short
    Dim locVerba13_151 As Short
    Dim locTimeFim
    Dim locTotSeg As Decimal
    Dim locTotMin As Decimal
    Dim locTotHor As Decimal
    Dim locCdPessoaAnt As Double
    Dim locinTopico1 As Short
    Dim LocinTopico2 As Short
    Dim LocinTopico3 As Short
    Dim LocinTopico4 As Short
    Dim LocinTopico5 As Short
    Dim LocinTopico7 As Short
    Dim LocinTopico8 As Short
    Dim LocinTopico9 As Short
    Dim LocinTopico10 As Short
    Dim LocinTopico11 As Short
    Dim LocinTopico12 As Short
    Dim LocinTopico13 As Short
    Dim LocinTopico14 As Short
    Dim LocinTopico15 As Short
    Dim LocinTopico16 As Short
    Dim LocinTopico17 As Short
    Dim LocControleIndice() As Short
    Dim LocIndicador901() As Double
    Dim locAviso As String
    Dim LocMantemFormAberto As Boolean
    Dim snpFunc As DAORecordset
    Dim snpTopico As DAORecordset
    Dim snpFicha As DAORecordset
    Dim snpAposent As DAORecordset
    Dim LocDataBaseEmpresaAux As DAODatabase
    Dim LocDataBaseEmpresaAuxODBC As DAODatabase
    ''' <summary>
    ''' Handles for the other company's database; AbreBancoOutrasEmpresas opens the ODBC one,
    ''' queries through both and closes them after reading.
    ''' </summary>
    Dim LocDataBaseEmpresa As DAODatabase
    Dim LocDataBaseEmpresaODBC As DAODatabase
    Dim locWorkSpaceEmpresa As DAOWorkspace
    ''' <summary>
    ''' Calendar hours indexed by branch, scale and a 1-based sequence of rest or holiday days;
    ''' CarregarEscala rebuilds it on each call.
    ''' </summary>
    Dim locEscalas(,,) As locTipoEscalas
    Dim loctpRegimeIRCaixa As Boolean
    Dim locPassou As Boolean
    Dim locErroTopicoAgrupada As Boolean
#End Region

#Region " Objetos de Tela (Designer) "

    Public WithEvents lblMensagem As ISULabel
    ''' <summary>
    ''' Progress display whose FloodPercent is written only when supAmbienteDesktop returns true.
    ''' </summary>
    Public WithEvents pnlProgresso As SUSSPanel

#End Region

#Region " Rotinas Genéricas "

    ''' <summary>
    ''' Decides whether this company's run is blocked because another company groups it. The outcome
    ''' is reported through locErroAcesso, lblMensagem and message boxes, not through a return
    ''' value.
    ''' </summary>
    Private Sub AbreBancoOutrasEmpresas()
        Dim snpEmpresa As DAORecordset
        Dim strSql As String

        ' Under On Error Resume Next, runtime errors below fall through to the next statement, and
        ' the early Exit Sub paths leave locErroAcesso at 0.
        locErroAcesso = 0
        Err.Number = 0
        On Error Resume Next
        ' The folder is glbPathDatabase with a backslash added only when missing, plus the company
        ' code in four digits; for example "C:\Dados" and code 12 give "C:\Dados\0012".
        ChDir(glbPathDatabase + If(Right(glbPathDatabase, 1) = "\", "", "\") + VB6Methods.Format6(LoccdEmpresa, "0000", 0, 0))
        glbItemSelect = modComum.TraduzBancoDadosINI(LoccdEmpresaOutra, "")
        ' Looks the translated database name up in the server's catalog, uppercasing it so the
        ' match does not depend on case.
        strSql = String.Format("SELECT * FROM master.dbo.sysdatabases WHERE upper(name) = '{0}'", UCase(CStr(glbItemSelect)))
        If Not supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

        ' No catalog row means the other company's database does not exist on the server, so
        ' access is marked as failed.
        If snpEmpresa.EOF Then
            snpEmpresa.Close()
            LocDataBaseEmpresa.Close()
            locErroAcesso = -1
        Else
            snpEmpresa.Close()
            locWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If supAbreBancoDadosODBC(modComum.RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) = False Then
                Exit Sub
            End If

            ' A QueryTimeout of 0 lets queries on this connection run without a time limit.
            LocDataBaseEmpresaODBC.QueryTimeout = 0

            ' The other database's version must equal the value this code expects; a mismatch
            ' warns the user and marks access as failed without reading grouping rows.
            If RetornaVersao() <> 5220100 Then
                supSMsgBox("Versão da empresa " & VB6Methods.Format6(LoccdEmpresa, "000", 0, 0) & " é diferente da empresa Agrupadora", vbExclamation)
                locErroAcesso = -1
            Else
                strSql = String.Format("SELECT cdEmpresaAgrupada, InEmpresaAgrupadora FROM EmpresaAgrupadaDirf WHERE dtAnoBase = {0}", glfAnoBase)
                If Not supCreateRecordset(strSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEmpresa) Then
                    Exit Sub
                Else
                    Do While Not snpEmpresa.EOF
                        ' A row naming this company as grouped, and not as the grouping company,
                        ' blocks the run; the routine exits at once, with the caption and message
                        ' as the only signal.
                        If snpEmpresa("cdempresaAgrupada").Value = LoccdEmpresa And Not snpEmpresa("InEmpresaAgrupadora").Value Then
                            lblMensagem.Caption = "Boqueado"
                            supSMsgBox("Processo DIRF bloqueado porque a empresa está agrupada na " + LTrim(CStr(LoccdEmpresaOutra)) + ". O processo é controlado e efetuado lá.", vbCritical)
                            snpEmpresa.Close()
                            Exit Sub
                        End If
                        snpEmpresa.MoveNext()
                    Loop
                    snpEmpresa.Close()
                    LocDataBaseEmpresa.Close()
                    LocDataBaseEmpresaODBC.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns one column of the termination history for a contract, or "" when the query fails or
    ''' no row exists. With no declared return type the result is Object, so the caller gets the
    ''' field's raw value.
    ''' </summary>
    Private Function BuscaHistoricoRescisao(ByVal PcdMatricula As Double,
                                            ByVal pSqContrato As Short,
                                            ByVal PCampo As String)

        Dim snpHistRescis As DAORecordset
        Dim StrSqlHist As String

        Dim Campos As Object

        Try
            ' PCampo is placed both in the SELECT list and in the Fields lookup below, so it must
            ' be a single column name.
            StrSqlHist = String.Format("SELECT {0}
                    FROM HistoricoRescisao
                    WHERE cdMatricula = {1}
                        AND sqContrato = {2}", PCampo, PcdMatricula, pSqContrato)
            If Not supCreateRecordset(StrSqlHist, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpHistRescis) Then
                Return ""
            End If

            If snpHistRescis.EOF Then
                Campos = ""
            Else
                Campos = snpHistRescis.Fields(PCampo).Value
            End If
            Return Campos
        Finally
            If snpHistRescis IsNot Nothing Then
                snpHistRescis.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Loads, for one branch calendar and scale, the days of the base year that are rest days or
    ''' holidays along with their hour counts.
    ''' </summary>
    Private Sub CarregarEscala(ByVal PFilial As Short, _
                           ByVal PEscala As Short, _
                           ByVal pAnoBase As Short)


        Dim snpEscala As DAORecordset
        Dim i As Double

        Try
            If Not supCreateRecordset(String.Format("SELECT DISTINCT tpCalendario AS Filial, sqContrato AS Escala, dtAfastAusen, qtUnicoHorasDia
                    FROM historicocalendariodia
                    WHERE YEAR(dtAfastAusen) = {0}
                        AND (tpDia = 'R' OR inFeriado = 'S')
                        AND tpCalendario = {1}
                        AND sqContrato = {2}
                    ORDER BY tpCalendario, sqContrato, dtAfastAusen", pAnoBase, PFilial, PEscala), _
                      0, glbDataBaseEmpresa, _
                      glbDatabaseEmpresaODBC, _
                      TipoRecordset.Snapshot, _
                      glbPlataforma, _
                      snpEscala) Then


                Exit Sub
            End If

            ' ReDim without Preserve drops earlier contents, so only the slots for the latest
            ' branch and scale hold data. For branch 2, scale 5 and three rows, the array spans
            ' (0..2, 0..5, 0..3) and fills (2,5,1) through (2,5,3).
            ReDim locEscalas(0 To PFilial, 0 To PEscala, 0 To snpEscala.RecordCount)
            i = 0
            While Not snpEscala.EOF
                ' The counter rises before each store, so index 0 of the last dimension is never
                ' filled.
                i = i + 1

                locEscalas(PFilial, PEscala, i).Dia = Day(CDate(snpEscala("dtAfastAusen").Value))
                locEscalas(PFilial, PEscala, i).mes = Month(CDate(snpEscala("dtAfastAusen").Value))
                locEscalas(PFilial, PEscala, i).qtHorasDia = CDbl(snpEscala("qtUnicoHorasDia").Value)

                snpEscala.MoveNext()
            End While

        Finally
            If snpEscala IsNot Nothing Then
                snpEscala.Close()
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Builds the per-run work table of employee contracts that later steps read by
    ''' locTabelaValidaDIRF. Every step runs under On Error Resume Next, so a failed statement does
    ''' not stop the steps after it.
    ''' </summary>
    Private Sub CriaTabelaValidaDIRF()

        Dim snpWork As DAORecordset
        Dim strSql As String
        Dim CdPessoaAux As Double

        On Error Resume Next

        If supAmbienteDesktop() Then
            pnlProgresso.FloodPercent = 0
        End If

        glfContador1 = 0

        ' Cria tabela de trabalho
        locTabelaValidaDIRF = "Work5" + VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        ' The table name set just above is "Work5" followed by the timer value formatted to six
        ' digits, so it changes with the moment the routine runs.
        Dim SqlFunc As String = ""

        ' Deleta constraint 'PK'
        strSql = String.Format("SELECT *
                FROM sysobjects
                WHERE parent_obj in
                    (SELECT sysindexes.id
                    FROM sysindexes, sysobjects
                    WHERE sysobjects.id = sysindexes.id AND sysobjects.name = '{0}')", locTabelaValidaDIRF)

        ' Finds objects whose parent is the work table. If there are none, index names from
        ' sysindexes are tried as constraint names; otherwise each child object is dropped as a
        ' constraint. Drops that fail are skipped by the error handler.
        If supCreateRecordset(strSql, _
                              640, _
                               glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Snapshot, glbPlataforma, snpWork) Then

            If snpWork.EOF Then
                snpWork.Close()
                strSql = String.Format("SELECT sysindexes.*
                        FROM sysindexes, sysobjects
                        WHERE sysobjects.id = sysindexes.id
                            AND sysobjects.name = '{0}'", locTabelaValidaDIRF)

                If supCreateRecordset(strSql, _
                                      640, _
                                       glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.Snapshot, glbPlataforma, snpWork) Then

                    While Not snpWork.EOF
                        strSql = String.Format("ALTER TABLE {0}
                                DROP CONSTRAINT {1}", locTabelaValidaDIRF, snpWork("Name").Value)
                        supCreateRecordset(strSql, _
                                           640, _
                                           glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, _
                                           TipoRecordset.Execute, _
                                           glbPlataforma)

                        snpWork.MoveNext()

                    End While

                End If
            Else
                While Not snpWork.EOF
                    strSql = String.Format("ALTER TABLE {0}
                            DROP CONSTRAINT {1}", locTabelaValidaDIRF, snpWork("Name").Value)
                    supCreateRecordset(strSql, _
                                       640, _
                                       glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.Execute, _
                                       glbPlataforma)

                    snpWork.MoveNext()

                End While
            End If

            snpWork.Close()
        End If

        ' Checks whether an object with the table name exists and drops it, so the CREATE TABLE
        ' below starts from an empty table.
        strSql = String.Format("SELECT count(*) as numero
                FROM sysobjects
                WHERE Name = '{0}'", locTabelaValidaDIRF)

        If Not supCreateRecordset(strSql, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        If snpWork("Numero").Value > 0 Then
            strSql = String.Format("Drop Table {0}", locTabelaValidaDIRF)
            If Not supCreateRecordset(strSql, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Execute, _
                                      glbPlataforma) Then
                Exit Sub
            End If
        End If

        snpWork.Close()

        ' Cria tabela de trabalho ordenada por pessoa e por data rescisão
        strSql = String.Format("CREATE TABLE {0} (
                cdPessoa float NOT NULL,
                cdMatricula float NOT NULL,
                sqContrato SMALLINT NOT NULL,
                nmFuncionario varchar(30),
                cdFilial SMALLINT,
                cdLocal SMALLINT,
                dtAdmissao DateTime,
                dtRescisao DateTime,
                dtCalcRescisao DateTime,
                cdVinculoEmpregaticio SMALLINT,
                inSituacaoFuncional SMALLINT,
                tpPagamento varchar(1))", locTabelaValidaDIRF)

        ' The result is not checked; if creation fails, the inserts that follow fail as well and
        ' are skipped.
        supCreateRecordset(strSql, _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.Execute, _
                           glbPlataforma)


        strSql = String.Format("INSERT INTO {0} SELECT", locTabelaValidaDIRF)  ' Tratamento especial para funcionário com mais de uma rescisão.
        strSql = strSql + " Funcionario.cdPessoa,"
        strSql = strSql + " Funcionario.cdMatricula,"
        strSql = strSql + " Funcionario.sqContrato,"
        strSql = strSql + " Pessoa.nmFuncionario,"
        strSql = strSql + " Funcionario.cdFilial,"
        strSql = strSql + " Funcionario.cdLocal,"
        strSql = strSql + " Funcionario.dtAdmissao,"
        strSql = strSql + " Funcionario.dtRescisao,"
        strSql = strSql + " Funcionario.dtCalcRescisao,"
        strSql = strSql + " Funcionario.cdVinculoEmpregaticio,"
        strSql = strSql + " Funcionario.inSituacaoFuncional,"
        strSql = strSql + " Funcionario.tpPagamento"
        strSql = strSql + " FROM Funcionario, Pessoa WHERE "

        'cria strig de seleção de Funcionários
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        ' Including terminated employees lets rescinded contracts reach the table; the first four
        ' characters of the generated filter are discarded before it is appended after WHERE.
        SqlFunc = modSELECAO.funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        SqlFunc = Mid(SqlFunc, 5)
        strSql = strSql + SqlFunc

        strSql = strSql + String.Format(" AND (YEAR(Funcionario.DtAdmissao) <= {0})", glfAnoBase) ' procedentes das associações deve estar vigente no ano-base
        strSql = strSql + " AND (Pessoa.cdPessoa = Funcionario.cdPessoa)"
        ' People with more than one retired contract in situation 2 or 3 with a retirement date
        ' are left out here and handled by the second pass below.
        strSql = strSql + " AND Pessoa.cdPessoa NOT IN(SELECT pessoa.cdPessoa FROM funcionario, pessoa"  ' Tratamento especial para funcionário com mais de uma rescisão.
        strSql = strSql + " WHERE (funcionario.cdpessoa = pessoa.cdpessoa)"
        strSql = strSql + " AND (funcionario.insituacaofuncional = 2 OR funcionario.insituacaofuncional = 3)"
        strSql = strSql + " AND (funcionario.inaposentado = 'S')"
        strSql = strSql + " AND (funcionario.dtaposentadoria IS NOT NULL)"
        strSql = strSql + " GROUP BY Pessoa.cdPessoa, pessoa.nmpessoa HAVING COUNT(Pessoa.cdPessoa) > 1 )"
        strSql = strSql + "ORDER BY Pessoa.cdPessoa, dtCalcRescisao"
        ' With filtering by registration number, each selected contract causes all contracts of
        ' the same person to be written to TMPSELECAOMATRICULA for this user, before the
        ' first-pass insert runs.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
            If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then
                ' Selections are read from index 1 up to the upper bound; index 0 is not used.
                For x As Short = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                    ' Marca em TMPSELECAOMATRICULA todos os contratos empregado caso algum esteja selecionado
                    glfSql = String.Format("SELECT FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato
                            FROM FUNCIONARIO
                            WHERE FUNCIONARIO.CDPESSOA IN
                                (SELECT DISTINCT CDPESSOA
                                    FROM FUNCIONARIO
                                    WHERE CDMATRICULA = {0}
                                    AND sqContrato = {1})
                                AND NOT EXISTS {2}", dadosSelecaoFuncionario.SelecaoMatricula(x).cdMatricula, dadosSelecaoFuncionario.SelecaoMatricula(x).Sqcontrato, Mid(SqlFunc, 9))

                    If Not supCreateRecordset(glfSql, _
                                              0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              TipoRecordset.Snapshot, _
                                              glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    While Not snpWork.EOF
                        glfSql = String.Format("INSERT INTO TMPSELECAOMATRICULA VALUES (
                                {0}, {1}, {2}, {3})", glbCdUsuario, _
                                                      glbNrUsuario, _
                                                      snpWork("cdMatricula").Value, _
                                                      snpWork("sqContrato").Value)

                        If Not supCreateRecordset(glfSql, _
                                                  0, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.Execute, _
                                                  glbPlataforma) Then
                            Exit Sub
                        End If

                        snpWork.MoveNext()
                    End While
                Next
            End If
        End If
        ' Runs the first-pass insert for everyone the filter selects except the
        ' multiple-retirement group.
        supCreateRecordset(strSql, _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.Execute, _
                           glbPlataforma)

        ' Same columns and filter as the first pass but with IN instead of NOT IN, so it lists
        ' only the people left out above.
        strSql = "SELECT"
        strSql = strSql + " Funcionario.cdPessoa,"
        strSql = strSql + " Funcionario.cdMatricula,"
        strSql = strSql + " Funcionario.sqContrato,"
        strSql = strSql + " Pessoa.nmFuncionario,"
        strSql = strSql + " Funcionario.cdFilial,"
        strSql = strSql + " Funcionario.cdLocal,"
        strSql = strSql + " Funcionario.dtAdmissao,"
        strSql = strSql + " Funcionario.dtRescisao,"
        strSql = strSql + " Funcionario.dtCalcRescisao,"
        strSql = strSql + " Funcionario.cdVinculoEmpregaticio,"
        strSql = strSql + " Funcionario.inSituacaoFuncional,"
        strSql = strSql + " Funcionario.tpPagamento"
        strSql = strSql + " FROM Funcionario, Pessoa WHERE "

        'cria strig de seleção de Funcionários
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        SqlFunc = modSELECAO.funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        SqlFunc = Mid(SqlFunc, 5)
        strSql = strSql + SqlFunc

        strSql = strSql + String.Format(" AND (YEAR(Funcionario.DtAdmissao) <= {0})", glfAnoBase) ' procedentes das associações deve estar vigente no ano-base
        strSql = strSql + " AND (Pessoa.cdPessoa = Funcionario.cdPessoa)"
        strSql = strSql + " AND Pessoa.cdPessoa IN(SELECT pessoa.cdPessoa FROM funcionario, pessoa"  ' Tratamento especial para funcionário com mais de uma rescisão.
        strSql = strSql + " WHERE (funcionario.cdpessoa = pessoa.cdpessoa)"
        strSql = strSql + " AND (funcionario.insituacaofuncional = 2 OR funcionario.insituacaofuncional = 3)"
        strSql = strSql + " AND (funcionario.inaposentado = 'S')"
        strSql = strSql + " AND (funcionario.dtaposentadoria IS NOT NULL)"
        strSql = strSql + " GROUP BY Pessoa.cdPessoa, pessoa.nmpessoa HAVING COUNT(Pessoa.cdPessoa) > 1 )"
        strSql = strSql + "ORDER BY Pessoa.cdPessoa, dtCalcRescisao"

        supCreateRecordset(strSql, _
                           0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.Snapshot, _
                           glbPlataforma, snpWork)

        CdPessoaAux = 0

        While Not snpWork.EOF

            ' Rows come ordered by cdPessoa, so a change of person marks the first row for that
            ' person. One insert then copies all of that person's contracts admitted by the base
            ' year, whatever the selection filter says; a person with three contracts causes a
            ' single insert of three rows.
            If CdPessoaAux <> snpWork("cdPessoa").Value Then
                CdPessoaAux = snpWork("cdPessoa").Value

                strSql = String.Format("INSERT INTO {0}
                        SELECT Funcionario.cdPessoa,
                            Funcionario.cdMatricula,
                            Funcionario.sqContrato,
                            Pessoa.nmFuncionario,
                            Funcionario.cdFilial,
                            Funcionario.cdLocal,
                            Funcionario.dtAdmissao,
                            Funcionario.dtRescisao,
                            Funcionario.dtCalcRescisao,
                            Funcionario.cdVinculoEmpregaticio,
                            Funcionario.inSituacaoFuncional,
                            Funcionario.tpPagamento
                        FROM Funcionario, Pessoa
                        WHERE Pessoa.cdPessoa = {1}
                            AND (year(Funcionario.DtAdmissao) <= {2})
                            AND (Pessoa.cdPessoa = Funcionario.cdPessoa)", locTabelaValidaDIRF, snpWork("cdPessoa").Value, glfAnoBase)

                supCreateRecordset(strSql, _
                                   0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Execute, _
                                   glbPlataforma)

            End If

            snpWork.MoveNext()

            glfContador1 += 1
            ' Percentage of rows done, computed after moving to the next row; 50 of 200 rows gives
            ' 25.
            glbItemSelect = ((glfContador1 * 100) / snpWork.RecordCount)

            If supAmbienteDesktop() Then
                pnlProgresso.FloodPercent = glbItemSelect
            End If

        End While

        snpWork.Close()

        If supAmbienteDesktop() Then
            pnlProgresso.FloodPercent = 0
        End If

        ' Resets the shared counter so the next routine that uses it starts at zero.
        glfContador1 = 0

    End Sub
#End Region

End Class
