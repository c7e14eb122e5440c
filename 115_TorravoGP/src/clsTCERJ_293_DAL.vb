' Builds and runs the SQL Server queries that gather employee, payroll-sheet and payroll-entry
' data for a competence month, covering the current company and every company grouped with it, and
' returns the rows in clsContainer objects. The constructor loads the grouped-company list once.
' ObtemDadosServidor, ObtemDadosFolha and ObtemDadosLancamento then build one SELECT per company,
' join them with UNION ALL and load the result through glbDataBaseODBC. The sheet and entry paths
' first copy each company's FichaFinanceira rows into a work table and prune it with a fixed
' sequence of DELETE and UPDATE steps. They then select from that table and drop it after the
' load. Failures are written to glfErro, which the public load methods clear on entry and TemErro
' and ObtemErro expose.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Class clsTCERJ_293_DAL

    ''' <summary>
    ''' Holds the last failure as "error number - message". Only the public load methods clear it,
    ''' so after construction it can already hold an EmpresaAgrupada failure until the first load
    ''' call.
    ''' </summary>
    Private glfErro As String = ""

    ''' <summary>
    ''' Qualifies up to two occurrences of "FROM TABELAESCALA", matched case-insensitively, with the
    ''' given physical database, writing each as " FROM &lt;db&gt;.dbo.TABELAESCALA)". Text with no
    ''' occurrence is returned unchanged.
    ''' </summary>
    Public Function funRemontaSql(ByVal PSql As String, ByVal PBancoFisico As String) As String

        Dim Pos As Int16
        Dim sql As String
        Dim sql2 As String
        Dim SqlGeral As String
        Dim SqlNovo As String

        ' InStr is 1-based and returns 0 when the text is absent. The clause "FROM TABELAESCALA"
        ' is 17 characters long, which is why 17 is added below to step past it.
        Pos = InStr(UCase(PSql), "FROM TABELAESCALA")

        If Pos = 0 Then
            funRemontaSql = PSql
            Exit Function
        End If

        sql2 = ""

        ' sql holds everything after the first match. For "SELECT x FROM TabelaEscala WHERE y" the
        ' match is at position 10, so Mid from position 27 yields " WHERE y".
        sql = Mid(PSql, Pos + 17)

        ' The text before the match keeps its original case; only the clause itself is rewritten
        ' with the database name.
        SqlNovo = Mid(PSql, 1, Pos - 1) & String.Format(" FROM {0}.dbo.TABELAESCALA)", PBancoFisico)

        ' The second search runs on the remainder, so this Pos is relative to sql, not PSql. Any
        ' third occurrence is left as it was.
        Pos = InStr(UCase(sql), "FROM TABELAESCALA")

        If Pos > 0 Then
            ' sql2 is rebuilt from the remainder: the part before the second match, then the
            ' qualified clause, then everything after that match.
            sql2 = Mid(sql, 1, Pos - 1) & String.Format(" FROM {0}.dbo.TABELAESCALA)", PBancoFisico) & Mid(sql, Pos + 17)
        End If

        SqlGeral = SqlNovo & sql2

        Return SqlGeral

    End Function

    ''' <summary>
    ''' Creates parTabelaTemp in the company database as a copy of FichaFinanceira plus a
    ''' SeqFolhaCompl column, fills it with the competence rows, indexes it and runs the four
    ''' pruning steps. It returns 0 on any failure and True (stored as -1 in the Int16) only when
    ''' every step succeeds; callers test the result with Not.
    ''' </summary>
    Public Function GeraTabelaTemporariaParaExcecoes(ByVal parnmFisicoDB As String,
                                                     ByVal parCompetencia As Date,
                                                     ByVal parTabelaTemp As String) As Int16


        Dim rs As DAORecordset
        GeraTabelaTemporariaParaExcecoes = 0

        ' SELECT INTO creates the table, so the name must not exist yet. It seeds the table with
        ' the competence's calculation-type 9 rows that have sqHabilitacao > 0, each with
        ' SeqFolhaCompl 0. The date is written as an MM/dd/yyyy literal.
        If supExecutaSQL(String.Format("Select FF.*, 0 as SeqFolhaCompl into {0}.dbo.{1}" & vbNewLine &
                                        "from {2}.dbo.FichaFinanceira FF, {3}.dbo.Funcionario F" & vbNewLine &
                                        "where (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.sqContrato)" & vbNewLine &
                                        "AND ((FF.dtCompetencia = '{4:MM/dd/yyyy}' And FF.tpCalculo = 9)" & vbNewLine &
                                        "AND FF.sqHabilitacao > 0)",
                                        parnmFisicoDB, parTabelaTemp, parnmFisicoDB, parnmFisicoDB, parCompetencia), 0, glbDataBaseODBC) Then

            ' Collects the distinct row keys to copy. The first branch takes type 9 keys of active
            ' contracts, plus the keys of rescinded contracts that have a 1013 row in a type other
            ' than 9 or 3. The second branch takes every competence key with sqHabilitacao > 0.
            ' This query runs on glbDatabaseEmpresaODBC, while the inserts use glbDataBaseODBC.
            If supConsultaSQL("Select distinct FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao " &
                                           String.Format(" from {0}.dbo.FichaFinanceira FF", parnmFisicoDB) &
                                           String.Format(" INNER JOIN {0}.dbo.Funcionario F ON (F.cdMatricula = FF.cdMatricula AND F.sqContrato = FF.sqContrato)", parnmFisicoDB) &
                                           String.Format(" LEFT JOIN {0}.dbo.FichaFinanceira FFResc ON (FFResc.cdMatricula = FF.cdMatricula", parnmFisicoDB) &
                                           "                                                            AND FFResc.sqContrato = FF.sqContrato" &
                                           "                                                            AND FFResc.dtCompetencia = FF.dtCompetencia" &
                                           "                                                            AND FFResc.tpCalculo NOT IN (9,3)" &
                                           "                                                            AND FFResc.sqHabilitacao > 0" &
                                           "                                                            AND FFResc.cdVerba = 1013)" &
                                           " WHERE ((F.dtRescisao IS NULL AND FF.tpCalculo = 9)" &
                                           "       OR (F.dtRescisao IS NOT NULL AND FFResc.cdMatricula IS NOT NULL))" &
                                           String.Format("      AND FF.dtCompetencia = '{0:MM/dd/yyyy}'", parCompetencia) &
                                           "      AND FF.sqHabilitacao > 0" &
                                           " UNION " &
                                           "Select distinct FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao " &
                                           String.Format(" from {0}.dbo.FichaFinanceira FF", parnmFisicoDB) &
                                           String.Format(" INNER JOIN {0}.dbo.Funcionario F ON (F.cdMatricula = FF.cdMatricula AND F.sqContrato = FF.sqContrato)", parnmFisicoDB) &
                                           String.Format(" where  (FF.dtCompetencia = '{0:MM/dd/yyyy}')", parCompetencia) &
                                           "      AND FF.sqHabilitacao > 0 ",
                                           0, glbDatabaseEmpresaODBC, rs) Then

                Do While Not rs.EOF

                    ' Each key copies all of its matching FichaFinanceira rows into the work table
                    ' with SeqFolhaCompl 0. A failed insert ends the function with the result 0.
                    If Not supExecutaSQL("Insert into " & String.Format("{0}.dbo.{1}", parnmFisicoDB, parTabelaTemp) &
                                         " Select FF.*, 0 as SeqFolhaCompl from " & String.Format("{0}.dbo.FichaFinanceira FF", parnmFisicoDB) &
                                         String.Format(" where cdMatricula = {0}", rs("cdMatricula").Value) &
                                         String.Format("   and sqContrato = {0}", rs("sqContrato").Value) &
                                         String.Format("   and dtCompetencia = '{0:MM/dd/yyyy}'", rs("DtCompetencia").Value) &
                                         String.Format("   and tpCalculo = {0}", rs("tpCalculo").Value) &
                                         String.Format("   and sqHabilitacao = {0}", rs("sqHabilitacao").Value),
                                         0, glbDataBaseODBC) Then
                        Exit Function
                    End If

                    rs.MoveNext()
                Loop

                rs.Close()

                ' The index on (cdMatricula, sqContrato) is built after the bulk load and before
                ' the pruning steps. Their correlated subqueries, and the later joins in
                ' MontaSqlFolha and MontaSqlLancamento, all match on those columns.
                If supExecutaSQL(String.Format("Create Index KEY_{0} on {1}.dbo.{2}(cdMatricula,sqContrato)", parTabelaTemp, parnmFisicoDB, parTabelaTemp),
                                 0, glbDataBaseODBC) Then
                    ' The four steps run in this order, and AndAlso stops at the first one that
                    ' returns False. Any rows already deleted by then stay deleted.
                    If TrataFLPGO_Detalhe_Excecoes_Rescisao(parTabelaTemp, parnmFisicoDB) AndAlso
                        TrataFLPGO_Detalhe_Excecoes_Complementar(parTabelaTemp, parnmFisicoDB) AndAlso
                        TrataFLPGO_Sequencias_Complementar(parTabelaTemp, parnmFisicoDB) AndAlso
                        TrataFLPGO_Detalhe_Excecoes_VerbasDuplicadas(parTabelaTemp, parnmFisicoDB) Then
                        GeraTabelaTemporariaParaExcecoes = True
                    End If
                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Reads column parTipo from each row of the container and returns the values as a comma list
    ''' of four-digit, zero-padded integers. Rows 12 and 345 give "0012,0345", and no rows give an
    ''' empty string. MoveFirst rewinds the container first, so ObtemDadosLancamento can read the
    ''' same container once per column.
    ''' </summary>
    Public Function ObtemVerbasFundoPrevidencia(ByVal parTipo As String, ByVal parclsContainer As clsContainer) As String

        Dim Lista As New List(Of String)
        parclsContainer.MoveFirst()

        While Not parclsContainer.EOF
            Lista.Add($"{parclsContainer.Fields(parTipo).AsInteger:0000}")
            parclsContainer.MoveNext()
        End While

        Return String.Join(",", Lista)

    End Function

    ''' <summary>
    ''' Runs two DELETEs on the work table, each correlated by matricula, contract and competence.
    ''' The second runs only if the first succeeded, and the function returns True only when both
    ''' succeed.
    ''' </summary>
    Private Function TrataFLPGO_Detalhe_Excecoes_Rescisao(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim vSql As String
        Dim pTable As String
        Dim sqlDelete As String

        pTable = $"{parNomeFisicoDB }.dbo.{parTabelaFichaFinanceira}"
        sqlDelete = $"DELETE FROM {pTable}"
        TrataFLPGO_Detalhe_Excecoes_Rescisao = False

        ' Remove Folha Normal (02) caso o funcionario possua verba 1245 na Aux.Faltas Nao Remuneradas dos descontos 
        vSql = sqlDelete & " WHERE tpCalculo = 1 " &
                         " AND Exists" &
                         "     (" &
                         $"          Select cdverba From {pTable} FF2" &
                         "          Where FF2.tpCalculo = 1 " &
                         "          And FF2.sqHabilitacao = 1 " &
                         $"          And FF2.cdMatricula = {pTable}.cdmatricula" &
                         $"          And FF2.sqcontrato = {pTable}.sqcontrato" &
                         $"          And FF2.dtCompetencia = {pTable}.dtcompetencia " &
                         "          And FF2.cdVerba = 1245" &
                         "     )"

        ' The first DELETE removes all type 1 rows of a matricula, contract and competence as soon
        ' as any one of them is verba 1245 with sqHabilitacao 1, not just the 1245 row itself.
        If supExecutaSQL(vSql, 0, glbDataBaseODBC) Then

            ' The second DELETE removes type 1 rows whose verba also appears as a type 9,
            ' habilitation 1 row of the same key; if verba 1155 is in both, only the type 9 row
            ' remains. The unaliased pTable inside the subquery refers to the outer row being
            ' deleted.
            vSql = sqlDelete & " WHERE tpCalculo = 1 " &
                             $" AND {pTable}.cdVerba IN " &
                             "     (" &
                             $"          Select cdverba From {pTable} FF2" &
                             "          Where FF2.tpCalculo = 9 " &
                             "          And FF2.sqHabilitacao = 1 " &
                             $"          And FF2.cdMatricula = {pTable}.cdmatricula" &
                             $"          And FF2.sqcontrato = {pTable}.sqcontrato" &
                             $"          And FF2.dtCompetencia = {pTable}.dtcompetencia " &
                             $"          And FF2.cdVerba = {pTable}.cdVerba " &
                             "     )"

            If supExecutaSQL(vSql, 0, glbDataBaseODBC) Then
                TrataFLPGO_Detalhe_Excecoes_Rescisao = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Runs two DELETEs, both limited to type 9 rows. The second runs only after the first
    ''' succeeds, and the function returns True only when both succeed.
    ''' </summary>
    Private Function TrataFLPGO_Detalhe_Excecoes_Complementar(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim vSql As String
        Dim pTable As String

        TrataFLPGO_Detalhe_Excecoes_Complementar = False

        pTable = $"{parNomeFisicoDB }.dbo.{parTabelaFichaFinanceira}"

        ' Remove Folha Complementar caso o funcionario possua verba idependente
        ' Caso haja verba complementar nao inclui
        vSql = $"DELETE FROM {pTable}" & " WHERE tpCalculo = 9 " &
                          $" And {pTable}.inRetificacao = 'B'" &
                          $" AND {pTable}.cdVerba IN " &
                             "     (" &
                             $"          Select cdverba From {pTable} FF2" &
                             "          Where FF2.tpCalculo = 10 " &
                             $"          And FF2.cdMatricula = {pTable}.cdmatricula" &
                             $"          And FF2.sqcontrato = {pTable}.sqcontrato" &
                             $"          And FF2.cdVerba = {pTable}.cdVerba " &
                             "          And FF2.cdVerba <> 1013 " &
                             "          And FF2.cdVerba <> 1155 " &
                             "          And FF2.cdVerba <> 1157 " &
                             $"          And FF2.vlMensal = {pTable}.vlMensal " &
                             "     )"

        ' The first DELETE matches type 10 rows by matricula, contract, verba and vlMensal, but
        ' not by competence. Verbas 1013, 1155 and 1157 are never removed here, and those are
        ' exactly the rows MontaSqlFolha joins as FF1, FF2 and FF5.
        If supExecutaSQL(vSql, 0, glbDataBaseODBC) Then
            ' Remove tambem caso o funcionario tenha rescisao sem as verbas.
            vSql = $"DELETE FROM {pTable}" & " WHERE tpCalculo = 9 " &
             $" AND {pTable}.cdMatricula IN " &
             "     (" &
             "      Select F.cdmatricula From " & String.Format("{0}.dbo.FUNCIONARIO F", parNomeFisicoDB) &
             $"       where F.CdMatricula = {pTable}.cdMatricula" &
             $"         And F.SqContrato = {pTable}.sqContrato" &
             "         And F.dtRescisao Is Not NULL" &
             $"         And {pTable}.dtCompetencia > F.dtcalcRescisao" &
             "     )"

            ' The second DELETE drops type 9 rows whose competence is later than the contract's
            ' dtcalcRescisao, once dtRescisao is set. A null dtcalcRescisao makes the comparison
            ' unknown, so those rows stay.
            If supExecutaSQL(vSql, 0, glbDataBaseODBC) Then
                TrataFLPGO_Detalhe_Excecoes_Complementar = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Gives each distinct sqHabilitacao found on type 10, verba 1013 rows its own SeqFolhaCompl
    ''' number, counting up from 3. MontaSqlFolha returns that number as SeqFolhaExtra for type 10
    ''' and uses it to pair the 1155 and 1157 rows with their 1013 row.
    ''' </summary>
    Private Function TrataFLPGO_Sequencias_Complementar(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim rs As DAORecordset
        Dim SeqFolha As Int16
        Dim pTable As String

        TrataFLPGO_Sequencias_Complementar = False

        pTable = $"{parNomeFisicoDB }.dbo.{parTabelaFichaFinanceira}"

        ' Tratar sequencias de folhas complementares para diferenciar folhas complementares no mesmo mes
        If supConsultaSQL("Select distinct(sqHabilitacao) as SeqCompl from " & pTable &
                          " WHERE tpCalculo = 10 " &
                          "   AND cdVerba = 1013", 0, glbDataBaseODBC, rs) Then

            ' Numbering starts at 3, above the '1' and '2' that the SeqFolhaExtra CASE gives other
            ' calculation types. With habilitations 2 and 5 found, one gets 3 and the other 4; the
            ' query has no ORDER BY, so which one gets which follows the order the database
            ' returns the rows.
            SeqFolha = 3
            While Not rs.EOF
                ' The UPDATE filters only on sqHabilitacao, so rows of every calculation type that
                ' share that habilitation receive the number, not only type 10 rows. A failed
                ' update exits with False.
                If Not supExecutaSQL($"Update {pTable}" &
                                    $" set  SeqFolhaCompl = {SeqFolha}" &
                                    $" where sqHabilitacao = {rs("SeqCompl").Value}", 0, glbDataBaseODBC) Then
                    Exit Function
                End If
                SeqFolha = SeqFolha + 1
                rs.MoveNext()
            End While

            rs.Close()

            ' An empty result still counts as success, and all rows then keep SeqFolhaCompl 0.
            TrataFLPGO_Sequencias_Complementar = True
        End If

    End Function

    ''' <summary>
    ''' Deletes all rows of calculation types 5, 6, 7 and 3 for any matricula, contract, competence
    ''' and type that contains verba 1245. The function's result is the result of that single
    ''' DELETE.
    ''' </summary>
    Private Function TrataFLPGO_Detalhe_Excecoes_VerbasDuplicadas(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim vSql As String
        Dim pTable As String

        TrataFLPGO_Detalhe_Excecoes_VerbasDuplicadas = False

        pTable = $"{parNomeFisicoDB }.dbo.{parTabelaFichaFinanceira}"

        vSql = $"DELETE FROM {pTable}" & " WHERE tpCalculo IN (5,6,7,3)" &
             $"       AND Exists (Select cdverba From {pTable} FF3" &
             $"                    WHERE FF3.tpCalculo = {pTable}.tpCalculo" &
             $"                      AND FF3.dtCompetencia = {pTable}.dtCompetencia" &
             $"                      AND FF3.cdMatricula = {pTable}.cdmatricula" &
             $"                      AND FF3.sqcontrato = {pTable}.sqcontrato" &
             "                      AND FF3.cdVerba = 1245)"

        TrataFLPGO_Detalhe_Excecoes_VerbasDuplicadas = supExecutaSQL(vSql, 0, glbDataBaseODBC)

    End Function

    ''' <summary>
    ''' True when glfErro holds any text, meaning the last load call, or the constructor before any
    ''' load, recorded a failure.
    ''' </summary>
    Public Function TemErro() As Boolean

        Return Not String.IsNullOrEmpty(glfErro)

    End Function

    Public Function ObtemErro() As String

        Return glfErro

    End Function

    ''' <summary>
    ''' Called only from New, this fills the grouped-company list. The Boolean result of
    ''' EmpresaAgrupada is discarded, so a failure shows only through TemErro.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        EmpresaAgrupada()

    End Sub

    ''' <summary>
    ''' Builds one employee SELECT per grouped company, joins them with UNION ALL and loads them
    ''' through glbDataBaseODBC. On a load failure it returns Nothing with glfErro set.
    ''' </summary>
    Public Function ObtemDadosServidor(ByVal parCompetencia As Date, ByVal dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim clsContainer As New clsContainer
        Dim Lista As New List(Of String)
        glfErro = ""
        Dim Sql As String

        For Each EmpresaAgrupada As typEmpresaAgrupada In glfEmpresaAgrupada

            ' Building each company's SQL already has side effects: MontaSqlServidor may switch
            ' company databases and create a work table of selected employees.
            Lista.Add(MontaSqlServidor(EmpresaAgrupada.cdEmpresa, EmpresaAgrupada.nmFisicoDB, parCompetencia, glfnmFisicoDBGPG, dadosSelecaoFuncionario))

        Next

        Sql = String.Join(" UNION ALL ", Lista)

        If Sql <> "" Then
            ' The ORDER BY is appended after the last branch, so it sorts the combined rows by
            ' company code and then CPF.
            Sql = Sql & " ORDER BY CDEMPRESA, P.NrCpf"
            If Not clsContainer.LoadFromSQL(Sql, glbDataBaseODBC, 0, False) Then
                ' glfErro is filled from the VB Err object as "number - message".
                glfErro = $"{Err.Number} - {ErrorToString()}"
                Exit Function
            End If
        End If

        Return clsContainer

    End Function

    ''' <summary>
    ''' Builds one company's employee SELECT with personal data, TCE codes, admission and retirement
    ''' dates as yyyymmdd text, the address CEP and a cession start date. It keeps only contracts
    ''' with a verba 1013 row in the competence, narrowed further by the shared employee selection.
    ''' </summary>
    Private Function MontaSqlServidor(ByVal parcdEmpresa As Int16,
                                      ByVal parnmFisicoDB As String,
                                      ByVal parCompetencia As Date,
                                      ByVal parnmFisicoDBGPG As String,
                                      ByVal dadosSelecaoFuncionario As Seleciona) As String

        ' For a competence on the first day of a month, this gives that month's last day; the 1st
        ' of a 30-day month gives the 30th.
        Dim parUltimoDiaCompetencia As Date = parCompetencia.AddMonths(1).AddDays(-1)
        Dim Sql As String

        Sql = "SELECT DISTINCT "
        ' The company code and database name are written in as literals, so each union branch tags
        ' its own rows.
        Sql = Sql & parcdEmpresa & " as cdEmpresa,"
        Sql = Sql & $"'{parnmFisicoDB}' as nmFisicoDB,"
        Sql = Sql & " P.NrCpf,"
        Sql = Sql & " F.cdMatricula,"
        Sql = Sql & " F.sqContrato,"
        Sql = Sql & " P.nmPessoa,"
        Sql = Sql & " P.TpSexo,"
        Sql = Sql & " P.nmMae,"
        Sql = Sql & " P.nmPai,"
        Sql = Sql & " P.dsOrgaoEmissorOC,"
        Sql = Sql & " P.nrRegistroOC,"
        ' Because of the LEFT JOINs and COALESCE, bonds and education levels with no mapping come
        ' out as 0.
        Sql = Sql & " COALESCE(SF.CD_VINCULO_TCE, 0) AS codSituacaoFuncionalTCE,"
        Sql = Sql & " P.NrIdentidade,"
        Sql = Sql & " P.NmOrgaoIdentidade,"
        Sql = Sql & " CONVERT(VARCHAR(8), P.DtNascimento, 112) AS DtNascimento,"
        'Pega o código do tce GrauInstrucao
        Sql = Sql & " COALESCE(G.CD_GRAU_INSTRUCAO_TCE, 0) AS GrauInstrucao,"

        ' nrRegistroOC is used unless it is a single blank or '0'. A NULL value fails both
        ' comparisons and falls through to F.nrinscricaoconcurso. The same rule picks
        ' dsConselhoRegional below.
        Sql = Sql & " CASE "
        Sql = Sql & " WHEN nrRegistroOC <> ' ' AND nrRegistroOC <> '0' THEN nrRegistroOC"
        Sql = Sql & " ELSE F.nrinscricaoconcurso"
        Sql = Sql & " END as nrinscricaoconcurso,"

        Sql = Sql & " CASE"
        Sql = Sql & " WHEN dsOrgaoEmissorOC <> ' ' AND dsOrgaoEmissorOC <> '0' THEN dsOrgaoEmissorOC"
        Sql = Sql & " ELSE F.dsConselhoRegional"
        Sql = Sql & " end as dsConselhoRegional,"
        Sql = Sql & " CONVERT(VARCHAR(8), F.dtAdmissao, 112) AS dtAdmissao,"
        ' A missing retirement date becomes '00000000', the same placeholder used for the cession
        ' start.
        Sql = Sql & " COALESCE(CONVERT(VARCHAR(8), F.DtAposentadoria, 112), '00000000') AS DtInatividade,"

        ' The person's own address CEP wins when it is positive; otherwise the street-position CEP
        ' is used, or 0 if there is none.
        Sql = Sql & " CASE WHEN COALESCE(E.CdCep, 0) > 0 THEN"
        Sql = Sql & " COALESCE(E.CdCep, 0) "
        Sql = Sql & " ELSE COALESCE(PL.CdCep, 0) END "
        Sql = Sql & " AS CdCep,"

        Sql = Sql & " COALESCE(M.nmMunicipio, '') AS nmMunicipio,"
        Sql = Sql & " COALESCE(U.sgUF, '') AS sgUF,"

        Sql = Sql & " COALESCE(CONVERT(VARCHAR(8), HC.dtInicio, 112),'00000000')  AS dtInicioCedencia"

        Sql = Sql & $" FROM {parnmFisicoDB}.dbo.FUNCIONARIO F"

        Sql = Sql & $" INNER JOIN {parnmFisicoDB}.dbo.PESSOA P ON (P.CdPessoa = F.CdPessoa)"

        ' This INNER JOIN keeps only contracts with a verba 1013 row in the competence. Several
        ' such rows for one contract collapse under DISTINCT when all selected columns match.
        Sql = Sql & $" INNER JOIN {parnmFisicoDB}.dbo.FichaFinanceira FF ON (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.sqContrato)"
        Sql = Sql & $" and FF.DtCompetencia = '{parCompetencia:MM/dd/yyyy}' and FF.cdVerba = 1013"

        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.ENDERECOPESSOA E ON (E.CdPessoa = P.CdPessoa)"
        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.UNIDADEFEDERACAO U ON (U.cdUF = P.cdUF)"
        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.Municipio M ON (M.cdMunicipio = P.cdMunicipio AND M.cdUF = P.cdUF)"
        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.POSICAOLOGRADOURO PL ON (PL.cdLogradouro = P.cdLogradouro and PL.cdpais = p.cdPais and PL.cdMunicipio = p.cdMunicipio and PL.cduf= P.cdUF)"
        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.VINCULOEMPREGATICIO V ON (V.CdVinculoEmpregaticio = F.cdVinculoEmpregaticio)"

        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.LANVILIX_293_VINCULO_EMPREGATICIO SF ON (SF.CD_VINCULO_GP = V.CdVinculoEmpregaticio)"

        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.EVENTOFUNCIONAL EF ON (EF.cdPessoa = F.CdPessoa AND EF.cdEvento = 1)"
        ' LANVILIX_293_GRAU_INSTRUCAO has no database prefix, so for every grouped company it resolves
        ' in the current database of glbDataBaseODBC, which runs the load.
        Sql = Sql & " LEFT JOIN LANVILIX_293_GRAU_INSTRUCAO G ON (G.CD_GRAU_INSTRUCAO_GP = EF.cdOcorrencia)"

        ' Matches a non-ceded history entry that covers the competence start, or that starts
        ' within the month and is open-ended or ends on or after the start. These literals use
        ' yyyy-MM-dd, while dtCompetencia is compared with MM/dd/yyyy.
        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.HISTORICOCEDENCIA HC ON HC.cdMatricula = F.cdMatricula AND HC.sqContrato = F.SqContrato "
        Sql = Sql & $" AND ((dtInicio <= '{parCompetencia:yyyy-MM-dd}' AND dtFim >= '{parCompetencia:yyyy-MM-dd}') OR ((dtInicio BETWEEN '{parCompetencia:yyyy-MM-dd}' AND '{parUltimoDiaCompetencia:yyyy-MM-dd}') AND (dtFim IS NULL OR dtFim >= '{parCompetencia:yyyy-MM-dd}')))"
        Sql = Sql & " AND HC.inCedido = 0"

        ' Pula o servidor se estiver rescindido e nao tiver pagamento de Ferias Indenizadas e 13o Indenizado (1013)
        Sql = Sql & $" LEFT JOIN {parnmFisicoDB}.dbo.FichaFinanceira FFResc ON (FFResc.cdMatricula = FF.cdMatricula"
        ' FFResc finds a 1013 row of the same key in a calculation type other than 9 or 3. The
        ' final WHERE uses it for rescinded contracts.
        Sql = Sql & "                                                            AND FFResc.sqContrato = FF.sqContrato"
        Sql = Sql & "                                                            AND FFResc.dtCompetencia = FF.dtCompetencia"
        Sql = Sql & "                                                            AND FFResc.tpCalculo NOT IN (9,3)"
        Sql = Sql & "                                                            AND FFResc.sqHabilitacao > 0"
        Sql = Sql & "                                                            AND FFResc.cdVerba = 1013)"

        Dim tabela As String = ""

        ' The selection helpers run against the company database that is currently open. Another
        ' company's database is therefore opened first and glbCdEmpresa's reopened afterwards, so
        ' the two If blocks must stay paired.
        If parcdEmpresa <> glbCdEmpresa Then
            '********ABRIR NOVO BANCO
            AbreDatabaseEmpresaSimplificado(parcdEmpresa)
        End If

        tabela = "Funcionario"
        ' Fixes the selection to the competence month and includes dismissed employees, overriding
        ' whatever the caller set on this Seleciona.
        dadosSelecaoFuncionario.inFuncao = -1
        dadosSelecaoFuncionario.dtDe = parCompetencia
        dadosSelecaoFuncionario.dtAte = parCompetencia
        dadosSelecaoFuncionario.inDemitidosMes = -1
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = True

        ' With inFuncao just set to -1 this condition is true, so a work table of selected
        ' employees is always created here and tabela does not stay "Funcionario".
        If (parCompetencia.ToString("MM/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) _
            Or (dadosSelecaoFuncionario.inCedencia) _
            Or (dadosSelecaoFuncionario.inFuncao) Then

            tabela = GeraNomeTabelaTemporaria("", "")

            subTabWorkFuncionarioCriacao(tabela, dadosSelecaoFuncionario, False, False, False)
        End If

        ' The selection text is appended straight after the joins. funRemontaSql then points any
        ' FROM TABELAESCALA in it at this company's database.
        Sql &= funSQLSelecao(tabela, dadosSelecaoFuncionario)

        Sql = funRemontaSql(Sql, parnmFisicoDB)

        ' subTabWorkFuncionarioSubstituicao rewrites the text for the work table, and Replace then
        ' turns "<TABELA>." prefixes into the F alias. Replace compares case-sensitively by
        ' default, so only the upper-case form of the name is rewritten.
        If tabela <> "Funcionario" Then
            Sql = subTabWorkFuncionarioSubstituicao(tabela, Sql)
            Sql = Replace(Sql, UCase(tabela) & ".", "F.")
        End If

        If parcdEmpresa <> glbCdEmpresa Then
            '********VOLTAR BANCO NORMAL
            AbreDatabaseEmpresaSimplificado(glbCdEmpresa)
        End If

        ' The WHERE comes after all joins and the selection text. Contracts without dtRescisao are
        ' kept, and rescinded ones are kept when FFResc or the 1013 join matched.
        Sql = Sql & " WHERE ((F.dtRescisao IS NULL)"
        Sql = Sql & "       OR (F.dtRescisao IS NOT NULL AND FFResc.cdMatricula IS NOT NULL)"
        Sql = Sql & "        OR ( F.dtRescisao IS NOT NULL AND ff.cdMatricula IS NOT NULL ))"

        Return Sql

    End Function

    ''' <summary>
    ''' For each grouped company, builds a work table and a sheet-level SELECT, unions and loads
    ''' them, then drops every work table through glbDatabaseEmpresaODBC. It returns Nothing with
    ''' glfErro set if the load fails.
    ''' </summary>
    Public Function ObtemDadosFolha(ByVal parCompetencia As Date, ByVal dadosSelecaoFuncionario As Seleciona) As clsContainer

        Dim clsContainer As New clsContainer
        Dim Lista As New List(Of String)
        Dim ListaDDL As New List(Of String)
        Dim Sql As String
        glfErro = ""

        For Each EmpresaAgrupada As typEmpresaAgrupada In glfEmpresaAgrupada

            ' The name is generated here so the DROP can be queued before MontaSqlFolha creates
            ' the table under that name.
            Dim Nomtabela = GeraNomeTabelaTemporaria("", "")
            ListaDDL.Add($"DROP TABLE {EmpresaAgrupada.nmFisicoDB}.dbo.{Nomtabela}")
            Sql = MontaSqlFolha(EmpresaAgrupada, parCompetencia, Nomtabela, dadosSelecaoFuncionario)

            ' Retira as folhas extras de ferias e 13o pq no TCE eh tratada diferente (inclui como ferias e 13o)
            Sql = Sql & " WHERE FF1.TPCALCULO NOT IN (3, 7) "

            Lista.Add(Sql)

        Next

        Sql = String.Join(" UNION ALL ", Lista)

        If Sql <> "" Then
            Sql = Sql & " ORDER BY CDEMPRESA, P.NrCpf"
            If Not clsContainer.LoadFromSQL(Sql, glbDataBaseODBC, 0, False) Then
                glfErro = $"{Err.Number} - {ErrorToString()}"
                Exit Function
            End If
        End If

        ' The result is assigned before the drops run, so an Exit Function inside the loop still
        ' returns the loaded rows while glfErro reports the failed DROP. The drops run only after
        ' the load because the union reads the work tables.
        ObtemDadosFolha = clsContainer

        For Each vSql As String In ListaDDL
            If Not supExecutaSQL(vSql, 0, glbDatabaseEmpresaODBC) Then
                glfErro = $"{Err.Number} - {ErrorToString()}"
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Creates and prunes the work table, then builds one row per sheet from it. FF1 is the 1013
    ''' row, FF2 and FF5 are the 1155 and 1157 rows of the same type and SeqFolhaCompl, and FF3 and
    ''' FF4 signal whether type 5 and type 6 1013 rows exist. It returns Nothing when the work-table
    ''' step fails.
    ''' </summary>
    Private Function MontaSqlFolha(ByVal parEmpresa As typEmpresaAgrupada,
                                   ByVal parCompetencia As Date,
                                   ByVal parTabelaWork As String,
                                   ByVal dadosSelecaoFuncionario As Seleciona) As String

        If Not GeraTabelaTemporariaParaExcecoes(parEmpresa.nmFisicoDB, parCompetencia, parTabelaWork) Then
            Exit Function
        End If

        ' This is the last day of the competence month for the cession window, computed as in
        ' MontaSqlServidor.
        Dim parUltimoDiaCompetencia As Date = parCompetencia.AddMonths(1).AddDays(-1)

        Dim ptbWorkTrat293 As String
        Dim strSql As String

        Dim tabela As String

        ptbWorkTrat293 = $"{parEmpresa.nmFisicoDB}.dbo.{parTabelaWork}"

        strSql = "SELECT DISTINCT "

        strSql = strSql & $"{parEmpresa.cdEmpresa} as cdEmpresa,"
        strSql = strSql & $"'{parEmpresa.nmFisicoDB}' as nmFisicoDB,"
        strSql = strSql & " P.NrCpf,"
        strSql = strSql & " F.cdMatricula,"
        strSql = strSql & " F.sqContrato,"
        ' TipoFolha is '1' for types 1, 2, 8, 9 and 10, '2' for types 5 and 6, and 0 for any other
        ' type.
        strSql = strSql & " CASE"
        strSql = strSql & "      WHEN FF1.tpCalculo IN(1, 2, 8, 9, 10)"
        strSql = strSql & "      THEN '1'"
        strSql = strSql & "      WHEN FF1.tpCalculo IN(5, 6)"
        strSql = strSql & "      THEN '2'"
        strSql = strSql & "      ELSE 0"
        strSql = strSql & "  END AS TipoFolha,"
        ' SeqFolhaExtra is '1' for types 1, 2 and 9, '2' for type 8, and the numbered
        ' SeqFolhaCompl (3 or more) for type 10.
        strSql = strSql & "  CASE"
        strSql = strSql & "      WHEN FF1.tpCalculo in(1, 2, 9)"
        strSql = strSql & "      THEN '1'"


        ' These paired checks must stay above the plain type 5 and 6 cases, because CASE takes the
        ' first match. Type 6 gives '2' only when the contract has 1013 rows of both type 5 and
        ' type 6; type 6 alone falls through to '1'.
        strSql = strSql & "      WHEN FF1.tpCalculo = 5 and FF3.tpCalculo is not null and FF4.tpCalculo is not null THEN '1'"
        strSql = strSql & "      WHEN FF1.tpCalculo = 6 and FF3.tpCalculo is not null and FF4.tpCalculo is not null THEN '2'"

        strSql = strSql & "      WHEN FF1.tpCalculo = 5"
        strSql = strSql & "      THEN '1'"
        strSql = strSql & "      WHEN FF1.tpCalculo = 6"
        strSql = strSql & "      THEN '1'"
        strSql = strSql & "      WHEN FF1.tpCalculo = 8"
        strSql = strSql & "      THEN '2'"
        strSql = strSql & "      WHEN FF1.tpCalculo = 10"
        strSql = strSql & "      THEN FF1.SeqFolhaCompl"
        strSql = strSql & "      ELSE 0"
        strSql = strSql & "  END AS SeqFolhaExtra,"
        strSql = strSql & "  COALESCE(SF.CD_VINCULO_TCE, 0) AS codSituacaoFuncionalTCE,"
        strSql = strSql & "  COALESCE(TC.CD_TIPO_CARGO_TCE, 0) AS codTipoDeCargoTCE,"
        strSql = strSql & "  COALESCE(C.dscargo, '') AS dscargo,"
        ' VlBruto adds the 1155 value and, when present, the 1157 value. VlLiquido is the 1013
        ' value.
        strSql = strSql & "  COALESCE(COALESCE(FF2.vlMensal,0) + COALESCE(FF5.vlMensal,0), 0) AS VlBruto,"
        strSql = strSql & "  COALESCE(FF1.vlMensal, 0) As VlLiquido,"
        strSql = strSql & "  COALESCE(TCHC.cd_Orgao, '') As cdOrgaoCessao,"
        ' When dsTipoCargo is non-null or the bond's TCE code is 12, the current cargo description
        ' is used. Otherwise it takes the cargo on the competence's FichaFinanceiraHeader type 1
        ' record, or an empty string.
        strSql = strSql & "  CASE " &
"      WHEN dsTipoCargo is not null" &
"       THEN C.dsCargo " &
"      WHEN COALESCE(SF.CD_VINCULO_TCE, 0) = 12 " &
"      THEN C.DSCARGO " &
"      ELSE COALESCE(CCF.dsCargo,'') " &
"      END AS dsCargoComissao "

        strSql = strSql & $" FROM {parEmpresa.nmFisicoDB}.dbo.FUNCIONARIO F"
        strSql = strSql & $" INNER JOIN {parEmpresa.nmFisicoDB}.dbo.PESSOA P ON (P.CdPessoa = F.CdPessoa)"
        ' FF1 and FF2 are inner joins, so a sheet appears only when it has both a 1013 row and a
        ' 1155 row in the same type and sequence. FF5 is optional.
        strSql = strSql & $" INNER JOIN {ptbWorkTrat293} FF1 ON (FF1.cdMatricula = F.cdMatricula AND FF1.sqContrato = F.sqContrato AND FF1.cdVerba = 1013)"
        strSql = strSql & $" INNER JOIN {ptbWorkTrat293} FF2 ON (FF2.cdMatricula = F.cdMatricula AND FF2.sqContrato = F.sqContrato AND FF2.cdVerba in(1155) AND FF2.tpCalculo = FF1.tpCalculo AND FF2.SEQFOLHACOMPL = FF1.SEQFOLHACOMPL) "
        ' FF3 and FF4 are not tied to FF1's type, so they only signal that a type 5 or type 6 1013
        ' row exists for the contract.
        strSql = strSql & $" LEFT JOIN {ptbWorkTrat293} FF3 ON (FF3.cdMatricula = F.cdMatricula AND FF3.sqContrato = F.sqContrato AND FF3.cdVerba = 1013 AND FF3.tpCalculo = 5)"
        strSql = strSql & $" LEFT JOIN {ptbWorkTrat293} FF4 ON (FF4.cdMatricula = F.cdMatricula AND FF4.sqContrato = F.sqContrato AND FF4.cdVerba = 1013 AND FF4.tpCalculo = 6)"
        strSql = strSql & $" LEFT JOIN {ptbWorkTrat293} FF5 ON (FF5.cdMatricula = F.cdMatricula AND FF5.sqContrato = F.sqContrato AND FF5.cdVerba in(1157) AND FF5.tpCalculo = FF1.tpCalculo AND FF5.SEQFOLHACOMPL = FF1.SEQFOLHACOMPL) "
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.VinculoEmpregaticio VE ON (VE.cdVinculoEmpregaticio = F.cdVinculoEmpregaticio)"
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.LANVILIX_293_VINCULO_EMPREGATICIO SF ON (SF.CD_VINCULO_GP = VE.cdVinculoEmpregaticio)"
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.LANVILIX_293_CARGO TC ON (TC.CD_CARGO_GP = F.CdCargo)"
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.HISTORICOCEDENCIA HC ON HC.cdMatricula = F.cdMatricula AND HC.sqContrato = F.SqContrato "
        strSql = strSql & $" AND ((dtInicio <= '{parCompetencia:yyyy-MM-dd}' AND dtFim >= '{parCompetencia:yyyy-MM-dd}') OR ((dtInicio BETWEEN '{parCompetencia:yyyy-MM-dd}' AND '{parUltimoDiaCompetencia:yyyy-MM-dd}') AND (dtFim IS NULL OR dtFim >= '{parCompetencia:yyyy-MM-dd}')))"
        strSql = strSql & " AND HC.inCedido = 0"
        ' TCHC adds the cession organ for the history entry that starts on the same date as HC.
        ' When HC does not match, cdOrgaoCessao stays empty.
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.LANVILIX_HISTORICOCEDENCIA TCHC ON TCHC.cd_Matricula = F.cdMatricula AND TCHC.sq_Contrato = F.SqContrato "
        strSql = strSql & " AND TCHC.dt_Inicio = HC.dtInicio"

        ' FFH is the competence's type 1 header record, and it supplies the cargo joined as CCF.
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato "
        strSql = strSql & $" AND FFH.dtCompetencia = '{parCompetencia:MM/dd/yyyy}'"
        strSql = strSql & " AND tpRegistro = 1"
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.CARGO CCF ON (CCF.cdCargo = FFH.CdCargo)"

        ' The company database is switched for the selection helpers and restored below, as in
        ' MontaSqlServidor.
        If parEmpresa.cdEmpresa <> glbCdEmpresa Then
            '********ABRIR NOVO BANCO
            AbreDatabaseEmpresaSimplificado(parEmpresa.cdEmpresa)
        End If

        tabela = "Funcionario"
        dadosSelecaoFuncionario.inFuncao = -1
        dadosSelecaoFuncionario.dtDe = parCompetencia
        dadosSelecaoFuncionario.dtAte = parCompetencia
        dadosSelecaoFuncionario.inDemitidosMes = -1
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = True

        ' With inFuncao just set to -1 this condition is true, so a work table of selected
        ' employees is always created.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) _
            Or dadosSelecaoFuncionario.inCedencia _
            Or dadosSelecaoFuncionario.inFuncao Then

            tabela = GeraNomeTabelaTemporaria("", "")

            subTabWorkFuncionarioCriacao(tabela, dadosSelecaoFuncionario, False, False, False)
        End If

        ' More LEFT JOINs follow the selection text, so that text must leave the statement open
        ' for further joins. No WHERE is added here because ObtemDadosFolha appends it.
        strSql = strSql & funSQLSelecao(tabela, dadosSelecaoFuncionario)

        strSql = funRemontaSql(strSql, parEmpresa.nmFisicoDB)

        If tabela <> "Funcionario" Then
            strSql = subTabWorkFuncionarioSubstituicao(tabela, strSql)
            strSql = Replace(strSql, UCase(tabela) & ".", "F.")
        End If

        ' C is reached through FUNAtual, a separate join to the company's FUNCIONARIO on matricula
        ' and contract. The SELECT list's references to C and dsTipoCargo resolve against these
        ' joins, which come after the selection text.
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.FUNCIONARIO FUNAtual ON (FUNAtual.cdMatricula = F.cdMatricula) and (FUNAtual.sqcontrato = F.sqcontrato ) "
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.CARGO C ON (C.cdCargo = FUNAtual.CdCargo)"
        strSql = strSql & $" LEFT JOIN {parEmpresa.nmFisicoDB}.dbo.TipoCargo TCC ON TCC.cdTipoCargo = C.TpCargo AND TCC.inComissionado = 1  "

        If parEmpresa.cdEmpresa <> glbCdEmpresa Then
            '********VOLTAR BANCO NORMAL
            AbreDatabaseEmpresaSimplificado(glbCdEmpresa)
        End If

        Return strSql

    End Function

    ''' <summary>
    ''' Sums vlMensal for one contract's type 1 and 2 entries in the competence's month and year,
    ''' counting only verbas flagged indParcelaIndenizatoria = -1. ISNULL turns an empty sum into 0,
    ''' so the container holds one row with column valor. It returns Nothing with glfErro set if the
    ''' load fails.
    ''' </summary>
    Public Function ObtemParcelaIndenizatoria(ByVal parnmFisicoDB As String,
                                              ByVal parCompetencia As Date,
                                              ByVal parMatricula As Double,
                                              ByVal parContrato As Int16) As clsContainer

        Dim clsContainer As New clsContainer
        Dim Sql As String

        glfErro = ""

        Sql = "SELECT ISNULL(SUM(FF.vlMensal), 0) valor"
        Sql = Sql & $" FROM {parnmFisicoDB}.dbo.FICHAFINANCEIRA FF"
        Sql = Sql & $" INNER JOIN {parnmFisicoDB}.dbo.LANVILIX_293_VERBA V ON (V.CD_VERBA = FF.cdVerba AND V.indParcelaIndenizatoria = -1)"
        Sql = Sql & $" Where FF.cdMatricula = {parMatricula}"
        Sql = Sql & $"       AND FF.sqContrato = {parContrato}"
        Sql = Sql & "       AND FF.tpCalculo in (1,2) "
        ' Month and year are compared as numbers, so any day of the competence works; the MM
        ' format gives, for example, 03, which SQL reads as 3.
        Sql = Sql & $"       AND MONTH(FF.dtCompetencia) = {parCompetencia:MM}"
        Sql = Sql & $"       AND YEAR(FF.dtCompetencia) = {parCompetencia:yyyy}"

        If Not clsContainer.LoadFromSQL(Sql, glbDataBaseODBC, 512, False) Then
            glfErro = $"{Err.Number} - {ErrorToString()}"
            Exit Function
        End If

        Return clsContainer

    End Function

    ''' <summary>
    ''' Loads the three base-verba columns of the fund types with cdTipoPlano 1, for
    ''' ObtemVerbasFundoPrevidencia to turn into lists. It returns Nothing with glfErro set if the
    ''' load fails.
    ''' </summary>
    Public Function MontaContainerVerbasFundoPrevidencia(ByVal parnmFisicoDB As String) As clsContainer

        Dim clsContainer As New clsContainer
        Dim Sql As String

        glfErro = ""

        Sql = $"SELECT cdVerbaBaseFolha, cdVerbaBaseFerias, cdVerbaBase13Slr FROM {parnmFisicoDB}.dbo.TipoFundoPrevidencia"
        Sql = Sql & " where cdTipoPlano = 1"

        If Not clsContainer.LoadFromSQL(Sql, glbDataBaseODBC, 512, False) Then
            glfErro = $"{Err.Number} - {ErrorToString()}"
            Exit Function
        End If

        Return clsContainer

    End Function

    ''' <summary>
    ''' Works like ObtemParcelaIndenizatoria but filters on indParcelaRedutora and has no
    ''' calculation-type filter, so entries of every type in the month are summed.
    ''' </summary>
    Public Function ObtemParcelaRedutora(ByVal parnmFisicoDB As String,
                                         ByVal parCompetencia As Date,
                                         ByVal parMatricula As Double,
                                         ByVal parContrato As Int16) As clsContainer

        Dim clsContainer As New clsContainer
        Dim Sql As String

        glfErro = ""

        Sql = "SELECT ISNULL(SUM(FF.vlMensal), 0) valor"
        Sql = Sql & $" FROM {parnmFisicoDB}.dbo.FICHAFINANCEIRA FF"
        Sql = Sql & $" INNER JOIN {parnmFisicoDB}.dbo.LANVILIX_293_VERBA V ON (V.CD_VERBA = FF.cdVerba AND V.indParcelaRedutora = -1)"
        Sql = Sql & $" Where FF.cdMatricula = {parMatricula}"
        Sql = Sql & $"       AND FF.sqContrato = {parContrato}"
        Sql = Sql & $"       AND MONTH(FF.dtCompetencia) = {parCompetencia:MM}"
        Sql = Sql & $"       AND YEAR(FF.dtCompetencia) = {parCompetencia:yyyy}"

        If Not clsContainer.LoadFromSQL(Sql, glbDataBaseODBC, 512, False) Then
            glfErro = $"{Err.Number} - {ErrorToString()}"
            Exit Function
        End If

        Return clsContainer

    End Function

    ''' <summary>
    ''' Builds entry-level rows for each grouped company with the same work-table lifecycle as
    ''' ObtemDadosFolha. The fund verba lists are read per company, from each company's own
    ''' TipoFundoPrevidencia.
    ''' </summary>
    Public Function ObtemDadosLancamento(ByVal parCompetencia As Date) As clsContainer

        Dim clsContainer As New clsContainer
        Dim Lista As New List(Of String)
        Dim ListaDDL As New List(Of String)
        Dim Sql As String
        glfErro = ""

        For Each EmpresaAgrupada As typEmpresaAgrupada In glfEmpresaAgrupada

            Dim Nomtabela = GeraNomeTabelaTemporaria("", "")
            ListaDDL.Add($"DROP TABLE {EmpresaAgrupada.nmFisicoDB}.dbo.{Nomtabela}")

            ' The one container is read three times, once per column, which works because
            ' ObtemVerbasFundoPrevidencia rewinds it each time.
            Dim clsContainerVerbasFundoPrevidencia As clsContainer = MontaContainerVerbasFundoPrevidencia(EmpresaAgrupada.nmFisicoDB)
            Dim parVerbasFundoFolha As String = ObtemVerbasFundoPrevidencia("cdVerbaBaseFolha", clsContainerVerbasFundoPrevidencia)
            Dim parVerbasFundoFerias As String = ObtemVerbasFundoPrevidencia("cdVerbaBaseFerias", clsContainerVerbasFundoPrevidencia)
            Dim parVerbasFundo13 As String = ObtemVerbasFundoPrevidencia("cdVerbaBase13Slr", clsContainerVerbasFundoPrevidencia)

            Lista.Add(MontaSqlLancamento(EmpresaAgrupada.cdEmpresa, EmpresaAgrupada.nmFisicoDB, parCompetencia, Nomtabela, parVerbasFundoFolha, parVerbasFundoFerias, parVerbasFundo13))

        Next

        Sql = String.Join(" UNION ALL ", Lista)

        If Sql <> "" Then
            ' Sorts the entries by company, CPF, contract, sheet type and then verba.
            Sql = Sql & " ORDER BY CDEMPRESA, P.NrCpf, F.cdMatricula, F.sqContrato, TipoFolha, V.cdVerba, V.DsAbreviada"
            If Not clsContainer.LoadFromSQL(Sql, glbDataBaseODBC, 0, False) Then
                glfErro = $"{Err.Number} - {ErrorToString()}"
                Exit Function
            End If
        End If

        ' The result is assigned before the drops run, so a failed DROP still returns the loaded
        ' rows and only sets glfErro.
        ObtemDadosLancamento = clsContainer

        For Each vSql As String In ListaDDL
            If Not supExecutaSQL(vSql, 0, glbDatabaseEmpresaODBC) Then
                glfErro = $"{Err.Number} - {ErrorToString()}"
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Creates and prunes the work table, then builds one row per competence entry with operation,
    ''' IR, pension and ceiling flags. Types 3 and 7 and category 'F' verbas are left out. It
    ''' returns Nothing when the work-table step fails.
    ''' </summary>
    Private Function MontaSqlLancamento(ByVal parcdEmpresa As Int16,
                                        ByVal parnmFisicoDB As String,
                                        ByVal parCompetencia As Date,
                                        ByVal parTabelaWork As String,
                                        ByVal parVerbasFundoFolha As String,
                                        ByVal parVerbasFundoFerias As String,
                                        ByVal parVerbasFundo13 As String) As String

        If Not GeraTabelaTemporariaParaExcecoes(parnmFisicoDB, parCompetencia, parTabelaWork) Then
            Exit Function
        End If

        Dim strSql As String

        strSql = "SELECT DISTINCT "
        strSql = strSql & $"{parcdEmpresa} as cdEmpresa,"
        strSql = strSql & $"'{parnmFisicoDB}' as nmFisicoDB,"
        strSql = strSql & " P.NrCpf,"
        strSql = strSql & " F.cdMatricula,"
        strSql = strSql & " F.sqContrato,"
        ' TipoFolha and SeqFolhaExtra follow the same rules as in MontaSqlFolha, including the
        ' paired type 5 and 6 checks, so entry rows line up with sheet rows.
        strSql = strSql & " CASE"
        strSql = strSql & "      WHEN FF.tpCalculo IN(1, 2, 8, 9, 10)"
        strSql = strSql & "      THEN '1'"
        strSql = strSql & "      WHEN FF.tpCalculo IN(5, 6)"
        strSql = strSql & "      THEN '2'"
        strSql = strSql & "      ELSE 0"
        strSql = strSql & "  END AS TipoFolha,"
        strSql = strSql & "  CASE"
        strSql = strSql & "      WHEN FF.tpCalculo in(1, 2, 9)"
        strSql = strSql & "      THEN '1'"

        strSql = strSql & "      WHEN FF.tpCalculo = 5 and FF3.tpCalculo is not null and FF4.tpCalculo is not null THEN '1'"
        strSql = strSql & "      WHEN FF.tpCalculo = 6 and FF3.tpCalculo is not null and FF4.tpCalculo is not null THEN '2'"

        strSql = strSql & "      WHEN FF.tpCalculo = 5"
        strSql = strSql & "      THEN '1'"
        strSql = strSql & "      WHEN FF.tpCalculo = 6"
        strSql = strSql & "      THEN '1'"
        strSql = strSql & "      WHEN FF.tpCalculo = 8"
        strSql = strSql & "      THEN '2'"
        strSql = strSql & "      WHEN FF.tpCalculo = 10"
        strSql = strSql & "      THEN FF.SeqFolhaCompl"
        strSql = strSql & "      ELSE 0"
        strSql = strSql & "  END AS SeqFolhaExtra,"

        ' Discount verbas ('D') give 'D' for inRetificacao 'D' or 'B' and 'C' for 'C'. 'P' and 'V'
        ' verbas give 'C' for 'C' or 'B' and 'D' for 'D', so a 'P' verba with 'B' gives 'C'. Any
        ' other combination has no ELSE and yields NULL.
        strSql = strSql & " CASE"
        strSql = strSql & "     WHEN V.TpCategoria = 'D' and (FF.inRetificacao = 'D' or FF.inRetificacao = 'B') "
        strSql = strSql & "     THEN 'D'"
        strSql = strSql & "     WHEN V.TpCategoria = 'D' and FF.inRetificacao = 'C'"
        strSql = strSql & "     THEN 'C'"
        strSql = strSql & "     WHEN (V.TpCategoria = 'P' or V.TpCategoria = 'V') and (FF.inRetificacao = 'C' or FF.inRetificacao = 'B') "
        strSql = strSql & "     THEN 'C'"
        strSql = strSql & "     WHEN (V.TpCategoria = 'P' or V.TpCategoria = 'V') and FF.inRetificacao = 'D'"
        strSql = strSql & "     THEN 'D'"
        strSql = strSql & " END AS inOperacao,"
        strSql = strSql & " V.cdVerba,"
        strSql = strSql & " V.DsAbreviada,"
        strSql = strSql & " FF.vlMensal,"

        ' IncideIR is 'S' when the verba has any incidence from 3120 to 3122. Several matching
        ' incidences produce repeated rows that DISTINCT folds together.
        strSql = strSql & " CASE"
        strSql = strSql & "     WHEN VIR.cdVerba Is Not Null"
        strSql = strSql & "     THEN 'S'"
        strSql = strSql & "     Else 'N'"
        strSql = strSql & " END AS IncideIR,"

        ' IncidePrev depends on the type: 8 and 9 check VPFO or VEV, 3 checks VPFE or VEV, and 5
        ' and 6 check VP13 only. Any other type gives 'N'.
        strSql = strSql & " CASE"
        strSql = strSql & $"     WHEN FF.tpCalculo IN(8, 9)"
        strSql = strSql & "     THEN CASE"
        strSql = strSql & "              WHEN VPFO.cdVerba Is Not Null"
        strSql = strSql & "              THEN 'S'"
        strSql = strSql & "              ELSE case when VEV.cdVerbaDestino is not null"
        strSql = strSql & "              then 'S'"
        strSql = strSql & "              Else 'N'"
        strSql = strSql & "              End"
        strSql = strSql & "          End"
        strSql = strSql & $"     WHEN FF.tpCalculo = 3"
        strSql = strSql & "     THEN CASE"
        strSql = strSql & "              WHEN VPFE.cdVerba Is Not Null"
        strSql = strSql & "              THEN 'S'"
        strSql = strSql & "               else case when VEV.cdVerbaDestino is not null"
        strSql = strSql & "              then 'S'"
        strSql = strSql & "              Else 'N'"
        strSql = strSql & "          End"
        strSql = strSql & "          End"
        strSql = strSql & "     WHEN FF.tpCalculo IN(5, 6)"
        strSql = strSql & "     THEN CASE"
        strSql = strSql & "              WHEN VP13.cdVerba Is Not Null"
        strSql = strSql & "              THEN 'S'"
        strSql = strSql & "              Else 'N'"
        strSql = strSql & "          End"
        strSql = strSql & "     Else 'N'"
        strSql = strSql & " END AS IncidePrev,"


        ' IncideTeto is 'S' only when the flag is -1; a verba with no LANVILIX_293_VERBA row gives
        ' 'N'.
        strSql = strSql & " CASE"
        strSql = strSql & "     WHEN IT.indTetoRemuneratorio = -1"
        strSql = strSql & "     THEN 'S'"
        strSql = strSql & "     Else 'N'"
        strSql = strSql & " END As IncideTeto"

        strSql = strSql & $" FROM {parnmFisicoDB}.dbo.FUNCIONARIO F"
        strSql = strSql & $" INNER JOIN {parnmFisicoDB}.dbo.PESSOA P ON (P.CdPessoa = F.CdPessoa)"
        strSql = strSql & $" INNER JOIN {parnmFisicoDB}.dbo.{parTabelaWork} FF ON (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.sqContrato AND FF.sqHabilitacao > 0)"
        strSql = strSql & $" INNER JOIN {parnmFisicoDB}.dbo.VERBA V ON (V.CdVerba = FF.cdVerba AND V.TpCategoria <> 'F')"
        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.VERBAINCIDENCIA VIR ON (VIR.cdVerba = FF.cdVerba AND VIR.cdIncidencia in(3120,3121,3122))"
        ' The fund lists go straight into IN lists, where "0012" is read as the number 12. VPFO
        ' therefore matches incidence 3123 or any configured payroll base code.
        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.VERBAINCIDENCIA VPFO ON (VPFO.cdVerba = FF.cdVerba AND VPFO.cdIncidencia in(3123,{parVerbasFundoFolha}))"
        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.VERBAINCIDENCIA VPFE ON (VPFE.cdVerba = FF.cdVerba AND VPFE.cdIncidencia in({parVerbasFundoFerias}))"

        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.{parTabelaWork} FF3 ON (FF3.cdMatricula = F.cdMatricula AND FF3.sqContrato = F.sqContrato AND FF3.cdVerba = 1013 AND FF3.tpCalculo = 5)"
        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.{parTabelaWork} FF4 ON (FF3.cdMatricula = F.cdMatricula AND FF4.sqContrato = F.sqContrato AND FF4.cdVerba = 1013 AND FF4.tpCalculo = 6)"

        ' VEV matches when FF's verba is the destination of one of the listed origin verbas and
        ' does not itself carry an incidence from 3141 to 3144. It feeds IncidePrev for types 8, 9
        ' and 3.
        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.VinculoEmpregaticioVerba VEV"
        strSql = strSql & " on cdVerbaOrigem in ("
        strSql = strSql & " 1093,1094,1097,1098,1099,1221,1222,1223,1224,1315,1316,1319,1320,1321,1322,1330,1331,1371,1372,1373,1374,1419,1420,1421,1422,1423,1424"
        strSql = strSql & " ) and VEV.cdVerbaDestino = FF.cdVerba"
        strSql = strSql & $" and cdVerbaDestino not in(Select cdVerba from {parnmFisicoDB}.dbo.VERBAINCIDENCIA where cdIncidencia in(3141,3142,3143,3144))"

        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.VERBAINCIDENCIA VP13 ON (VP13.cdVerba = FF.cdVerba AND VP13.cdIncidencia in(3124,{parVerbasFundo13}))"
        strSql = strSql & $" LEFT JOIN {parnmFisicoDB}.dbo.LANVILIX_293_VERBA IT ON (IT.CD_VERBA = V.CdVerba)"
        strSql = strSql & " WHERE "
        ' Keeps only competence rows and excludes types 3 and 7, matching the sheet query in
        ' ObtemDadosFolha.
        strSql = strSql & $"    (FF.dtCompetencia = '{parCompetencia:MM/dd/yyyy}' And FF.tpCalculo NOT IN (3, 7))"
        strSql = strSql & "   AND  FF.sqHabilitacao > 0"

        Return strSql

    End Function

    ''' <summary>
    ''' Pairs a company code with the physical database name that prefixes its tables.
    ''' </summary>
    Friend Structure typEmpresaAgrupada
        Public cdEmpresa As Int16
        Public nmFisicoDB As String
        Public Sub New(ByVal cdEmp As Int16, nmDB As String)
            cdEmpresa = cdEmp
            nmFisicoDB = nmDB
        End Sub
    End Structure

    ''' <summary>
    ''' Filled once by the constructor, with the current company always first. Every per-company
    ''' loop walks it in this order, so the current company's SELECT opens each union.
    ''' </summary>
    Private glfEmpresaAgrupada As New List(Of typEmpresaAgrupada)

    ''' <summary>
    ''' Holds the DATABASE entry of glbDataBaseODBC's connection string, set in EmpresaAgrupada.
    ''' </summary>
    Private glfnmFisicoDBGPG As String = ""

    ''' <summary>
    ''' Adds the current company first, unconditionally, then the other grouped companies. If the
    ''' query fails, the list holds only the current company and glfErro is set. It returns True
    ''' only on success.
    ''' </summary>
    Private Function EmpresaAgrupada() As Boolean

        Dim rs As DAORecordset
        Dim nmFisicoDB As String

        ' Reads the DATABASE entry of the company connection's connect string; that name prefixes
        ' LANVILIX_EMPRESA_AGRUPADA below.
        nmFisicoDB = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")

        EmpresaAgrupada = False

        glfEmpresaAgrupada.Add(New typEmpresaAgrupada(glbCdEmpresa, nmFisicoDB))

        glfnmFisicoDBGPG = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        ' ROLEMPRESAS has no database prefix, so it resolves in the current database of
        ' glbDataBaseODBC. LANVILIX_EMPRESA_AGRUPADA is read from the company database.
        If supConsultaSQL($"Select Distinct R.cdEmpresa, R.nmFisicoDB From {nmFisicoDB}.dbo.LANVILIX_EMPRESA_AGRUPADA E" &
                          " INNER JOIN ROLEMPRESAS R ON (R.cdEmpresa = E.CD_EMPRESA)" &
                          $" Where R.cdEmpresa <> {glbCdEmpresa}",
                          0, glbDataBaseODBC, rs) Then

            ' The query excludes glbCdEmpresa, so the current company is not listed twice, and
            ' DISTINCT drops repeated company rows.
            Do While Not rs.EOF
                glfEmpresaAgrupada.Add(New typEmpresaAgrupada(rs("cdEmpresa").Value, rs("nmFisicoDB").Value))
                rs.MoveNext()
            Loop

            rs.Close()

            EmpresaAgrupada = True

        Else

            glfErro = $"{Err.Number} - {ErrorToString()}"
            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Runs the grouped-company load so glfEmpresaAgrupada is filled before any public method
    ''' builds its per-company SQL.
    ''' </summary>
    Public Sub New()

        Class_Initialize_VB6()

    End Sub


End Class
