' Fills a caller-named work table with the employees that belong to one functional indicator, each
' tagged with the indicator sequence they fall into. GeraMovimentoIndicador first reads the
' indicator's installation settings: which catalog table it filters by and which organogram level
' it uses. It then creates the work table in one of three ways: from history as of PdtFim, as a
' full copy of IndicadorFuncionalFuncionario, or as an empty copy when a catalog table is set. In
' the catalog case it builds a per-user temporary installation table, joins it with
' PTabelaFuncionario, inserts the matches and drops the temporary table. Queries go through
' supCreateRecordset, where a zero result is treated as success; reads without an explicit
' recordset land in the shared glbSnapShot, so each one is closed before the next query.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.DAO
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6
Imports System.Math
Imports SUVariaveisGlobaisPersonalizadas.ConsistenciaTelas
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUDAO
Imports SULibrary.modSUSQL
Imports GP
Imports SUControls
Imports GP.Constantes
Imports System.Windows.Forms
Imports GP.DAO.Controle
Imports GP.DAO.Controle.CalculoLogico.CalculoLogicoDAO
Imports GP.Dominio.CalculoLogico
Imports GP.Calculo.CalculoLogico
Imports GP.Dominio.DB.TDB
Imports GP.Dominio.Controle.CalculoLogico

Imports GP.Extensoes.Extensao
Imports GP.Extensoes.ExtensaoDB
Imports GP.Extensoes.ExtensaoArray
Imports GP.Extensoes.ExtensaoCollections
Imports GP.Extensoes.ExtensaoControles
Imports GP.Extensoes.ExtensaoDateTime
Imports GP.Extensoes.ExtensaoDouble
Imports GP.Extensoes.ExtensaoIO
Imports GP.Extensoes.ExtensaoList
Imports GP.Extensoes.ExtensaoString
Imports GP.Dominio.Enumeradores

Partial Module modComum

    ''' <summary>
    ''' PTabelaWork is created with SELECT INTO, so it must not exist yet. PTabelaFuncionario must
    ''' expose cdMatricula, sqContrato and the column the chosen catalog joins on. PSql is raw text
    ''' spliced into the final WHERE clause. Any failed query exits at once and leaves behind
    ''' whatever tables were already created.
    ''' </summary>
    Public Function GeraMovimentoIndicador(PSql As Object, PTabelaWork As Object, PTabelaFuncionario As Object, _
                                           PIndicador As Object, ByRef PHistorico As Boolean, _
                                           Optional PDtInicio As Object = "", Optional PdtFim As Object = "") As Short

        Dim Sql As String
        Dim vCdTabela As Short
        Dim vTabelaInstalacao As String
        Dim vCdOrganogramaParam As String
        Dim vCdLotacao As String
        Dim vcdLotacaoWork As String
        Dim vnrNroNiveis As Short
        Dim vCodigo As String
        Dim snpTabelaInstalacao As DAORecordset
        Dim vnrSequencia As Short
        ' Holds a character count as text, taken from Len6 in the table 6 case. It is later used
        ' both as a Left length and inside the SQL mid() call. It stays empty when no lotação
        ' exists at the requested level.
        Dim vnrTamMaxLotacao As String
        Dim vcdLotacaoAux As String
        Dim vCdOrganogramaPrincipal As Short

        Dim vRSTabela1 As DAORecordset

        'Informações tabelas de instalação
        Sql = "Select Top 1 * from IndicadorFuncionalInstalacao "
        vTabelaInstalacao = ""
        vnrTamMaxLotacao = ""

        ' PIndicador is concatenated unquoted, so it must be numeric text or a number.
        Sql = Sql & " where cdIndicador =" & PIndicador
        Sql = Sql & " order by nrSequencia "
        ' Only the first installation row, the one with the lowest nrSequencia, decides the
        ' catalog table and organogram level for the whole indicator.
        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = 0 Then

            If glbSnapShot.EOF = False Then
                vCdTabela = glbSnapShot("nrtabela").Value
                vnrNroNiveis = glbSnapShot("nrNivelOrganograma").Value
                ' An indicator driven by a catalog table never takes the history path. Because
                ' PHistorico is ByRef, the caller also sees it turned off.
                If Val(glbSnapShot("nrtabela").Value) > 0 Then
                    PHistorico = False
                End If
            End If

            ' glbSnapShot is shared by every default read, so it is closed before the next
            ' supCreateRecordset call reuses it.
            glbSnapShot.Close()

            ' The lowest sequence of the indicator becomes the sequence given to every catalog
            ' code that has no installation row of its own. It stays 0 if the indicator has no
            ' sequences.
            Sql = "Select Top 1 * from IndicadorFuncionalSequencia "
            Sql = Sql & " where cdIndicador =" & PIndicador
            Sql = Sql & " order by nrSequencia "
            If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = 0 Then
                If glbSnapShot.EOF = False Then
                    vnrSequencia = glbSnapShot("nrSequencia").Value
                End If

                glbSnapShot.Close()

                'existe Historico
                If PHistorico = True Then
                    'cria tabela work com histórico
                    Sql = "Select HistoricoIndicadorFuncional.cdMatricula, HistoricoIndicadorFuncional.sqContrato, HistoricoIndicadorFuncional.CdPessoa, HistoricoIndicadorFuncional.cdIndicador,"
                    ' In the history path the work table gets the same five columns as the other
                    ' paths, taken from the history rows.
                    Sql = Sql & "HistoricoIndicadorFuncional. nrSequencia into " & PTabelaWork
                    Sql = Sql & " from HistoricoIndicadorFuncional, IndicadorFuncionalFuncionario "
                    Sql = Sql & " Where HistoricoIndicadorFuncional.cdMatricula = IndicadorFuncionalFuncionario.cdMatricula"
                    Sql = Sql & " and   HistoricoIndicadorFuncional.SqContrato = IndicadorFuncionalFuncionario.SqContrato"
                    Sql = Sql & " and   HistoricoIndicadorFuncional.cdIndicador = IndicadorFuncionalFuncionario.cdIndicador"
                    ' The correlated subquery keeps, per matricula, contract and indicator, only
                    ' the history row with the latest dtInicio not after PdtFim. For example, with
                    ' entries starting 01/10 and 03/05 and PdtFim 02/28, only the 01/10 entry
                    ' survives.
                    Sql = Sql & " and   HistoricoIndicadorFuncional.dtInicio = (Select max(dtInicio) from HistoricoIndicadorFuncional as HI"
                    ' The date is written as a #mm/dd/yyyy# literal, so PdtFim must be a value
                    ' Format6 can read as a date.
                    Sql = Sql & " where dtInicio <= #" & Format6(PdtFim, "mm/dd/yyyy", 0, 0) & "#"
                    Sql = Sql & " and   HI.cdmatricula = IndicadorFuncionalFuncionario.cdmatricula"
                    Sql = Sql & " and   HI.SqContrato = IndicadorFuncionalFuncionario.SqContrato"
                    Sql = Sql & " and   HI.cdIndicador = IndicadorFuncionalFuncionario.cdIndicador"
                    Sql = Sql & " )"
                    Sql = Sql & " ORDER BY HistoricoIndicadorFuncional.cdMatricula, HistoricoIndicadorFuncional.sqContrato, HistoricoIndicadorFuncional.cdPessoa, HistoricoIndicadorFuncional.cdIndicador, HistoricoIndicadorFuncional.dtInicio"

                    ' No index is built on the work table in this path.
                    If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                        Exit Function
                    End If
                Else
                    'cria tabela work
                    Sql = "Select * into " & PTabelaWork & " from IndicadorFuncionalFuncionario WITH(NOLOCK) "
                    ' The impossible matricula -1 creates the table with the same columns but no
                    ' rows; the rows are inserted later by the catalog join.
                    If vCdTabela > 0 Then
                        Sql = Sql & " where cdMatricula = -1"
                    End If

                    'Criação invertida das tabelas work.
                    If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) = 0 Then
                        ' The index name is derived from the work table name, so each work table
                        ' gets its own index name.
                        Sql = "Create Index KEY_" & PTabelaWork & " on " & PTabelaWork
                        Sql = Sql & "(cdMatricula,sqContrato,cdPessoa,cdIndicador,nrSequencia)"
                        ' The outcome of the index creation is not checked, so the function
                        ' continues whether or not the index exists.
                        If supCreateRecordset(Sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                        End If
                    Else
                        Exit Function
                    End If
                End If

                ' Everything from here on runs only for indicators whose installation row names a
                ' catalog table.
                If vCdTabela <> 0 Then

                    'verifica se há referência a Codigo da Tabela
                    Sql = "SELECT * FROM IndicadorFuncionalInstalacao "
                    Sql = Sql & " WHERE cdIndicador = " & PIndicador
                    Sql = Sql & " AND nrTabela = " & vCdTabela
                    If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
                        Exit Function
                    End If

                    ' A table with no configured codes only triggers a warning; processing
                    ' continues and every code then falls to the default sequence.
                    If glbSnapShot.EOF = True Then
                        supSMsgBox("Código da Tabela " & vCdTabela & " sem referência para alguma Sequência do Indicador Funcional.", vbExclamation)
                    End If

                    glbSnapShot.Close()

                    ' The temporary name combines the seconds from Timer6, zero-padded to six
                    ' digits, with the user code and number. For example, 3725 seconds gives
                    ' WorkT003725 followed by those two values.
                    vTabelaInstalacao = "WorkT" & Format6(Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario

                    Sql = "Select * into " & vTabelaInstalacao & " from IndicadorFuncionalInstalacao "
                    ' Table 6 starts the temporary table empty because its loop rebuilds the
                    ' configured rows itself, expanding each configured code into lotações.
                    If vCdTabela = 6 Then
                        Sql = Sql & " where cdIndicador = -1"
                    Else
                        ' For the other tables the temporary copy starts with every configured row
                        ' of this indicator, each keeping its own nrSequencia and nrCodigo.
                        Sql = Sql & " where cdIndicador =" & PIndicador
                    End If

                    If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) = 0 Then

                        Dim vcdOrganogramaTabContaSql As String = ""
                        Dim vcdLocalTabContaSql As String = ""

                        'Seleciona Elegíveis pela Tabela de Instalação

                        Select Case vCdTabela

                            Case 1 'Inclui Funcionarios com o Vinculo definido para o Indicador

                                ' The NOT EXISTS adds every link type with no installation row for
                                ' this indicator and table, under the default sequence. Configured
                                ' codes therefore keep their sequence and all others still match.
                                Sql = "INSERT INTO " & vTabelaInstalacao
                                Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & vnrSequencia & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                Sql = Sql & " cdVinculoEmpregaticio as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                Sql = Sql & " from VinculoEmpregaticio "
                                Sql = Sql & " where not exists "
                                Sql = Sql & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & "  and nrTabela =" & vCdTabela
                                Sql = Sql & "  and nrCodigo = cdVinculoEmpregaticio)"
                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                            Case 2 'Inclui Funcionarios com o Cargo Comissionado definido para o Indicador 

                                ' This case uses the same pattern as table 1, with cdTipoCargo
                                ' codes; they are later matched against the employee's
                                ' cdTipoCargoEmprego.
                                Sql = "INSERT INTO " & vTabelaInstalacao
                                Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & vnrSequencia & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                Sql = Sql & " cdTipoCargo as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                Sql = Sql & " from TipoCargo "
                                Sql = Sql & " where not exists "
                                Sql = Sql & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & "  and nrTabela =" & vCdTabela
                                Sql = Sql & "  and nrCodigo = cdTipoCargo)"
                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                            Case 3 'Inclui Funcionarios com o Local definido para o Indicador

                                ' Same pattern with cdLocal codes from Local, later matched
                                ' against the employee's cdLocal.
                                Sql = "INSERT INTO " & vTabelaInstalacao
                                Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & vnrSequencia & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                Sql = Sql & " cdLocal as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                Sql = Sql & " from Local "
                                Sql = Sql & " where not exists "
                                Sql = Sql & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & "  and nrTabela =" & vCdTabela
                                Sql = Sql & "  and nrCodigo = cdLocal)"

                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                            Case 4 'Inclui Funcionarios com o Lotação Contábil definido para o Indicador

                                'Seleção da Organograma Contábil
                                glbParametro = "Select cdOrganogramaContabil from TipoIntegracao"
                                ' The accounting organogram comes from the integration type
                                ' flagged as default (inIntegracaoPadrao = -1).
                                glbParametro = glbParametro & " where inIntegracaoPadrao = -1"
                                If supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If
                                ' If no default integration exists, the principal organogram is
                                ' used instead.
                                glbParametro = glbcdOrganogramaPrincipal
                                If glbSnapShot.EOF = False Then
                                    glbParametro = glbSnapShot("cdOrganogramaContabil").Value
                                End If

                                glbSnapShot.Close()

                                Sql = "INSERT INTO " & vTabelaInstalacao
                                Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & vnrSequencia & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                Sql = Sql & " cdLocalContabil as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                Sql = Sql & " from Lotacao "
                                ' Only lotações of that organogram with a positive cdLocal
                                ' contribute their cdLocalContabil codes.
                                Sql = Sql & " where cdOrganograma =" & Val(glbParametro)
                                Sql = Sql & " and Lotacao.cdLocal > 0"
                                Sql = Sql & " and not exists "
                                Sql = Sql & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & "  and nrTabela =" & vCdTabela
                                Sql = Sql & "  and nrCodigo = cdLocalContabil)"

                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                            Case 5 'Inclui Funcionarios com o Tipo de Local definido para o Indicador  

                                ' Same pattern with cdCargo codes from Cargo.
                                Sql = "INSERT INTO " & vTabelaInstalacao
                                Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & vnrSequencia & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                Sql = Sql & " cdCargo as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                Sql = Sql & " from Cargo "
                                Sql = Sql & " where not exists "
                                Sql = Sql & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & "  and nrTabela =" & vCdTabela
                                Sql = Sql & "  and nrCodigo = cdCargo)"

                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                            Case 6 'Inclui Funcionarios com o Superior definido para o Indicador

                                'Seleciona tamanho do código da Lotacao do Nível
                                Sql = "Select top 1 * from Lotacao"
                                ' The length of any cdLotacao at the indicator's organogram level
                                ' gives the number of leading characters that identify a branch at
                                ' that level.
                                Sql = Sql & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                                Sql = Sql & "   and nrNivel = " & vnrNroNiveis
                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                                If glbSnapShot.EOF = False Then
                                    vnrTamMaxLotacao = Len6(glbSnapShot("cdLotacao").Value)
                                End If
                                glbSnapShot.Close()

                                'Seleciona Máscara
                                Sql = "Select * from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & " order by nrSequencia "
                                ' snpWork is a separate recordset, so the loop cursor stays apart
                                ' from the other queries issued inside the loop.
                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) <> 0 Then
                                    Exit Function
                                End If
                                While snpWork.EOF = False
                                    'seleciona a mascara da Lotação no indicador
                                    Sql = "Select TOP 1 nrNivelOrganograma from IndicadorFuncionalInstalacao"
                                    Sql = Sql & " where cdIndicador =" & Val(PIndicador)
                                    If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, vRSTabela1) <> 0 Then
                                        Exit Function
                                    End If
                                    If vRSTabela1.EOF = False Then
                                        vCodigo = supRetornaNNiveisMascara(GlbMascara, vRSTabela1("nrNivelOrganograma").Value)
                                    End If

                                    vRSTabela1.Close()

                                    ' The code is zero-padded to the length of the unmasked code
                                    ' and cut to the level length. For example, with a
                                    ' four-character unmasked code, nrCodigo 12 becomes 0012; with
                                    ' a level length of 3 it becomes 001.
                                    vCodigo = supTiraMascara(vCodigo, vnrNroNiveis)
                                    vcdLotacaoAux = Format6(snpWork("nrCodigo").Value, String6(Len6(vCodigo), "0"), 0, 0)
                                    vcdLotacaoAux = Left(vcdLotacaoAux, vnrTamMaxLotacao)

                                    'seleciona as lotações com o mesmo Nível de Organograma da mascara
                                    Sql = "INSERT INTO " & vTabelaInstalacao
                                    ' Each configured code keeps its own configured sequence here,
                                    ' not the default one.
                                    Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & snpWork("nrSequencia").Value & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                    Sql = Sql & " cdLocal as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                    Sql = Sql & " from Lotacao "
                                    Sql = Sql & " where cdOrganograma = " & glbcdOrganogramaPrincipal
                                    Sql = Sql & "   and cdLocal > 0"
                                    ' Every lotação of the principal organogram whose cdLotacao
                                    ' starts with that prefix is added, which brings in all locals
                                    ' under the configured branch.
                                    Sql = Sql & "   and mid(cdLotacao,1," & vnrTamMaxLotacao & ") = '" & vcdLotacaoAux & "'"
                                    If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                        Exit Function
                                    End If
                                    ' The cursor advances only after the insert succeeds, since
                                    ' any failure has already exited the function.
                                    snpWork.MoveNext()
                                End While
                                snpWork.Close()

                                'Inclui Funcionarios com o Lotação Origem definido para o Indicador
                                Sql = "INSERT INTO " & vTabelaInstalacao
                                ' Lotações whose local has no installation row of its own are
                                ' added under the default sequence. The organogram comes from
                                ' whatever glbParametro holds at this point.
                                Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & vnrSequencia & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                Sql = Sql & " cdLocal as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                Sql = Sql & " from Lotacao "
                                Sql = Sql & " where cdOrganograma =" & Val(glbParametro)
                                Sql = Sql & " and Lotacao.cdLocal > 0"
                                Sql = Sql & " and not exists "
                                Sql = Sql & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & "  and nrTabela =" & vCdTabela
                                Sql = Sql & "  and nrCodigo = cdLocal)"

                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                            Case 7 'Inclui Funcionarios com o Situação definido para o Indicador

                                ' Same pattern with cdSituacaoContrato codes.
                                Sql = "INSERT INTO " & vTabelaInstalacao
                                Sql = Sql & " Select " & PIndicador & " as cdIndicador, " & vnrSequencia & " as nrSequencia, " & vCdTabela & " as nrTabela, "
                                Sql = Sql & " cdSituacaoContrato as nrCodigo, " & vnrNroNiveis & " as nrNivelOrganograma"
                                Sql = Sql & " from SituacaoContrato "
                                Sql = Sql & " where not exists "
                                Sql = Sql & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                                Sql = Sql & " where cdIndicador =" & PIndicador
                                Sql = Sql & "  and nrTabela =" & vCdTabela
                                Sql = Sql & "  and nrCodigo = cdSituacaoContrato)"

                                If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                                    Exit Function
                                End If

                        End Select

                        'Joga Funcionário no Indicador
                        Sql = "INSERT INTO " & PTabelaWork
                        ' cdPessoa is always written as 0 in this path. cdIndicador and
                        ' nrSequencia come from the temporary installation table.
                        Sql = Sql & " Select " & PTabelaFuncionario & ".cdMatricula, " & PTabelaFuncionario & ".sqContrato, " & " 0 as cdPessoa, cdIndicador, nrSequencia "
                        Sql = Sql & " from " & PTabelaFuncionario & ", " & vTabelaInstalacao
                        Sql = Sql & " where cdIndicador =" & PIndicador
                        ' PSql sits between two conditions, so it must be empty or begin with a
                        ' connector such as AND.
                        Sql = Sql & " " & PSql
                        Sql = Sql & " and nrTabela = " & vCdTabela

                        ' Each table joins a different employee column to nrCodigo. An employee
                        ' with no matching code is left out of the work table.
                        If vCdTabela = 1 Then
                            Sql = Sql & " and cdVinculoEmpregaticio = nrCodigo"
                        ElseIf vCdTabela = 2 Then
                            Sql = Sql & " and cdTipoCargoEmprego = nrCodigo"
                        ElseIf vCdTabela = 3 Then
                            Sql = Sql & " and cdLocal = nrCodigo"
                        ElseIf vCdTabela = 4 Then
                            'Seleção da Organograma Contábil
                            glbParametro = "Select cdOrganogramaContabil from TipoIntegracao"
                            glbParametro = glbParametro & " where inIntegracaoPadrao = -1"
                            If supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
                                Exit Function
                            End If
                            glbParametro = glbcdOrganogramaPrincipal
                            If glbSnapShot.EOF = False Then
                                glbParametro = glbSnapShot("cdOrganogramaContabil").Value
                            End If

                            glbSnapShot.Close()

                            ' For table 4 the employee's local is mapped to its accounting local
                            ' through Lotacao of the principal organogram. That accounting local
                            ' must equal the code in the installation row.
                            Sql = Sql & " and exists"
                            Sql = Sql & " (Select cdLocalContabil from Lotacao"
                            Sql = Sql & " where cdOrganograma = " & glbcdOrganogramaPrincipal
                            Sql = Sql & "   and Lotacao.cdLocal =" & PTabelaFuncionario & ".cdLocal"
                            Sql = Sql & "   and cdLocalContabil = nrCodigo)"
                        ElseIf vCdTabela = 5 Then
                            Sql = Sql & " and cdLocal = nrCodigo"
                        ElseIf vCdTabela = 6 Then
                            Sql = Sql & " and cdLocal = nrCodigo"
                        ElseIf vCdTabela = 7 Then
                            Sql = Sql & " and cdSituacaoContrato = nrCodigo"
                        End If

                        ' The temporary installation table is dropped only after a successful
                        ' insert. The result of the drop itself is not checked.
                        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) = 0 Then
                            Sql = "Drop Table " & vTabelaInstalacao
                            If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) <> 0 Then
                            End If
                        End If

                    End If

                End If

            End If
        End If

    End Function

End Module
