' Supports employee registration: it picks free registration numbers (matrículas) and their check
' digits, deletes every row tied to an employee contract, rebuilds vacation acquisition periods,
' and builds short lookup and tooltip texts. Stored registrations carry one trailing check digit,
' so the code keeps dropping the last character to compare base numbers.
' ExisteMatriculaNoGrupoDeEmpresa matches a generated number sequence against the registrations in
' the eSocial company-employee view. ProximaMatricula drives it in a retry loop with
' validaProxMatricula and fugCalculaDigito until a number is neither reserved in MatriculaInclusao
' nor already in Funcionario. Both read GblEhMatriculaUnificadaPorGrupoDeEmpresa, which
' EhMatriculaUnificadaPorGrupoDeEmpresa loads from parametrosGp, so that call must have run for
' the group-wide rules to apply. Most routines build SQL in the shared glbSQL and read results
' from glbSnapShot when no recordset is passed to supCreateRecordset.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Module modCADASTR

    Public GlbcdMatriculaInd As Integer
    Public GlbSqContratoInd As Short
    ' indica que a empresa possui matriculas unificadas ( em varias empresas pertencentes ao mesmo grupo)
    Public GblEhMatriculaUnificadaPorGrupoDeEmpresa As Boolean

    ''' <summary>
    ''' Cache flag for EhMatriculaUnificadaPorGrupoDeEmpresa: once True, the parametrosGp query is
    ''' skipped and the stored GblEhMatriculaUnificadaPorGrupoDeEmpresa value is returned. Set it
    ''' back to False to force a fresh read after the GP parameters change.
    ''' </summary>
    Public JaBusbouEhMatriculaUnificadaPorGrupoDeEmpresa As Boolean
    ''' <summary>
    ''' Error marker shared between ExcluiFuncRelacionamentos, which resets it to 0 and sets -1 on a
    ''' failed delete, and TestaIntegridadeFuncionario, which reads it after each call to decide
    ''' whether to stop.
    ''' </summary>
    Private locErroExclusao As Short

    ''' <summary>
    ''' Searches a generated sequence of base registration numbers against those already used, and
    ''' has two outputs: the Boolean result and parRetornamsg, which carries either the owning
    ''' company code or a free number. The meaning of True/False depends on parECopia,
    ''' parLimiteNroVagasLivres and parSuplementar, which pick between "not in" (free numbers) and
    ''' "in" (taken numbers) and which extra checks run. With parNomeTabelaWork set, it instead
    ''' writes rows into that work table and leaves the result False.
    ''' </summary>
    Function ExisteMatriculaNoGrupoDeEmpresa(ByVal parcdMatricula As Integer, ByRef parRetornamsg As String,
                                             Optional ByVal PinEmpresas As Short = 0, Optional ByVal parLimiteNroVagasLivres As Short = 0,
                                             Optional ByVal parNomeTabelaWork As String = "", Optional ByVal parSuplementar As Boolean = False,
                                             Optional ByVal parsqContratoSuplementar As Short = 0, Optional ByRef parECopia As Short = 1) As Boolean


        Dim snp1 As DAORecordset
        Dim snp2 As DAORecordset

        Dim locSQL As String = ""
        Dim strWhere As String = ""

        ' Defaults: no match and empty message. Every early Exit Function below returns whatever
        ' these hold at that point.
        ExisteMatriculaNoGrupoDeEmpresa = False
        parRetornamsg = ""
        'tratamento para atender varios usos da funcao
        If GblEhMatriculaUnificadaPorGrupoDeEmpresa Then
            ' Under group-wide registrations the caller's zero values are widened: PinEmpresas -1
            ' equals True, which drops the company filter further down, and parECopia 0 becomes
            ' -1, which then forces a single-row limit.
            If PinEmpresas = 0 Then
                PinEmpresas = -1
            End If
            If parECopia = 0 Then
                parECopia = -1
            End If
        End If

        ' A copy (-1) looks for exactly one number, so the TOP clause and the per-row checks below
        ' run with a limit of 1.
        If parECopia = -1 Then 'when is copy contract, works with one row
            parLimiteNroVagasLivres = 1
        End If

        'Monta a Sql
        If ((parcdMatricula > 0 And parcdMatricula < 999998) Or (parECopia <> 0 And VB6Methods.Len6(CStr(parcdMatricula)) > 6) Or (parSuplementar And VB6Methods.Len6(CStr(parcdMatricula)) > 6)) Then
            ' Extra filter on the sequence, added only when the given number is in 1..999997 or is
            ' longer than six digits for a copy or supplementary contract. With limit 1 and no
            ' copy it asks for numbers after the given one; supplementary asks for an exact match;
            ' otherwise it compares the sequence without its last digit to the full given number.
            ' Values are wrapped in double-quote characters (Chr(34)).
            If (parLimiteNroVagasLivres = 1 And parECopia = 0) Then
                strWhere = " AND Sequencia > " & Chr(34) & parcdMatricula & Chr(34)
            ElseIf parSuplementar Then  'It is a contract blocked..
                strWhere = " AND Sequencia = " & Chr(34) & parcdMatricula & Chr(34)
            Else
                ' STR pads the number to ten characters, so taking DATALENGTH minus one characters
                ' drops the final digit of Sequencia before the comparison.
                strWhere = " AND SUBSTRING(str(Sequencia),1, datalength(str(Sequencia))-1)  = " & Chr(34) & VB.Left(parcdMatricula, VB6Methods.Len6(CStr(parcdMatricula))) & Chr(34)
            End If
        End If
        'monta o select
        locSQL = " "
        ' With a work-table name the SELECT becomes an INSERT into that table in the company
        ' database named by TraduzBancoDadosINI, and the selected rows also get a 'Número Vago'
        ' description column.
        If Trim(parNomeTabelaWork) <> "" Then
            locSQL = locSQL & " INSERT INTO " & TraduzBancoDadosINI(glbCdEmpresa, "") & ".dbo." & parNomeTabelaWork
        End If

        ' Row limit is the caller's limit when positive, otherwise 100. The later text
        ' replacements on "top N Sequencia  as  Sequencia" only match when a positive limit was
        ' written here.
        locSQL = locSQL & " Select top "
        If parLimiteNroVagasLivres > 0 Then
            locSQL = locSQL & parLimiteNroVagasLivres
        Else
            locSQL = locSQL & " 100 "
        End If
        locSQL = locSQL & " Sequencia "
        If Trim(parNomeTabelaWork) <> "" Then
            locSQL = locSQL & " as  Sequencia , 'Número Vago' as descricao"
        End If
        locSQL = locSQL & " From "

        locSQL = locSQL & " (Select"
        ' Builds every number from 1 to 1,000,000 by cross-joining six digit lists, one per
        ' decimal place, and adding 1. Example: units digit 4 and tens digit 2 with the rest 0
        ' give 1 + 4 + 20 = 25.
        locSQL = locSQL & "     1 + ate9.n + 10*ate99.n + 100*ate999.n + 1000*ate9999.n + 10000*ate99999.n + 100000*ate999999.n  as sequencia "
        locSQL = locSQL & " from (values(0),(1),(2),(3),(4),(5),(6),(7),(8),(9)) ate9(n), "
        locSQL = locSQL & "      (values(0),(1),(2),(3),(4),(5),(6),(7),(8),(9)) ate99(n), "
        locSQL = locSQL & "      (values(0),(1),(2),(3),(4),(5),(6),(7),(8),(9)) ate999(n), "
        locSQL = locSQL & "      (values(0),(1),(2),(3),(4),(5),(6),(7),(8),(9)) ate9999(n), "
        locSQL = locSQL & "      (values(0),(1),(2),(3),(4),(5),(6),(7),(8),(9)) ate99999(n), "
        locSQL = locSQL & "     (values(0),(1),(2),(3),(4),(5),(6),(7),(8),(9)) ate999999(n) "
        locSQL = locSQL & " ) as query"
        locSQL = locSQL & " Where query.Sequencia"

        ' "not in" keeps numbers not yet used (plain search, copy value 1, or the 999999 marker);
        ' any other copy value, such as -1, drops "not" and keeps numbers already used.
        If parECopia = 0 Or parECopia = 1 Or parcdMatricula = 999999 Then
            locSQL = locSQL & " not "
        End If
        locSQL = locSQL & "  in"
        locSQL = locSQL & " ("
        ' Each registration is turned into its base number by dropping the last character (the
        ' check digit); LEN < 8 keeps only registrations of at most seven characters, that is up
        ' to six base digits plus the digit.
        locSQL = locSQL & " select SUBSTRING(cast(cdmatricula as varchar(7)),1,len(cdMatricula) - 1) as cdMatricula  from GPview_eSocial_EmpresaFuncionario "
        locSQL = locSQL & " Where LEN(cdMatricula) < 8"
        ' PinEmpresas -1 (True) searches the whole group; any other value limits the used numbers
        ' to the current company glbCdEmpresa.
        If PinEmpresas <> True Then
            locSQL = locSQL & " and  CDEMPRESA = " & glbCdEmpresa
        End If
        locSQL = locSQL & " )"

        locSQL = locSQL & strWhere

        locSQL = locSQL & " order by sequencia"

        ' Work-table path: first inserts the free numbers, then runs variants of the same text to
        ' record the number after the highest used one.
        If Trim(parNomeTabelaWork) <> "" Then 'It is from automatic tr320
            If supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) = True Then
                ' Derives a second query from the first by removing the INSERT prefix, switching
                ' to "in" and ordering descending with TOP 1, so it reads the highest sequence
                ' value that is already used.
                If supCreateRecordset(Replace(Replace(Replace(Replace(Replace(locSQL, " INSERT INTO " & TraduzBancoDadosINI(glbCdEmpresa, "") & ".dbo." & parNomeTabelaWork, ""), "Número Vago", "Maior Número Vago"), "top " & parLimiteNroVagasLivres & " Sequencia  as  Sequencia", "TOP 1  SEQUENCIA  "), " not ", " "), "order by sequencia", " order by sequencia DESC"), 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snp1) = True Then
                    If Not snp1.EOF Then
                        ' When that highest used value is below 999998, a third variant (INSERT
                        ' kept) adds that value + 1 to the work table with the description 'Maior
                        ' Número Vago'. Example: highest used 1234 gives a row 1235.
                        If snp1.Item("Sequencia").Value < "999998" Then
                            locSQL = Replace(locSQL, "Número Vago", "Maior Número Vago")
                            locSQL = Replace(locSQL, "top " & parLimiteNroVagasLivres & " Sequencia  as  Sequencia", "TOP 1  SEQUENCIA + 1 ")
                            locSQL = Replace(locSQL, " not ", " ")
                            locSQL = Replace(locSQL, "order by sequencia", " order by sequencia DESC")
                            If Not supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) Then
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Plain path: any returned row makes the result True; with a limit of 1 or 50 each row
            ' is then checked against the view to tell an owned number from a truly free one.
            If supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snp1) = True Then
                If Not snp1.EOF Then
                    ExisteMatriculaNoGrupoDeEmpresa = True
                    snp1.MoveFirst()
                    Do While snp1.EOF = False
                        'Procura somente se caso tenha vaga
                        If ((parLimiteNroVagasLivres = 1 Or parLimiteNroVagasLivres = 50)) Then
                            ' Looks up which company holds the number. The exact cdMatricula match
                            ' is used only for a non-copy, non-supplementary search with limit 50;
                            ' every other case compares the stored value without its check digit.
                            locSQL = " select cdEmpresa from GPview_eSocial_EmpresaFuncionario "
                            If parECopia = 0 And parSuplementar = False And parLimiteNroVagasLivres = 50 Then
                                locSQL = locSQL & " where cdMatricula = "
                            Else
                                locSQL = locSQL & " where SUBSTRING(str(cdMatricula),1, datalength(str(cdMatricula))-1)  = "
                            End If
                            ' Under group-wide registrations the caller's number is tested
                            ' (unquoted for supplementary); otherwise the sequence value of the
                            ' current row is tested.
                            If GblEhMatriculaUnificadaPorGrupoDeEmpresa Then
                                'se suplementar elimina as aspas, porque o campo é string
                                If parSuplementar Then
                                    locSQL = locSQL & parcdMatricula
                                Else
                                    locSQL = locSQL & Chr(34) & parcdMatricula & Chr(34)
                                End If
                            Else
                                locSQL = locSQL & Chr(34) & snp1.Item("Sequencia").Value & Chr(34)
                            End If

                            If Not supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snp2) Then
                                Exit Function
                            End If

                            ' A hit puts the owning company code in parRetornamsg and the loop
                            ' continues. A miss means a free number: for a plain search (copy 0)
                            ' or the 999999 marker, the free number is returned in parRetornamsg,
                            ' and the function returns False at once.
                            If Not snp2.EOF Then
                                parRetornamsg = snp2.Item("cdEmpresa").Value
                            Else
                                If (parECopia = 0 Or parcdMatricula = 999999) Then
                                    parRetornamsg = snp1.Item("Sequencia").Value
                                End If
                                ExisteMatriculaNoGrupoDeEmpresa = False
                                Exit Function
                            End If
                        End If

                        snp1.MoveNext()
                    Loop
                ElseIf parECopia <> 0 And GblEhMatriculaUnificadaPorGrupoDeEmpresa Or (GblEhMatriculaUnificadaPorGrupoDeEmpresa And parECopia = 0) Then 'se nao encontrou vagas, procura a matricula nas empresas do grupo
                    Dim intQtdEmpresas As Short
                    locSQL = " select cdEmpresa from GPview_eSocial_EmpresaFuncionario "
                    ' Searches every company in the view for the caller's base number; a hit
                    ' returns that company in parRetornamsg with True.
                    locSQL = locSQL & " where  SUBSTRING(str(cdMatricula),1, datalength(str(cdMatricula))-1)  =" & parcdMatricula
                    If Not supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snp2) Then
                        Exit Function
                    End If
                    If Not snp2.EOF Then
                        parRetornamsg = snp2.Item("cdEmpresa").Value
                        ExisteMatriculaNoGrupoDeEmpresa = True
                    Else
                        intQtdEmpresas = 0
                        ' No holder found: counts the distinct companies in the view to decide the
                        ' result.
                        locSQL = " Select  count(distinct cdempresa ) as contador  from  GPview_eSocial_EmpresaFuncionario "

                        If Not supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snp2) Then
                            Exit Function
                        End If
                        If Not snp2.EOF Then
                            intQtdEmpresas = snp2.Item("contador").Value
                        End If
                        'se nao achou matriculas e existir mais de uma empresa cadastrada
                        'OU
                        'se nao for unico por grupo e so existir uma empresa cadastrada
                        If ((intQtdEmpresas > 1 Or GblEhMatriculaUnificadaPorGrupoDeEmpresa = False And intQtdEmpresas = 1)) Then
                            'conta o numero de empresas e se for um (1) a matricula existe
                            If GblEhMatriculaUnificadaPorGrupoDeEmpresa Then
                                ' Counts the companies again and returns True only when exactly
                                ' one is present; in every case that enters this block the
                                ' function returns without closing snp1 or running the
                                ' supplementary check.
                                locSQL = " Select  count(distinct cdempresa ) as contador  from  GPview_eSocial_EmpresaFuncionario "

                                If Not supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snp2) Then
                                    Exit Function
                                ElseIf Not snp2.EOF Then
                                    If snp2.Item("contador").Value = 1 Then
                                        ExisteMatriculaNoGrupoDeEmpresa = True
                                    End If
                                End If
                                Exit Function
                            End If
                            Exit Function

                        End If
                    End If
                End If
                ' Reached after the row loop ends or when no group-wide search applied.
                snp1.Close()

                'verifica se o contrato suplementar existe no funcionario
                If ExisteMatriculaNoGrupoDeEmpresa = False And parSuplementar = True And parsqContratoSuplementar > 0 Then
                    ' Last chance for a blocked or supplementary contract: True when Funcionario
                    ' already has the exact registration and the given contract sequence.
                    locSQL = "Select cdMatricula,sqContrato from Funcionario"
                    locSQL = locSQL & " where cdMatricula =" & parcdMatricula
                    locSQL = locSQL & " and sqcontrato = " & Val(parsqContratoSuplementar)
                    locSQL = locSQL & " order by sqContrato DESC"
                    If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snp1) = True Then
                        If Not snp1.EOF Then
                            ExisteMatriculaNoGrupoDeEmpresa = True
                        End If
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Reads whether registrations are unique across the company group, caching the answer in the
    ''' two module flags so later calls skip the database.
    ''' </summary>
    Function EhMatriculaUnificadaPorGrupoDeEmpresa() As Boolean

        Dim rs As DAORecordset
        Dim locSQL As String

        'sempre que algo mudar nos parametros gp
        'a matricula unificada deve ser buscada novamente

        If JaBusbouEhMatriculaUnificadaPorGrupoDeEmpresa Then
            EhMatriculaUnificadaPorGrupoDeEmpresa = GblEhMatriculaUnificadaPorGrupoDeEmpresa
            Exit Function
        End If

        locSQL = " select IN_CTRL_UNICO_MATRICULAS from parametrosGp"

        ' Returns False when the query fails; in that case the cache flag stays unset, so the next
        ' call queries parametrosGp again.
        EhMatriculaUnificadaPorGrupoDeEmpresa = False
        If supCreateRecordset(locSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, rs) = True Then
            If rs.EOF = True Then
                EhMatriculaUnificadaPorGrupoDeEmpresa = False
            Else
                ' IIf yields 1 or 0, which VB converts to True or False for the Boolean result; an
                ' empty parametrosGp table gives False.
                EhMatriculaUnificadaPorGrupoDeEmpresa = (IIf(rs.Item("IN_CTRL_UNICO_MATRICULAS").Value = True, 1, 0))
            End If


            ' Caches only after a successful query, including the empty-table False.
            JaBusbouEhMatriculaUnificadaPorGrupoDeEmpresa = True
            GblEhMatriculaUnificadaPorGrupoDeEmpresa = EhMatriculaUnificadaPorGrupoDeEmpresa
        End If
    End Function

    Sub ExcluiFuncRelacionamentos(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal parTabela As Object)

        '+--------------------------------------------------------------------------------+
        '¦   Descrição: Monta e executa SQL de exclusão de um determinado relacionamento  ¦
        '¦              com a tabela funcionário.                                         ¦
        '+--------------------------------------------------------------------------------+
        '| Parâmetros:                                                                    ¦
        '|   Entrada                                                                      ¦
        '|     - PMatricula.....: Matricula do Funcionario                                ¦
        '|     - PContrato......: Número de contrato do Funcionario                       ¦
        '|     - ParTabela......: Nome da tabela de relacionto com Funcionario            ¦
        '|                                                                                ¦
        '|   Parâmetros default:                                                          ¦
        '|     - locErroExclusao....: Indica Erro na exclusão                             ¦
        '+--------------------------------------------------------------------------------+

        On Error GoTo Trata_Erro

        ' Inicializa variável de retorno "OK" da função
        locErroExclusao = 0

        ' Monta SQL para exclusão
        glbSQL = "DELETE "
        ' Table name, registration and contract are concatenated as given; every table passed in
        ' must have CdMatricula and sqContrato columns.
        glbSQL = glbSQL & " FROM " & parTabela
        glbSQL = glbSQL & " WHERE CdMatricula = " & PMatricula
        glbSQL = glbSQL & " and sqContrato = " & PContrato

        ' Executa instrução SQL
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) Then
            locErroExclusao = -1
        End If

        Exit Sub

Trata_Erro:
        ' supVerificaErro decides the recovery: 1 retries the statement that failed via Resume, 2
        ' records the failure in locErroExclusao; any other value leaves the sub with
        ' locErroExclusao still 0.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                locErroExclusao = -1
        End Select

    End Sub

    Sub GravaFerias(ByVal PMatricula As Object, ByVal PContrato As Object, ByRef PGravouOk As Object, ByVal PForm As Object)

        '+--------------------------------------------------------------------------------+
        '¦   Descrição: Rotina que cria as aquisições para o uso de um determinado       ¦
        '¦              tipo de ausência de férias.                                       ¦
        '+--------------------------------------------------------------------------------+
        '| Parâmetros:                                                                    ¦
        '|   Entrada                                                                      ¦
        '|     - Pmatricula....: Código da matrícula do Funcionario                       ¦
        '|     - PContrato.....: Número de contrato do Funcionario                        ¦
        '|     - PGravouOk.....: Controla rollback se houver erro na gravacao            ¦
        '|     - PForm.........: Form de referencia                                       ¦
        '+--------------------------------------------------------------------------------+

        Dim PeriodoFeriasGozada As DAORecordset
        Dim sncPeriodoConcessao As DAORecordset
        Dim AusenciaFerias As DAORecordset

        Dim locAuxDtaProxima As String
        Dim locAuxDtaFim As String
        Dim locAuxDtaCorrente As String
        Dim locAuxDtaInicio As String
        Dim locAuxNroPeriodo As Short
        Dim locAno As Short
        Dim locAnoRef As Short
        Dim locPrimeiro As Short
        Dim locCdTipoFerias As Long

        locAuxDtaProxima = ""
        locAuxDtaFim = ""
        locAuxDtaCorrente = ""
        locAuxDtaInicio = ""

        ' locPrimeiro starts at -1 (True) so that only the first pass of the period loop below
        ' writes an INSERT.
        locPrimeiro = -1

        ' Assumed success; every failure path below sets it False so the caller can roll back.
        PGravouOk = True

        ' Muda o ponteiro do mouse
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Recupera o numero de meses de aquisicao de um determinado tipo de ausencia
        If Not Long.TryParse(CStr(PForm.mskCdTipoFerias.Text), locCdTipoFerias) Then
            PGravouOk = False
            Exit Sub
        End If
        ' Only the first row of this join (lowest SqAusencia) is read later for months of
        ' acquisition and vacation and allowance days.
        glbSQL = "Select QtMesesAquisicao, QtDiasFerias, QtDiasAbono from InstalacaoFerias, InstalacaoAusenciaFerias"
        glbSQL = glbSQL & " where InstalacaoFerias.CdTipoFerias = " & locCdTipoFerias
        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.CdTipoFerias = " & locCdTipoFerias
        glbSQL = glbSQL & " order by SqAusencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, AusenciaFerias) Then
            PGravouOk = False
            Exit Sub
        End If

        ' Filtra todos os periodos de aquisicao ja existentes
        glbSQL = "Select * from PeriodoAquisicao "
        glbSQL = glbSQL & " where CdMatricula =" & PMatricula
        glbSQL = glbSQL & " and SqContrato = " & PContrato
        glbSQL = glbSQL & " order by NrPeriodo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, PeriodoFeriasGozada) Then
            PGravouOk = False
            AusenciaFerias.Close()
            Exit Sub
        End If

        ' Walks the employee's existing acquisition periods in NrPeriodo order and removes those
        ' with no matching concession period, together with their provision rows.
        Do While PeriodoFeriasGozada.EOF = False

            ' retira os periodos que tenham sido gerados automaticamente e cuja parcela de ferias tenha sido alterada
            ' lembrando que cada vez que se reentra em ferias (ficha) estes periodos gerados automaticamente sao deletados
            ' para serem criados novamente com base e obedecendo a obrigatoriedade do gozo..
            ' caso existam periodos de rescisao estes periodos nao aparecerao na ficha por isso nao sao apagados...

            glbSQL = "Select * from PeriodoConcessao "
            glbSQL = glbSQL & " where CdMatricula =" & PMatricula
            glbSQL = glbSQL & " and SqContrato = " & PContrato
            ' Dates go into the SQL as #mm/dd/yyyy# literals, matching the format used for every
            ' date in this sub.
            glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6Methods.Format6(PeriodoFeriasGozada.Item("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "# "
            glbSQL = glbSQL & " and NrPeriodo = " & PeriodoFeriasGozada.Item("NrPeriodo").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, sncPeriodoConcessao) Then
                PGravouOk = False
                AusenciaFerias.Close()
                PeriodoFeriasGozada.Close()
                Exit Sub
            End If

            ' se nao existir o periodo de concessao exclui o periodo de aquisicao
            If sncPeriodoConcessao.EOF = True Then

                ' Monta SQL para exclusão
                glbSQL = "DELETE from PeriodoAquisicao "
                glbSQL = glbSQL & " where CdMatricula =" & PMatricula
                glbSQL = glbSQL & " and SqContrato = " & PContrato
                glbSQL = glbSQL & " and nrPeriodo = " & PeriodoFeriasGozada.Item("NrPeriodo").Value

                ' Executa instrução SQL
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) Then
                    PGravouOk = False
                    AusenciaFerias.Close()
                    PeriodoFeriasGozada.Close()
                    sncPeriodoConcessao.Close()
                    Exit Sub
                End If

                ' Provision rows are deleted for the same period number so they never outlive
                ' their acquisition period.
                glbSQL = "DELETE from PeriodoAquisicaoProvisao "
                glbSQL = glbSQL & " where CdMatricula =" & PMatricula
                glbSQL = glbSQL & " and SqContrato = " & PContrato
                glbSQL = glbSQL & " and nrPeriodo = " & PeriodoFeriasGozada.Item("NrPeriodo").Value

                ' Executa instrução SQL
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) Then
                    PGravouOk = False
                    AusenciaFerias.Close()
                    PeriodoFeriasGozada.Close()
                    sncPeriodoConcessao.Close()
                    Exit Sub
                End If
            End If

            sncPeriodoConcessao.Close()

            ' vai para o proximo periodo
            PeriodoFeriasGozada.MoveNext()
        Loop

        ' The periods that survived now define where new generation starts.
        PeriodoFeriasGozada.Close()

        ' PEGA O MAIOR PERIODO DE AQUISICAO PREVISTO NA TABELA...
        glbSQL = "Select top 1 * from PeriodoAquisicao "
        glbSQL = glbSQL & " where CdMatricula =" & PMatricula
        glbSQL = glbSQL & " and SqContrato = " & PContrato
        glbSQL = glbSQL & " order by NrPeriodo Desc"

        ' No recordset argument, so the result is read from glbSnapShot. It supplies the highest
        ' remaining period number and its end date; with no periods left the number stays 0 and
        ' the start comes from the form.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) = True Then
            'atribui numero do ultimo periodo
            If glbSnapShot.EOF = False Then
                locAuxNroPeriodo = glbSnapShot.Item("NrPeriodo").Value
                locAuxDtaInicio = glbSnapShot.Item("dtFimPeriodo").Value
            End If
            glbSnapShot.Close()

            ' verifica se a data informada e menor que o fim do ultimo periodo
            If VB6Methods.IsDate6(locAuxDtaInicio) Then
                ' Both dates are formatted yyyy/mm/dd so the string comparison follows date order.
                ' A form date before the last period's end is rejected with a message, and
                ' generation starts the day after that end.
                If VB6Methods.Format6(PForm.mskDtUltPerFerGoz.Text, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(locAuxDtaInicio, "yyyy/mm/dd", 0, 0) Then
                    supSMsgBox("Início do período informado (" & PForm.mskDtUltPerFerGoz.Text & ") é menor que o fim do último período de férias com programação (" & locAuxDtaInicio & "). Data rejeitada.", vbExclamation)
                    locAuxDtaCorrente = VB6VariantMethods.DateAdd6("d", 1, locAuxDtaInicio)
                Else
                    locAuxDtaCorrente = PForm.mskDtUltPerFerGoz.Text
                End If
            Else
                locAuxDtaCorrente = PForm.mskDtUltPerFerGoz.Text
            End If

            ' The loop runs from the year of the form date to the year of glbDtRef; it can also
            ' stop earlier at the month check below.
            locAnoRef = CShort(Year(glbDtRef))
            ' pega o ano da data do ultimo gozo prevista na ficha
            Dim AnoGozo As Short
            ' Taken from the form date even when the start date was moved past the last period.
            AnoGozo = Year(PForm.mskDtUltPerFerGoz.Text)

            ' le o funcionario referente a matricula e contrato
            glbSQL = "Select * from Funcionario "
            glbSQL = glbSQL & " where CdMatricula =" & PMatricula
            glbSQL = glbSQL & " and SqContrato = " & PContrato

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, sncFuncionario) = True Then

                ' Loop para geracao dos periodos aquisitivos dentro do intervalo
                For locAno = AnoGozo To locAnoRef

                    ' Each pass numbers the next period one past the previous one.
                    locAuxNroPeriodo = locAuxNroPeriodo + 1

                    ' Period end is start plus the configured months minus one day; the next start
                    ' is start plus the months. Example: 12 months from the 1st of a month end on
                    ' the last day of the 11th following month, and the next period starts on the
                    ' 1st of the 12th.
                    locAuxDtaProxima = CStr(VB6VariantMethods.DateAdd6("m", AusenciaFerias.Item("qtMesesAquisicao").Value, VB6Methods.CDate6(locAuxDtaCorrente)))

                    ' o fim do periodo e um dia antes de completar os meses de aquisicao
                    locAuxDtaProxima = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6Methods.CDate6(locAuxDtaProxima)))
                    locAuxDtaFim = locAuxDtaProxima
                    locAuxDtaProxima = CStr(VB6VariantMethods.DateAdd6("m", AusenciaFerias.Item("qtMesesAquisicao").Value, VB6Methods.CDate6(locAuxDtaCorrente)))

                    ' Only the first pass inserts a PeriodoAquisicao row; later passes only
                    ' advance the dates and rerun AtualizaPeriodoFerias.
                    If locPrimeiro Then
                        locPrimeiro = 0
                        glbSQL = "INSERT INTO PeriodoAquisicao ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "sqContrato, "
                        glbSQL = glbSQL & "nrPeriodo, "
                        glbSQL = glbSQL & "dtInicioPeriodo, "
                        glbSQL = glbSQL & "dtFimPeriodo, "
                        glbSQL = glbSQL & "NrDiasAdquiridos, "
                        glbSQL = glbSQL & "NrDiasFeriasDireito, "
                        glbSQL = glbSQL & "NrDiasAbonoDireito, "
                        glbSQL = glbSQL & "NrDiasSaldoFeriasPeriodo, "
                        glbSQL = glbSQL & "NrDiasSaldoAbonoPeriodo, "
                        glbSQL = glbSQL & "NrDiasSaldoAquisicao,"
                        glbSQL = glbSQL & "NrDiasAusencia,"
                        glbSQL = glbSQL & "NrDiasPerdeAusencia,"
                        glbSQL = glbSQL & "NrDiasAfastamento,"
                        glbSQL = glbSQL & "NrDiasPerdeAfastamento,"
                        glbSQL = glbSQL & "NrDiasFeriasCalculadas,"
                        glbSQL = glbSQL & "NrDiasAbonoCalculadas,"
                        glbSQL = glbSQL & "NrDiasFeriasProgramadas,"
                        glbSQL = glbSQL & "NrDiasAbonoProgramadas,"
                        glbSQL = glbSQL & "NrDiasAbonoAusencia,"
                        glbSQL = glbSQL & "NrDiasAbonoAfastamento,"
                        glbSQL = glbSQL & "CdTipoFerias)"
                        glbSQL = glbSQL & " VALUES ("
                        glbSQL = glbSQL & PMatricula
                        glbSQL = glbSQL & ", " & PContrato
                        glbSQL = glbSQL & ", " & locAuxNroPeriodo
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(locAuxDtaCorrente, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(locAuxDtaFim, "mm/dd/yyyy", 0, 0) & "#"
                        ' Days acquired are the full vacation days only when the period ends in or
                        ' before the reference month; a period still running gets 0. Numbers go
                        ' through supConverteNumeroFormatoAmericano to keep SQL decimal points.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(VB6Methods.Format6(locAuxDtaFim, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0), AusenciaFerias.Item("QtDiasFerias").Value, 0))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(AusenciaFerias.Item("QtDiasFerias").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(AusenciaFerias.Item("QtDiasAbono").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(AusenciaFerias.Item("QtDiasFerias").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(AusenciaFerias.Item("QtDiasAbono").Value)
                        ' Balances, absences, leaves and calculated or scheduled days all start at
                        ' zero for a new period.
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & ",0"

                        glbSQL = glbSQL & "," & locCdTipoFerias

                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) Then
                            PGravouOk = False
                            AusenciaFerias.Close()
                            sncPeriodoConcessao.Close()
                            Exit Sub
                        End If
                    End If

                    ' Next period begins where this one's following start was computed.
                    locAuxDtaCorrente = locAuxDtaProxima

                    ' Reassigning AnoGozo here does not change the For bounds, which VB evaluates
                    ' once before the loop.
                    AnoGozo = Year(locAuxDtaProxima)

                    ' força parâmetro global da data de cálculo
                    ' usada pelo calculo na totalizacao
                    glcDataCalculo = "01/" & VB6Methods.Format6(locAuxDtaProxima, "mm/yyyy", 0, 0)

                    ' Runs after glcDataCalculo is set to the first day of the next period's start
                    ' month.
                    AtualizaPeriodoFerias(PMatricula, PContrato)

                    ' encerra quando o periodo passar do mes de referencia
                    If VB6Methods.Format6(locAuxDtaCorrente, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        ' Stops once the next start falls in a month after the reference month.
                        ' Example: reference month 2 and next start in month 3 of that year ends
                        ' the loop.
                        Exit For
                    End If

                Next 'locAno


                sncFuncionario.Close()
                AusenciaFerias.Close()

            End If 'supCreateRecordset

        End If 'supCreateRecordset
    End Sub

    Function LeituraEstadoCivil(ByVal PEstadoCivil As Object) As String

        '+--------------------------------------------------------------------------------+
        '¦   Descrição: Realiza a leitura do estado civil                                 ¦
        '+--------------------------------------------------------------------------------+
        '| Parâmetros:                                                                    ¦
        '|   Entrada                                                                      ¦
        '|     - PEstadoCivil....: Código do estado civil                                 ¦
        '|                                                                                ¦
        '|   Parâmetros default:                                                          ¦
        '|     - LocSQL..........: Para SQL                                               ¦
        '|     - LocRs...........: Para recordset                                         ¦
        '+--------------------------------------------------------------------------------+

        Dim locSQL As String
        Dim locRs As DAORecordset

        ' recupera estado civil
        LeituraEstadoCivil = ""
        ' Returns the description for the code, or an empty string when the code is unknown or the
        ' query fails.
        locSQL = "SELECT DsEstadoCivil FROM EstadoCivil where cdEstadoCivil = " & PEstadoCivil
        If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, locRs) = True Then
            If Not locRs.EOF Then
                LeituraEstadoCivil = locRs.Item("DSEstadoCivil").Value
            End If
            locRs.Close()
        End If
    End Function

    Function LeLocal(ByVal PLotacao As Object) As String

        '+--------------------------------------------------------------------------------+
        '¦   Descrição: Busca os dados do local, na tabela de local                      ¦
        '+--------------------------------------------------------------------------------+
        '| Parâmetros:                                                                    ¦
        '|   Entrada                                                                      ¦
        '|     - PLotacao.........: Lotacao do funcionario                                ¦
        '|                                                                                ¦
        '|   Parâmetros default:                                                          ¦
        '|     - locSQL...........: Para SQL                                              ¦
        '|     - locRs............: Para recordset                                        ¦
        '+--------------------------------------------------------------------------------+

        Dim locSQL As String
        Dim locRs As DAORecordset

        LeLocal = ""
        ' Recupera Local
        locSQL = "SELECT dsLocalEstendido FROM Local where cdLocal =" & PLotacao
        ' Returns the extended local description, or an empty string when the code is unknown or
        ' the query fails.
        If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, locRs) = True Then
            If Not locRs.EOF Then
                LeLocal = locRs.Item("dsLocalEstendido").Value
            End If
            locRs.Close()
        End If

    End Function
    Function TestaIntegridadeFuncionario(ByVal PMatricula As Object, ByVal PContrato As Object) As Short

        '+--------------------------------------------------------------------------------+
        '¦   Descrição: Verifica a integridade da tabela funcionario                     ¦
        '+--------------------------------------------------------------------------------+
        '| Parâmetros:                                                                    ¦
        '|   Entrada                                                                      ¦
        '|     - PMatricula......: Código da matrícula do funcionário                     ¦
        '|     - PContrato.........: Número de contrato do Funcionario                    ¦
        '+--------------------------------------------------------------------------------+

        ' Valida relacionamentos
        ExcluiFuncRelacionamentos(PMatricula, PContrato, "AV_Funcionario")
        ' Deletes the contract's rows table by table in a fixed order; the first failed delete
        ' stops the sequence, leaving later tables untouched, and deletes already done are not
        ' undone here.
        If locErroExclusao = -1 Then Exit Function

        'alterado para deletar as avaliacoes TR343 as 27/10/2009
        ExcluiFuncRelacionamentos(PMatricula, PContrato, "AV_Resposta")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "BaseEncargos")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Beneficiario")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Cheque")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "ContratoAnterior")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "DependenteVerba")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "DirfAcerto")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "EventoFuncional")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Fgts")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "FichaFinanceira")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "FolhaFerias")
        If locErroExclusao = -1 Then Exit Function

        ' The Funcionario row itself is removed mid-list; the tables after it are still cleaned if
        ' no earlier delete failed.
        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Funcionario")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "FuncionarioLinha")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "FuncionarioMensagem")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoAfastamento")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoAgenteNocivo")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoAlteracaocadastral")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoCalendario")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoCalendarioDia")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoCargo")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoCedencia")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoFaixaTempo")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoFaixaTempoConcessao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoFaixaTempoPagto")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoFuncionario")
        If locErroExclusao = -1 Then Exit Function

        'alterado para deletar a tabela de eventos TR496 as 05/02/2010
        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoFundoPrevidencia")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoGrupoFuncional")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoLotacao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoMedia")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoRescisao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoSalarial")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoSindicato")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoTempoServicoContr")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "HistoricoVinculo")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "IndicadorFuncionalFuncionario")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Liquido")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoAtoLegal")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoEmprestimo")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoEscala")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoFaixaTempo")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoFixo")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoFrequencia")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoFuncao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoRateioFuncionario")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoTransporte")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "MovimentoVariavel")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Periodo13SAquisicao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Periodo13SAquisicaoMesesTrab")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Periodo13sAquisicaoProvisao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "Periodo13SParcelas")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PeriodoAquisicao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PeriodoAquisicaoProvisao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PeriodoConcessao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppCat")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppControle")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppEmissao")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppEpi")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppExameAudio")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppExameClinico")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppExames")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "PppLtcat")
        If locErroExclusao = -1 Then Exit Function


        ExcluiFuncRelacionamentos(PMatricula, PContrato, "RaisAcertoValor")
        If locErroExclusao = -1 Then Exit Function

        ExcluiFuncRelacionamentos(PMatricula, PContrato, "RaisFuncionario")
        If locErroExclusao = -1 Then Exit Function


        ExcluiFuncRelacionamentos(PMatricula, PContrato, "TabelaValida")
        If locErroExclusao = -1 Then Exit Function

    End Function
    ''' <summary>
    ''' Returns -1 (VB True) when the contract has at least one FichaFinanceira row, otherwise 0,
    ''' including when the query fails.
    ''' </summary>
    Function VerificaFicha(ByVal PMatricula As Object, ByVal PContrato As Object) As Short

        Dim locRs As DAORecordset

        ' - Verifica existencia
        VerificaFicha = 0

        glbSQL = "Select vlMensal from FichaFinanceira"

        glbSQL = glbSQL & " where cdMatricula = " & PMatricula
        glbSQL = glbSQL & " and sqContrato = " & PContrato


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, locRs) = True Then
            If Not locRs.EOF Then
                VerificaFicha = -1
            End If
            locRs.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns dtAte of the most recent service-time row (by dtDe) whose start differs from the
    ''' admission date, or an empty string when none exists.
    ''' </summary>
    Function VerificaTempoAnterior(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal Pdtadmissao As Object) As String

        VerificaTempoAnterior = ""

        glbSQL = "Select * from HistoricoTempoServicoContr"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato
        glbSQL = glbSQL & " and dtDe <>#" & VB6Methods.Format6(Pdtadmissao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " order by dtDe Desc"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then
                VerificaTempoAnterior = glbSnapShot.Item("dtAte").Value
            End If
            glbSnapShot.Close()
        End If
    End Function

    ' retorna os pesos do calculo do digito do cadastro com base na parametrização
    ' pensando -se na alteração dos pesos em forms não haverá parametrização global
    '
    Function functionRetornaPesos() As String
        ' --- Le Instalação da Integração (osistema)
        glbSQL = "Select * from InstalacaoGeral"

        ' Returns the digit weights from the first InstalacaoGeral row; with no row or a failed
        ' query the String result stays Nothing.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then
                functionRetornaPesos = glbSnapShot.Item("nrpesoscalculodigito").Value
            End If
        End If
    End Function
    ' se a empresa possui a rotina de calculo automática de digito e a matricula possui 5 de tamanho
    ' então busca o digito, se não retorna o que veio por parametro
    ' essa tabela de relacionamento possui o campo matrícula de 5 + dv(pode ser calculado resultando dois digitos)
    '
    Function ProximaMatricula(ByVal parSuplementar As Boolean, Optional ByVal parcdMatricula As Integer = 0, Optional ByVal parsqContrato As Short = 0, Optional ByRef parcdDigito As Short = 0, Optional ByVal parECopia As Short = 1, Optional ByVal parMatriculaOutroUsuario As Integer = 0) As Integer

        ' Default search size of 100 slots; narrowed to 1 below for a plain admission call.
        Dim locQtdVagas As Short = 100
        Dim locMsgTela As String = ""

        ' Supplementary contract: takes the registration linked to the given supplementary number
        ' and contract, newest dtFimMovtoSupl first.
        If parSuplementar Then
            glbSQL = "select cdmatricula, sqContrato from Funcionario"
            glbSQL = glbSQL & " where cdMatriculaSupl = " & parcdMatricula
            glbSQL = glbSQL & " and sqContratoSupl = " & parsqContrato
            glbSQL = glbSQL & " Order By dtFimMovtoSupl DESC "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snpWork) = True Then
                If snpWork.EOF Then
                    ' No link found: the caller's number and digit come back unchanged.
                    ProximaMatricula = parcdMatricula
                    parcdDigito = parcdDigito
                Else
                    'seleciona primeira matricula
                    ProximaMatricula = Mid(snpWork.Item("cdMatricula").Value, 1, VB6Methods.Len6(CStr(snpWork.Item("cdMatricula").Value)) - 1)
                    ' The stored value is split into base and check digit by its last character.
                    ' Example: 123456 gives base 12345 and digit 6.
                    parcdDigito = Right(snpWork.Item("cdMatricula").Value, 1)
                End If
            End If
        Else
            'seleciona maior matricula
            'quando parametrizado cadastro unico de matriculas por grupo de empresas
            'busca a maior matricula de todas as empresas do grupo
            'evitando duplicidade de matricula ao trocar de empresa na admissao
            If GblEhMatriculaUnificadaPorGrupoDeEmpresa = False Then

                ' Without group-wide registrations the highest base comes from this company's
                ' Funcionario rows that are not supplementary.
                glbSQL = "select max(cdMatricula) as MaiorMatricula "
                glbSQL = glbSQL & " from Funcionario "
                glbSQL = glbSQL & " Where cdMatriculaSupl = 0"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) Then
                    Exit Function
                End If
            Else
                ' With group-wide registrations the highest value is taken from the view over all
                ' companies, so a new admission cannot reuse a number from another company.
                glbSQL = "SELECT TOP 1 CDMATRICULA AS MaiorMatricula FROM GPview_eSocial_EmpresaFuncionario "
                glbSQL = glbSQL & " ORDER BY CDMATRICULA DESC "
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) Then
                    Exit Function
                End If
            End If
            If glbSnapShot.EOF = False Then
                ' A NULL maximum (no registrations yet) starts the numbering at 1.
                If IsNull(glbSnapShot.Item("MaiorMatricula").Value) Then
                    ProximaMatricula = 1
                Else
                    ' Copy values -1 and 1 take the next base after the highest. Example: highest
                    ' 12345 gives base 1234 and proposes 1235, or 1236 when
                    ' parMatriculaOutroUsuario is True outside group mode. Any other copy value
                    ' proposes the highest base itself.
                    If parECopia = -1 Or parECopia = 1 Then
                        'a maior matricula recebe o proximo numero
                        If parMatriculaOutroUsuario = True And GblEhMatriculaUnificadaPorGrupoDeEmpresa = False Then
                            ' soma um para pegar a proxima como copia
                            ProximaMatricula = (Mid(glbSnapShot.Item("MaiorMatricula").Value, 1, VB6Methods.Len6(CStr(glbSnapShot.Item("MaiorMatricula").Value)) - 1)) + 2
                        Else
                            ProximaMatricula = (Mid(glbSnapShot.Item("MaiorMatricula").Value, 1, VB6Methods.Len6(CStr(glbSnapShot.Item("MaiorMatricula").Value)) - 1)) + 1
                        End If
                    Else
                        ProximaMatricula = (Mid(glbSnapShot.Item("MaiorMatricula").Value, 1, VB6Methods.Len6(CStr(glbSnapShot.Item("MaiorMatricula").Value)) - 1))
                    End If
                End If
                'na admissao procura o primeiro numero vago a partir da maior matricula
                If parSuplementar = False And parcdMatricula = Nothing And parsqContrato = Nothing And parcdDigito = Nothing Then
                    ' All optional arguments at their defaults means a plain admission, which
                    ' searches for one free slot.
                    locQtdVagas = 1
                End If
' Retry point: each failed validation feeds the rejected number back into the search.
nova_matricula:
                ' PinEmpresas False (0) limits the search to the current company unless group-wide
                ' registrations widen it.
                If ExisteMatriculaNoGrupoDeEmpresa(ProximaMatricula, locMsgTela, PinEmpresas:=False, parLimiteNroVagasLivres:=locQtdVagas, parNomeTabelaWork:="", parSuplementar:=False, parsqContratoSuplementar:=Nothing, parECopia:=Val(parECopia)) Then
                    supSMsgBox("Não existem mais matrículas disponíveis para cadastro de contrato.", vbExclamation)
                    Exit Function
                Else
                    ' A number from 1 to 999998 in the message is a candidate; it is accepted only
                    ' if validaProxMatricula passes, otherwise the search repeats from it. The
                    ' 999999 marker means no numbers remain.
                    If Val(locMsgTela) > 0 And Val(locMsgTela) < 999999 Then
                        If validaProxMatricula(Val(locMsgTela)) = False Then
                            ProximaMatricula = Val(locMsgTela)
                            GoTo nova_matricula
                        Else
                            ProximaMatricula = Val(locMsgTela)
                        End If
                    ElseIf Val(locMsgTela) = 999999 Then
                        supSMsgBox("Não existem mais matrículas disponíveis para cadastro de contrato.", vbExclamation)
                        Exit Function
                    End If
                End If
            End If
            ' Closes the snapshot only on paths that reach here; the early exits above leave it
            ' open.
            glbSnapShot.Close()
        End If

    End Function

    ' testa se o próximo numero da maior matrícula esta na de inclusao ou funcionario antes de salvar
    ' evitando que a matrícula fique presa quando se cancela a admissao
    Private Function validaProxMatricula(ByVal parProxMatricula As Integer) As Boolean

        ' Returns False when the base number is the 999999 marker, is reserved in
        ' MatriculaInclusao by another user, or already exists in Funcionario with its check
        ' digit; True otherwise, including when the queries fail.
        Dim pcdDigitoProximaMatricula As Short

        validaProxMatricula = True

        If parProxMatricula = 999999 Then
            validaProxMatricula = False
            Exit Function
        End If

        ' Check digit computed the same way as for new registrations, so the Funcionario lookup
        ' uses the full stored form.
        pcdDigitoProximaMatricula = fugCalculaDigito(parProxMatricula)


        ' verifica se a matricula esta em inclusao por outro usuario
        glbSQL = "SELECT cdMatricula FROM MatriculaInclusao"
        glbSQL = glbSQL & " WHERE cdMatricula = " & parProxMatricula
        glbSQL = glbSQL & " AND nrUsuario <> " & glbCdUsuario
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                validaProxMatricula = False
            Else 'valida se matricula já existe
                glbSQL = "SELECT cdMatricula FROM Funcionario "
                ' Base and digit are joined as text. Example: base 1235 with digit 7 looks for
                ' cdMatricula 12357.
                glbSQL = glbSQL & " WHERE cdMatricula = " & parProxMatricula & pcdDigitoProximaMatricula

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) = True Then
                    If Not glbSnapShot.EOF Then
                        validaProxMatricula = False
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds the lowest base number missing from Funcionario that is not reserved in
    ''' MatriculaInclusao, returning 0 when none is found or on failure. Along the way it creates a
    ''' uniquely named work table holding the highest base + 1.
    ''' </summary>
    Private Function MenorMatriculaVaga() As Integer
        Dim lcSQL As String
        Dim snpFuncionarios As DAORecordset
        Dim snpWork As DAORecordset
        Dim lcMatricula As Integer
        Dim locNomeWork As String

        MenorMatriculaVaga = Nothing
        locNomeWork = ""

        lcSQL = "SELECT cdMatricula FROM Funcionario ORDER BY cdMatricula"
        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snpFuncionarios) Then
            Exit Function
        End If

        ' An empty table shows a message and returns 0; otherwise it moves to the last row to read
        ' the highest registration.
        If snpFuncionarios.RecordCount > 0 Then
            snpFuncionarios.MoveLast()
        Else
            supSMsgBox("Tabela vazia.", vbExclamation)
            snpFuncionarios.Close()
            Exit Function
        End If

        'cria WORK para iniciar contador
        locNomeWork = "WORK" & Format(DateAndTime.Timer, "000000")
        ' The work table name is WORK plus seconds since midnight rounded to six digits, for
        ' example 3723.4 seconds gives WORK003723. The next statements store the highest base + 1
        ' with 'Maior Número Vago'.
        If Not supCreateRecordset(" CREATE TABLE [" & locNomeWork & "] (" & " cdMatricula integer, descricao varchar(20))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) Then
            Exit Function
        End If

        'pega 1a matricula
        lcMatricula = Mid(snpFuncionarios.Item("cdMatricula").Value, 1, VB6Methods.Len6(CStr(snpFuncionarios.Item("cdMatricula").Value)) - 1) + 1

        'guardando a maior matricula da tabela de funcionarios
        If Not supCreateRecordset("insert into " & locNomeWork & " (cdMatricula,descricao) " & " values " & "(" & lcMatricula & ",'Maior Número Vago')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma) Then
            Exit Function
        End If

        lcMatricula = 0
        If snpFuncionarios.RecordCount <= 0 Then Exit Function
        snpFuncionarios.MoveFirst()

        ' The counter starts at the lowest base number in the sorted list.
        lcMatricula = Mid(snpFuncionarios.Item("cdMatricula").Value, 1, VB6Methods.Len6(CStr(snpFuncionarios.Item("cdMatricula").Value)) - 1)

        ' Compares the counter with each row's base: equal advances the row, smaller means a gap.
        ' Example: bases 1, 2, 4 make the counter reach 3 while the row shows 4, so 3 is tested.
        ' The Integer-to-string comparison is done numerically, since VB converts the string to a
        ' number.
        Do While snpFuncionarios.EOF = False

            'encontrou um numero vago na sequencia
            If lcMatricula < Mid(snpFuncionarios.Item("cdMatricula").Value, 1, VB6Methods.Len6(CStr(snpFuncionarios.Item("cdMatricula").Value)) - 1) Then
                ' A gap is returned only if no one is currently including that number; otherwise
                ' the search goes on to the next counter value.
                If Not supCreateRecordset("Select cdMatricula from MatriculaInclusao" & " where cdMatricula =" & lcMatricula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma, snpWork) Then
                    Exit Function
                ElseIf snpWork.EOF Then
                    MenorMatriculaVaga = lcMatricula
                    Exit Function
                End If
                snpWork.Close()
            Else
                snpFuncionarios.MoveNext()
            End If

            ' The counter moves on in every pass, both after a match and after a reserved gap.
            lcMatricula = lcMatricula + 1
        Loop
        snpFuncionarios.Close()

    End Function



    '+------------------------------------------------------------------------------------+
    '|  Função...: fugCalculaDigito(parcdmatricula)                                       |
    '|  Objetivo.: Calcula o digito de uma determinada matricula                          |
    '+------------------------------------------------------------------------------------+
    Function fugCalculaDigito(ByVal parcdMatricula As Object) As Short
        ' Calculates a registration's check digit from the weights and remainder rule in
        ' InstalacaoGeral; returns 0 when that query fails.
        Dim locPesos As String = ""

        ' --- Le Instalação da Integração (osistema)
        glbSQL = "Select * from InstalacaoGeral"
        Dim inDVResto As Short
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDinaset, glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then
                locPesos = glbSnapShot.Item("nrpesoscalculodigito").Value
                ' With no InstalacaoGeral row the weights stay empty and the remainder flag 0, and
                ' the calculation below still runs with those values.
                inDVResto = glbSnapShot.Item("inDVResto").Value
            End If

            ' For the company whose nrInscricao equals this literal, the digit is modulo 11 over
            ' the last five characters of the registration, ignoring the configured weights.
            If BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nrInscricao", "") = "76002641000147" Then
                fugCalculaDigito = supCalculaDigitoModulo11(Right(parcdMatricula, 5), False)
            Else
                ' Otherwise the module-level setting in modGPLIB selects modulo 10 when it is 10
                ' and modulo 11 for any other value.
                If modGPLIB.locInModuloCalculoDigito = 10 Then
                    fugCalculaDigito = CalculaDigitoModulo10(parcdMatricula, locPesos, inDVResto, 0)
                Else
                    fugCalculaDigito = CalculaDigitoModulo11(parcdMatricula, locPesos, inDVResto, 0)
                End If
            End If


        End If
    End Function

    ''' <summary>
    ''' Builds tooltip text for a functional indicator: one header line per organogram using it,
    ''' followed by that organogram's lotação lines for the given sequence. Returns an empty string
    ''' when the query fails or nothing matches.
    ''' </summary>
    Public Function zzzMontaTooltipLotacaoIndicadorFuncional(ByVal parIndicador As Short, ByVal parSequencia As Short) As String
        Dim SQL As String = "SELECT cdOrganograma, dsOrganograma, dsMascara"
        Dim rs As DAORecordset
        Dim locTXT As String = ""

        zzzMontaTooltipLotacaoIndicadorFuncional = ""
        If supConsultaSQL(SQL & " FROM ORGANOGRAMA" & " WHERE cdIndicadorFuncional = " & parIndicador, 0, glbDatabaseEmpresaODBC, rs) = False Then
            Exit Function
        End If
        locTXT = ""
        Do While rs.EOF = False
            locTXT = locTXT & "Organograma: "
            locTXT = locTXT & rs.Item("cdOrganograma").Value & " - "
            locTXT = locTXT & rs.Item("dsOrganograma").Value & vbCrLf
            ' Each organogram's mask is passed along so lotação codes are shown in their edited
            ' form.
            locTXT = locTXT & zzzObtemLotacaoPelaSequencia(rs.Item("cdOrganograma").Value, parSequencia, rs.Item("dsMascara").Value)
            rs.MoveNext()
        Loop

        rs.Close()
        zzzMontaTooltipLotacaoIndicadorFuncional = locTXT
    End Function

    ''' <summary>
    ''' Returns the lotação line for the given organogram and indicator sequence; for levels above 1
    ''' the lines returned by zzzObtemLotacaoPelaMascara come first.
    ''' </summary>
    Private Function zzzObtemLotacaoPelaSequencia(ByVal pcdOrg As Short, ByVal psqInd As Short, ByVal pdsMascara As String) As String
        Dim SQL As String = "SELECT cdLotacao, nrNivel, dsLotacao"
        Dim rs As DAORecordset
        Dim locTXT As String = ""

        If supConsultaSQL(SQL & " FROM LOTACAO" & " WHERE cdOrganograma = " & pcdOrg & "   AND sqIndicadorFuncional = " & psqInd, 0, glbDatabaseEmpresaODBC, rs) = False Then
            zzzObtemLotacaoPelaSequencia = ""
            Exit Function
        End If

        If rs.EOF = False Then
            ' Only the first matching row is used.
            If rs.Item("nrNivel").Value > 1 Then
                locTXT = zzzObtemLotacaoPelaMascara(pcdOrg, rs.Item("cdLotacao").Value, pdsMascara)
            End If
            locTXT = locTXT & "   "
            locTXT = locTXT & supEditaMascara(rs.Item("cdLotacao").Value, pdsMascara) & " - "
            locTXT = locTXT & rs.Item("dsLotacao").Value & vbCrLf
        End If

        zzzObtemLotacaoPelaSequencia = locTXT
    End Function

    ''' <summary>
    ''' Recursive step: looks up the lotação whose code supDesceNivelMascara derives from the given
    ''' code, and recurses again while that row's nrNivel is above 1. The deepest call's line is
    ''' therefore printed first, and recursion ends at level 1 or when no row matches.
    ''' </summary>
    Private Function zzzObtemLotacaoPelaMascara(ByVal pcdOrg As Short, ByVal PcdLotacao As String, ByVal pdsMascara As String) As String
        Dim SQL As String = "SELECT cdLotacao, nrNivel, dsLotacao"
        Dim rs As DAORecordset
        Dim qdsComNivelDescido As String
        Dim locTXT As String = ""

        ' The derived code is quoted as text in the WHERE clause because cdLotacao is compared as
        ' a string here.
        qdsComNivelDescido = supDesceNivelMascara(PcdLotacao, pdsMascara)
        If supConsultaSQL(SQL & "  FROM LOTACAO" & " WHERE cdOrganograma = " & pcdOrg & "   AND cdLotacao = " & "'" & qdsComNivelDescido & "'", 0, glbDatabaseEmpresaODBC, rs) = False Then
            zzzObtemLotacaoPelaMascara = ""
            Exit Function
        End If

        If rs.EOF = False Then
            ' Every line gets the same three-space indent whatever its level; the order of lines
            ' alone shows the hierarchy.
            If rs.Item("nrNivel").Value > 1 Then
                locTXT = zzzObtemLotacaoPelaMascara(pcdOrg, rs.Item("cdLotacao").Value, pdsMascara)
            End If
            locTXT = locTXT & "   "
            locTXT = locTXT & supEditaMascara(rs.Item("cdLotacao").Value, pdsMascara) & " - "
            locTXT = locTXT & rs.Item("dsLotacao").Value & vbCrLf
        End If
        rs.Close()

        zzzObtemLotacaoPelaMascara = locTXT
    End Function
End Module
