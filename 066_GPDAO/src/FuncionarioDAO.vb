' Reads and updates employee rows in FUNCIONARIO, keyed by matrícula and contract sequence, by
' building SQL text with String.Format. Row queries go through supEnumeraSQL, which maps columns
' onto model objects, or through supConsultaSQL and funConsultaSQLEx, which fill a DAORecordset;
' updates go through supExecutaSQL, all on the inherited Conexao. Several TCE-SP queries prefix
' table names with a NomeFisicoDb taken from a TceSpEmpresaAgrupadaDTO list, so one connection can
' read other grouped companies' databases. A failed consult or execute is raised as an exception
' carrying glbMensagemErroODBC. The salary-progression checks compare against the window read by
' ParametrizacaoLeiComp17320DAO.
Imports System.Dynamic
Imports System.Collections.Generic
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds no state of its own; every method uses the Conexao handed to BaseDAO by the constructor,
''' so all queries share that connection.
''' </summary>
Public Class FuncionarioDAO
    Inherits BaseDAO

    Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Loads one employee by matrícula and contract. It returns Nothing when no row matches and the
    ''' first mapped row otherwise; properties for columns left out of the select keep their model
    ''' defaults.
    ''' </summary>
    Function Obter(matricula As Integer, contrato As Integer, Optional campos As String() = Nothing) As FuncionarioModel
        Dim func As FuncionarioModel
        Try
            Const comando As String = "
SELECT {0}
FROM FUNCIONARIO
WHERE cdMatricula = {1}
  AND SqContrato = {2}"

            ' Passing no column list selects every column. A list such as {"cdCargo","dtAdmissao"}
            ' becomes "cdCargo,dtAdmissao", and each string is inserted into the SQL as written.
            Dim listaCampos As String = If(campos IsNot Nothing,
                                           String.Join(",", campos),
                                           "*")

            func = supEnumeraSQL(Of FuncionarioModel)(
                String.Format(comando, listaCampos, matricula, contrato),
                tpMemoCache.tpCache,
                Conexao
            ).FirstOrDefault()
        Catch ex As Exception
            ' The bare Throw rethrows with the original stack trace, so callers see the same
            ' exception they would without the Try.
            Throw
        End Try
        Return func
    End Function

    ''' <summary>
    ''' The columns named as separate strings (each may itself list several, comma-joined), as the
    ''' GP screens call it.
    ''' </summary>
    Function Obter(matricula As Integer, contrato As Integer, campo As String, ParamArray outrosCampos As String()) As FuncionarioModel
        ' The first column is put in front of the ParamArray, so Obter(10, 1, "cdCargo",
        ' "dtAdmissao") selects "cdCargo,dtAdmissao". This produces the same query as the array
        ' overload.
        Return Obter(matricula, contrato, {campo}.Concat(outrosCampos).ToArray())
    End Function

    ''' <summary>
    ''' Reads only cdMatricula, sqContrato and CdCargo from the FUNCIONARIO table of the database
    ''' belonging to the company code `empresa`. empresasAgrupadas must contain an entry whose
    ''' Codigo equals that code, because its NomeFisicoDb is dereferenced with no check.
    ''' </summary>
    Public Function ObterParaBaixaLogicaTceSp(matricula As Integer, contrato As Integer, empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO), empresa As Integer) As FuncionarioModel
        Try
            Dim empresaNomeFisicoBd As TceSpEmpresaAgrupadaDTO = empresasAgrupadas.Where(Function(x) x.Codigo = empresa).FirstOrDefault()

            Dim comando As String = "
SELECT 
    cdMatricula, 
    sqContrato, 
    CdCargo 
FROM {0}.dbo.FUNCIONARIO
WHERE cdMatricula = {1}
  AND SqContrato = {2}"


            ' The assignment to the function name is the return value. If no row matches, the
            ' method returns Nothing.
            ObterParaBaixaLogicaTceSp = supEnumeraSQL(Of FuncionarioModel)(
                    String.Format(comando, empresaNomeFisicoBd.NomeFisicoDb, matricula, contrato),
                    tpMemoCache.tpCache,
                    Conexao).FirstOrDefault()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up employees by CPF across all grouped company databases and narrows multiple hits by
    ''' cargo, then by admission date. The optional filters count as absent at their defaults: 0 for
    ''' the two codes and Date's default value for dataAdmissao.
    ''' </summary>
    Function ObterPeloCpfParaImportacaoBaixaLogica(
                                                    cpf As String,
                                                    empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO),
                                                    Optional ByVal empresaCargo As Integer = 0,
                                                    Optional ByVal codigoCargoFuncao As Integer = 0,
                                                    Optional ByVal dataAdmissao As Date = Nothing) As FuncionarioModel
        Try
            ' Strips the usual mask characters first, so "123.456.789-01" becomes the 11-character
            ' "12345678901" that the checks below expect.
            cpf = cpf.Replace(".", String.Empty)
            cpf = cpf.Replace("-", String.Empty)

            If cpf.Length <> 11 Then
                Throw New Exception("O CPF deve conter 11 caracteres.")
            End If

            ' The digit-only check also keeps the value fit to be placed unquoted in the SQL text
            ' as a number.
            If Not cpf.All(AddressOf Char.IsDigit) Then
                Throw New Exception("O CPF deve conter apenas números.")
            End If

            Dim comando As String = ""

            ' The counter puts " UNION " only between company blocks, so three companies produce
            ' block1 UNION block2 UNION block3. An empty list leaves the command with only the
            ' ORDER BY.
            Dim contador As Integer = 1
            For Each empresa In empresasAgrupadas

                If contador > 1 Then
                    comando &= " UNION "
                End If

                ' Each block tags its rows with the company code as cdEmpresaOrigem. When
                ' empresaCargo is set, each block adds a constant test such as " AND 3 = 5", which
                ' is true only in the block whose Codigo equals empresaCargo, so the other
                ' companies' blocks return no rows.
                comando &= String.Format("
select 
    f.cdMatricula,
    f.sqContrato,
    f.cdCargo,
    f.dtRescisao,
    f.DtAdmissao,
    {0} as cdEmpresaOrigem
from {1}.dbo.pessoa p
  inner join {2}.dbo.funcionario f on f.CdPessoa = p.CdPessoa
where p.NrCpf = {3}
  {4}", empresa.Codigo, empresa.NomeFisicoDb, empresa.NomeFisicoDb, cpf, If(empresaCargo > 0, String.Format(" AND {0} = {1}", empresa.Codigo, empresaCargo), String.Empty))

                contador += 1
            Next

            ' Column 4 is dtRescisao. In an ascending SQL Server sort, NULLs come first, so rows
            ' with no termination date lead and become the default pick at the end.
            comando += "ORDER BY 4"

            Dim obterTodosFuncionarios = supEnumeraSQL(Of FuncionarioModel)(comando,
                                                                            tpMemoCache.tpCache,
                                                                            Conexao).ToList()

            ' Narrowing runs only when the CPF matched more than one contract and a cargo code was
            ' given. Otherwise the first row of the sorted result is returned.
            If obterTodosFuncionarios.Count > 1 AndAlso codigoCargoFuncao > 0 Then

                ' The first attempt keeps contracts in the requested cargo that have no
                ' termination date.
                Dim obterVariosFuncionarios = obterTodosFuncionarios.Where(Function(x) x.CdCargo = codigoCargoFuncao And x.DtRescisao = Nothing).ToList()
                ' If no open contract has that cargo, terminated contracts in the same cargo are
                ' considered instead.
                If obterVariosFuncionarios.Count = 0 Then
                    obterVariosFuncionarios = obterTodosFuncionarios.Where(Function(x) x.CdCargo = codigoCargoFuncao).ToList()
                End If

                ' With several cargo matches, the admission date picks one. If no candidate has
                ' that exact date, or no date was given, control falls through to the first row of
                ' the full unfiltered list rather than of the cargo subset.
                If obterVariosFuncionarios.Count > 1 And dataAdmissao <> Nothing Then
                    Dim funcionarioComCargo As FuncionarioModel = obterVariosFuncionarios.Where(Function(x) x.DtAdmissao = dataAdmissao).FirstOrDefault()

                    If funcionarioComCargo IsNot Nothing Then
                        Return funcionarioComCargo
                    End If
                ElseIf obterVariosFuncionarios.Count = 1 Then
                    ' A single cargo match is returned directly, whatever its admission date.
                    Return obterVariosFuncionarios.FirstOrDefault()
                End If
            End If

            ' Returns Nothing when the CPF matched nothing.
            Return obterTodosFuncionarios.FirstOrDefault()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the CPF (NrCpf) of the given contract from the database of company `empresa`, or an
    ''' empty string when the contract is not found. As in ObterParaBaixaLogicaTceSp, the company
    ''' code must exist in empresasAgrupadas.
    ''' </summary>
    Function ObterCpfBaixaLogicaTceSp(matricula As Integer, contrato As Integer, empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO), empresa As Integer) As String
        Try
            Dim rs As DAORecordset = Nothing
            ' The same NomeFisicoDb prefixes both FUNCIONARIO and PESSOA, so the join never
            ' crosses databases.
            Dim empresaNomeFisicoBd As TceSpEmpresaAgrupadaDTO = empresasAgrupadas.Where(Function(x) x.Codigo = empresa).FirstOrDefault()


            ' supConsultaSQL fills rs through its last argument. A False result is converted into
            ' an exception with the global ODBC message instead of returning a value.
            If Not supConsultaSQL(String.Format("
select 
    p.NrCpf    
from {0}.dbo.funcionario f
  inner join {1}.dbo.pessoa p on f.CdPessoa = p.CdPessoa
where f.cdMatricula = {2}
  and f.sqContrato = {3}
", empresaNomeFisicoBd.NomeFisicoDb, empresaNomeFisicoBd.NomeFisicoDb, matricula, contrato), tpMemoCache.tpCache, Conexao, rs) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            ' Only the first row is read; a contract maps to one person, so one CPF is expected.
            If Not rs.EOF Then
                Return rs("nrCpf").Value
            Else
                Return String.Empty
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads the data that salary-band parametrization needs for one contract. Band, structure,
    ''' group, cargo and level columns are forced to 0 when NULL, so callers see 0 rather than a
    ''' null value for an employee with no band.
    ''' </summary>
    Function ObterFuncionarioParametrizacaoFaixa(matricula As Integer, contrato As Integer) As ParametrizacaoFaixasVerbasFuncionario
        Dim funcionario As ParametrizacaoFaixasVerbasFuncionario
        Try
            ' The inner JOIN with CARGO means an employee whose cdcargo has no CARGO row yields
            ' Nothing, the same as a missing employee.
            funcionario = supEnumeraSQL(Of ParametrizacaoFaixasVerbasFuncionario)(
                String.Format("SELECT func.cdMatricula                    AS CdMatricula,
                               func.sqContrato                     AS SqContrato,
                               c.dscargo                           AS Cargo, 
                               func.dtadmissao                     AS DataAdmissao, 
                               func.dtInicioFaixa                  AS Inicio,
                               func.dtRescisao                     AS DataRecisao,
                               isnull(func.cdestruturasalarial,0)  AS Estrutura, 
                               isnull(func.cdgrupofaixasalarial,0) AS Grupo, 
                               isnull(func.nrsequenciafaixa,0)     AS Faixa,
                               isnull(func.CdCargo,0)              AS CdCargo,
                               isnull(func.nrNivelCargo,0)         AS NrNivelCargo,
                               cdFuncaoCargo                       AS CdFuncaoCargo,
                               tpPagamento                         AS TpPagamento
                        FROM   funcionario func 
                               JOIN cargo c 
                                 ON func.cdcargo = c.cdcargo 
                        WHERE  func.cdmatricula = {0}
                               and func.sqContrato = {1}", matricula, contrato),
                tpMemoCache.tpCache,
                Conexao
            ).FirstOrDefault()

        Catch ex As Exception
            Throw
        End Try
        Return funcionario
    End Function

    ''' <summary>
    ''' Decides whether a progression counted from a historical start date falls inside the
    ''' suspension window. The date is dtInicioValidade plus the band's nrMesesProgressao, and the
    ''' window bounds are inclusive. Unlike ProgressaoSalarialSuspensa, the
    ''' Suspender_Progressao_Salarial flag is not read here; only the existence of a configuration
    ''' and the window matter.
    ''' </summary>
    Function ProgressaoSalarialSuspensaPorHistorico(dtInicioValidade As Date, cdGrupo As Integer, cdEstrutura As Integer, sqFaixa As Integer) As Boolean
        Dim repParametrizacao = New ParametrizacaoLeiComp17320DAO(Conexao)
        Dim configuracao = repParametrizacao.Obter()
        Dim rs As DAORecordset

        ' With no configuration row there is no window, so nothing is treated as suspended and the
        ' band query is skipped.
        If configuracao Is Nothing Then
            Return False
        End If

        ' Reads the progression interval of the band identified by the three keys; the caller's
        ' values are used, not the employee's stored band.
        If Not supConsultaSQL(String.Format("SELECT nrMesesProgressao from SALARIOFAIXA
                     WHERE cdEstruturaSalarial = {0}
                       AND cdGrupoFaixaSalarial = {1}
                       AND nrSequenciaFaixa = {2}", cdEstrutura, cdGrupo, sqFaixa), tpMemoCache.tpCache, Conexao, rs) Then
            Throw New Exception($"Erro ao verificar suspensão de progressão salarial.{vbCrLf}Erro: {glbMensagemErroODBC}.")
        End If

        ' A missing band or a 0-month interval means there is no progression to suspend.
        If rs.EOF OrElse rs("nrMesesProgressao").Value = 0 Then
            Return False
        Else
            Dim nrMesesProgressao = rs("nrMesesProgressao").Value
            ' AddMonths keeps the day of month but clamps it to the target month's length.
            ' Starting on the 31st and adding 1 month into a 30-day month lands on the 30th; 18
            ' months from the 15th lands on the 15th, a year and a half later.
            Dim dataProgressaoSalarial = dtInicioValidade.AddMonths(nrMesesProgressao)
            ' Uses a non-short-circuit And, so both bound comparisons always run; a date equal to
            ' either bound counts as suspended.
            Return dataProgressaoSalarial >= configuracao.Dt_Inicio_Suspensao And dataProgressaoSalarial <= configuracao.Dt_Fim_Suspensao
        End If
    End Function

    ''' <summary>
    ''' Does the same test as ProgressaoSalarialSuspensaPorHistorico but takes the start date and
    ''' band from the employee's current FUNCIONARIO row, and lets the database compute the date.
    ''' The configuration's Suspender_Progressao_Salarial flag must be non-zero for a suspension to
    ''' be reported.
    ''' </summary>
    Function ProgressaoSalarialSuspensa(funcionario As FuncionarioModel) As Boolean
        Dim repParametrizacao = New ParametrizacaoLeiComp17320DAO(Conexao)
        Dim configuracao = repParametrizacao.Obter()

        If configuracao Is Nothing Then
            Return False
        End If

        ' DATEADD(MONTH, …) also clamps to the month's last day. The inner join means an employee
        ' whose band keys have no SALARIOFAIXA row returns no row.
        Dim cmd As String = String.Format("
SELECT 
  DATEADD(MONTH, SF.nrMesesProgressao, FUN.dtInicioFaixa) AS DT_PROGRESSAO
FROM FUNCIONARIO FUN
  INNER JOIN SALARIOFAIXA SF ON SF.cdEstruturaSalarial = FUN.cdEstruturaSalarial 
                            AND SF.cdGrupoFaixaSalarial = FUN.cdGrupoFaixaSalarial
							AND SF.nrSequenciaFaixa = FUN.nrSequenciaFaixa
WHERE FUN.cdMatricula = {0}
  and FUN.SqContrato = {1}
", funcionario.CdMatricula, funcionario.SqContrato)

        Dim rs As DAORecordset = Nothing
        If Not supConsultaSQL(cmd, tpMemoCache.tpCache, Conexao, rs) Then
            Throw New Exception($"Erro ao verificar suspensão de progressão salarial.{vbCrLf}Erro: {glbMensagemErroODBC}.")
        End If

        ' Three cases return False: no row, a NULL date (no dtInicioFaixa or no interval), or
        ' suspension switched off in the configuration.
        If rs.EOF OrElse
            VB6VariantMethods.IsNull6(rs("DT_PROGRESSAO").Value) OrElse
            configuracao.Suspender_Progressao_Salarial = 0 Then
            Return False
        Else
            Dim dt_progressao = CDate(rs("DT_PROGRESSAO").Value)
            Return dt_progressao >= configuracao.Dt_Inicio_Suspensao And dt_progressao <= configuracao.Dt_Fim_Suspensao
        End If
    End Function

    ''' <summary>
    ''' Returns the government-function code mapped to the employee's workplace lotação in a given
    ''' competência, or 0 when the employee has no matching payroll header. The lotação code is cut
    ''' to its first tamanhoMascara characters before the mapping lookup, so a mask of 4 turns
    ''' "01020304" into "0102" for level `nivel`.
    ''' </summary>
    Function ObterFuncaoGovernoAudesp(funcionario As FuncionarioModel, competencia As Date, organograma As Integer, tamanhoMascara As Integer, nivel As Integer) As Integer

        Try

            Dim rs As DAORecordset = Nothing

            ' The payroll-header join (tpregistro 0 for that competência) decides the workplace.
            ' Because the mapping table is LEFT joined, a workplace with no mapping still yields a
            ' row with a NULL code.
            If Not supConsultaSQL(String.Format("
select LotAudesp.cdfuncaogoverno 
from FUNCIONARIO F
	INNER JOIN FichaFinanceiraHeader FFH ON FFH.cdMatricula = F.cdMatricula
                                        AND FFH.sqContrato = F.SqContrato
                                        AND FFH.dtCompetencia = {0}
                                        AND FFH.tpregistro = 0
	INNER JOIN Lotacao ON Lotacao.cdLocal = FFH.cdLocalTrabalho
	                  AND Lotacao.cdOrganograma = 2 {1}
	LEFT JOIN TCSPLotacaoFuncaoGovernoAUDESP LotAudesp ON LotAudesp.cdLotacao = Substring(Lotacao.cdLotacao, 1, {2})
												      AND LotAudesp.nrnivel = {3}
												      AND LotAudesp.cdOrganograma = Lotacao.cdOrganograma
WHERE F.cdMatricula = {4}
  AND F.SqContrato = {5}
", competencia, organograma, tamanhoMascara, nivel, funcionario.CdMatricula, funcionario.SqContrato), tpMemoCache.tpCache, Conexao, rs) Then
                Throw New Exception(glbMensagemErroODBC)
            End If


            If Not rs.EOF Then
                Return rs("cdfuncaogoverno").Value
            Else
                Return 0
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears DtAltFxaTpo on every model and then writes each contract's value. The update receives
    ''' Nothing, which AlterarDataAlteracaoFaixaTempo stores as NULL, only when enumerating
    ''' `funcionarios` again gives back the same model instances that ForEach changed.
    ''' </summary>
    Sub SetarNuloDataAlteracaoFaixaTempo(funcionarios As IEnumerable(Of FuncionarioModel))
        funcionarios.ToList().ForEach(Sub(obj) obj.DtAltFxaTpo = Nothing)

        SetarDataAlteracaoFaixaTempo(funcionarios)
    End Sub

    ''' <summary>
    ''' Issues one UPDATE per distinct matrícula and contract pair. Three models for (10,1), (10,1)
    ''' and (10,2) produce two updates, and each uses the date of the first model in its group, so
    ''' differing dates within a group after the first are ignored.
    ''' </summary>
    Sub SetarDataAlteracaoFaixaTempo(funcionarios As IEnumerable(Of FuncionarioModel))

        Dim query =
            From func
                In funcionarios
            Group By func.cdMatricula, func.SqContrato
            Into Group

        For Each func In query
            AlterarDataAlteracaoFaixaTempo(func.cdMatricula, func.SqContrato, func.Group.First.DtAltFxaTpo)
        Next
    End Sub

    ''' <summary>
    ''' Reports whether any FUNCIONARIO row exists for the pair. TOP 1 1 stops at the first match,
    ''' since only EOF is inspected.
    ''' </summary>
    Function Existe(matricula As Integer, contrato As Integer) As Boolean

        Dim sql = String.Format(
            "
SELECT TOP 1 1
FROM FUNCIONARIO
WHERE cdMatricula = {0}
  AND sqContrato = {1}
", matricula, contrato)

        ' This path calls the connection's ConsultarSql directly instead of supConsultaSQL, so
        ' there is no boolean failure check here.
        Dim rs As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            Return Not rs.EOF
        Finally
            ' The recordset is closed in Finally, so it is released whether the EOF test succeeds
            ' or throws.
            rs.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Writes a single contract's DtAltFxaTpo. The default Date value and Date.MaxValue both act as
    ''' "no date" and store NULL; any other date is written as a yyyy-MM-dd literal with no time
    ''' part.
    ''' </summary>
    Sub AlterarDataAlteracaoFaixaTempo(matricula As Integer, contrato As Integer, dtAltFxaTpo As Date)
        Dim sql = " UPDATE Funcionario SET "

        If dtAltFxaTpo <> Nothing And dtAltFxaTpo <> Date.MaxValue Then
            sql = sql & $" dtAltFxaTpo = '{dtAltFxaTpo.ToString("yyyy-MM-dd")}' "
        Else
            sql = sql & " dtAltFxaTpo = NULL "
        End If

        sql = sql & $" WHERE cdMatricula = {matricula}  and SqContrato = {contrato} " & vbNewLine

        ' A False from supExecutaSQL becomes an exception, so callers never continue after a
        ' failed update.
        If Not supExecutaSQL(sql, tpMemoCache.tpCache, Conexao) Then
            Throw New Exception(glbMensagemErroODBC)
        End If
    End Sub

    ''' <summary>
    ''' Moves a contract to a new salary structure, group and band. dtInicioFaixa is changed only
    ''' when dataReferencia is a real date; the default Date value leaves the stored start date
    ''' untouched.
    ''' </summary>
    Sub AtualizarFaixaSalarial(matricula As String,
                               contrato As Short,
                               estrutura As Integer,
                               grupo As Integer,
                               faixa As Integer,
                               dataReferencia As Date)
        ' The fragment carries its own leading comma because it follows nrSequenciaFaixa directly
        ' in the SET list; when empty, the SET list simply ends at nrSequenciaFaixa.
        Dim dataInicioFaixa As String = If(dataReferencia <> Nothing,
                                   $",dtInicioFaixa = '{ dataReferencia.ToString("yyyy-MM-dd")}'",
                                   String.Empty)

        ' Here matrícula is a string and is placed inside quotes. A Nothing matrícula becomes an
        ' empty string, and any single quote is doubled so it stays inside the literal.
        If Not supExecutaSQL(String.Format("
UPDATE FUNCIONARIO SET
    cdEstruturaSalarial = {0},
    cdGrupoFaixaSalarial = {1},
    nrSequenciaFaixa = {2}
    {3}
WHERE cdMatricula = '{4}'
  AND sqContrato = {5}
", estrutura, grupo, faixa, dataInicioFaixa, If(matricula, String.Empty).Replace("'", "''"), contrato), tpMemoCache.tpCache, Conexao) Then
            Throw New Exception(glbMensagemErroODBC)
        End If
    End Sub

    ''' <summary>
    ''' Returns the workplace description (dslocal) for a contract in a competência, read entirely
    ''' from the database named by nomeFisicoDb, or an empty string when no row qualifies. Only the
    ''' first row is used.
    ''' </summary>
    Public Function ObterNomeUnidadeDeLotacaoTceSP(ByVal matricula As Integer,
                                                   ByVal contrato As Integer,
                                                   ByVal organograma As Integer,
                                                   ByVal competencia As Date,
                                                   ByVal nomeFisicoDb As String) As String

        Try
            ' A row qualifies only when all of these hold: a regular payroll header for the
            ' competência exists; the header's cargo is flagged for TCE; the workplace belongs to
            ' the given organograma and is not deactivated; the contract is active
            ' (insituacaofuncional = 1); it was admitted by the month's last day and not
            ' terminated before the competência (NULL termination counts as a far-future date). If
            ' an initial-load record dated before the competência exists, the competência must
            ' also be after it.
            Const comando As String = "
SELECT 
       local.dslocal
FROM   {0}.dbo.funcionario F 
       INNER JOIN {1}.dbo.pessoa P 
	           ON P.cdpessoa = F.cdpessoa 
       INNER JOIN {2}.dbo.fichafinanceiraheader FFH 
               ON FFH.cdmatricula = F.cdmatricula 
                  AND FFH.sqcontrato = F.sqcontrato 
                  AND FFH.dtcompetencia = '{3}'
                  AND FFH.tpregistro = 0 
       INNER JOIN {4}.dbo.cargo 
               ON cargo.cdcargo = FFH.cdcargo 
       INNER JOIN {5}.dbo.local 
               ON local.cdlocal = FFH.cdlocaltrabalho 
       INNER JOIN {6}.dbo.tcspcargogp 
               ON cargo.cdcargo = tcspcargogp.cdcargo 
                  AND tcspcargogp.inconsideratce = 1 
       INNER JOIN {7}.dbo.lotacao 
               ON lotacao.cdlocal = FFH.cdlocaltrabalho 
                  AND lotacao.cdorganograma = {8} 
       LEFT JOIN {9}.dbo.tcspcargainiciallotagentepublico 
                 CIniLotAgePub 
              ON CIniLotAgePub.cdmatricula = F.cdmatricula 
                 AND CIniLotAgePub.sqcontrato = F.sqcontrato 
                 AND CIniLotAgePub.dtinicial < '{10}'
WHERE  F.cdMatricula = {11}
       AND F.sqContrato = {12}
       AND lotacao.cdorganograma = {13} 
       AND local.dtdesativacaolocal IS NULL 
       AND COALESCE(F.dtrescisao, '12/31/2999') >= '{14}'
       AND F.dtadmissao <= '{15}'
       AND F.insituacaofuncional = 1 
       AND ( FFH.dtcompetencia > CIniLotAgePub.dtinicial 
              OR CIniLotAgePub.dtinicial IS NULL ) 
"

            ' Despite its name, this is the last day of the competência's own month; a February
            ' competência in a leap year gives day 29. It bounds the admission date.
            Dim ultimoDiaDaProximaCompetencia As New Date(competencia.Year, competencia.Month, Date.DaysInMonth(competencia.Year, competencia.Month))

            Dim rs As DAORecordset = Nothing

            ' The single nomeFisicoDb fills every database prefix, and the same yyyy-MM-dd text of
            ' competência is used for the header match, the initial-load bound and the termination
            ' bound.
            If Not supConsultaSQL(String.Format(comando,
                                                nomeFisicoDb,
                                                nomeFisicoDb,
                                                nomeFisicoDb,
                                                competencia.ToString("yyyy-MM-dd"),
                                                nomeFisicoDb,
                                                nomeFisicoDb,
                                                nomeFisicoDb,
                                                nomeFisicoDb,
                                                organograma,
                                                nomeFisicoDb,
                                                competencia.ToString("yyyy-MM-dd"),
                                                matricula,
                                                contrato,
                                                organograma,
                                                competencia.ToString("yyyy-MM-dd"),
                                                ultimoDiaDaProximaCompetencia.ToString("yyyy-MM-dd")),
                                                tpMemoCache.tpCache,
                                                Conexao,
                                                rs) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            If Not rs.EOF Then
                Return rs("dslocal").Value
            Else
                Return String.Empty
            End If

        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Counts distinct matrículas that match the filters below. It returns 0 when nothing
    ''' qualifies.
    ''' </summary>
    Function QuantidadeDeFuncionariosNoLocal(local As Integer, indicadorFuncionalSelecionado As Integer, seqIndicadorFuncional As Integer, incluirDemitidos As Boolean, dataReferencia As Date) As Integer
        Dim rsLocal As DAORecordset = Nothing

        Try

            ' These bounds come from the PrimeiroDiaDoMes and UltimoDiaDoMes helpers applied to
            ' dataReferencia, and are used only when terminated employees are included.
            Dim dataAdmissao As Date = dataReferencia.PrimeiroDiaDoMes()
            Dim dataRescisao As Date = dataReferencia.UltimoDiaDoMes

            Dim sql As String = "
Select distinct
    Funcionario.cdMatricula
FROM Funcionario"

            ' A positive indicator restricts the count to contracts carrying that indicator and
            ' sequence. In that case the workplace filter below is not applied, so `local` is
            ' ignored.
            If indicadorFuncionalSelecionado > 0 Then
                sql &= $"
  INNER JOIN INDICADORFUNCIONALFUNCIONARIO ON IndicadorFuncionalFuncionario.cdIndicador = {indicadorFuncionalSelecionado}
                                          AND IndicadorFuncionalFuncionario.nrSequencia = {seqIndicadorFuncional}
                                          AND IndicadorFuncionalFuncionario.cdMatricula = Funcionario.cdMatricula
                                          AND IndicadorFuncionalFuncionario.sqContrato = Funcionario.sqContrato"
            End If

            ' "1 = 1" lets every later condition start with AND, whichever conditions are present.
            sql &= " WHERE 1 = 1 "

            ' The workplace filter is added only for exactly 0. A negative indicator therefore
            ' gets neither the indicator join nor the local filter, and counts across all
            ' workplaces.
            If indicadorFuncionalSelecionado = 0 Then
                sql &= $" AND cdLocal = {local}"
            End If

            ' The subquery filters by matrícula only, so a matrícula passes if any of its
            ' contracts meets the termination rule, even when the contract counted above does not.
            sql &= $"  AND Funcionario.cdMatricula IN (SELECT DISTINCT Funcionario.cdMatricula 
                                                      FROM Funcionario"

            ' With terminated employees included, a contract counts if its calculated termination
            ' is empty or falls on or after the month's start, and it was admitted by the month's
            ' end; otherwise only contracts with no calculated termination count.
            If incluirDemitidos Then
                sql &= $" WHERE (Funcionario.dtCalcRescisao IS NULL OR
                                 Funcionario.dtCalcRescisao >= '{dataAdmissao:yyyy-MM-dd}')
                            AND Funcionario.dtAdmissao <= '{dataRescisao:yyyy-MM-dd}')"
            Else
                sql &= " WHERE Funcionario.dtCalcRescisao is null)"
            End If


            ' The boolean result of funConsultaSQLEx is not checked; the outcome is read only from
            ' rsLocal.
            Call funConsultaSQLEx(sql, tpMemoCache.tpCache, Conexao, rsLocal)

            If Not rsLocal.EOF Then
                Return rsLocal.RecordCount
            Else
                Return 0
            End If

        Finally
            ' Closing in Finally releases the recordset on both the count path and the zero path.
            rsLocal.FecharRecordSet()
        End Try

    End Function

    ''' <summary>
    ''' Builds a chronological movement history for one contract as a nine-branch UNION ALL:
    ''' admission, reintegration, termination, leave start and end, cession start and end, and
    ''' contract-movement start and end. Each row carries a Tipo (1 to 9) and a ClasseMovimentacao
    ''' (1, 2 or 3) supplied as format arguments. Passing ateData drops events dated after it; the
    ''' default Date value disables that cut.
    ''' </summary>
    Function HistoricoMovimentacaoFenreTec(ByVal matricula As Integer, ByVal contrato As Integer, Optional ByVal ateData As Date = Nothing) As List(Of HistoricoMovimentacaoFuncionario)

        ' Leave branches skip any leave whose start and end match a HISTORICOCEDENCIA row (the
        ' "HC.cdMatricula IS NULL" anti-join), so a cession is reported only by the cession
        ' branches. End-of-leave and end-of-cession rows have no code of their own; the CASE maps
        ' the start code to its end code (6→11, 7→12, 8→13, 16→17, 18→19; 9→14, 10→15, 26→27), and
        ' any other start code yields NULL code and description. Reintegration and
        ' contract-movement rows join on a fixed code (2, 16 or 17), so every such row carries
        ' that code. The contract filter is applied once, outside the union.
        Return supEnumeraSQL(Of HistoricoMovimentacaoFuncionario)(String.Format("
SELECT
    cdMatricula AS Matricula,
	SqContrato AS Contrato,
	Tipo AS TipoMovimento,
	Data,
	ClasseMovimentacao,
	CodigoTipoMovimentacao,
	DescricaoMovimentacao
FROM
(
    /* Admissão */
	SELECT
		FUNC.cdMatricula,
		FUNC.SqContrato,
		{0} AS Tipo,
		FUNC.DtAdmissao AS Data,
		{1} AS ClasseMovimentacao,
		TM.Codigo AS CodigoTipoMovimentacao,
		TM.Descricao AS DescricaoMovimentacao,
		CASE WHEN TM.Codigo = 5 /* Recebimento de Agente Público/Servidor à disposição/cedido de outro órgão/instituição. */
			THEN TPO.Codigo
			ELSE NULL
		END AS TipoOnus
	FROM FUNCIONARIO FUNC
		LEFT JOIN DORVOLIX_Tipo_Movimento_Admissao_DePara DePara ON DePara.CdTipoAdmissaoGP = FUNC.CdAdmissao
		LEFT JOIN DORVOLIXTipoMovimentacaoAdmissao TM ON TM.Id = DePara.CdTipoAdmissaoDORVOLIX
		LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = FUNC.cdMatricula 
			                            AND HC.sqContrato = FUNC.SqContrato
										AND HC.dtInicio = FUNC.DtAdmissao
		LEFT JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                        AND SC.SqContrato = HC.sqContrato
													AND SC.DtInicioAfastamento = HC.dtInicio
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TMC ON TMC.Id = SC.idTipoMovimento
		LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
	{2}

	UNION ALL

	/* Reintegração */
	SELECT
		HR.cdMatricula,
		HR.sqContrato,
		{3} AS Tipo,
		HR.dtReintegracao AS Data,
		{4} AS ClasseMovimentacao,
		TM.Codigo AS CodigoTipoMovimentacao,
		TM.Descricao AS DescricaoMovimentacao,
        NULL AS TipoOnus
	FROM HISTORICO_REINTEGRACAO HR
		LEFT JOIN DORVOLIXTipoMovimentacaoAdmissao TM ON TM.Codigo = 2
    {5}

	UNION ALL

    /* Rescisão */
	SELECT
		HR.CdMatricula,
		HR.SqContrato,
		{6} AS Tipo,
		HR.DtRescisao AS Data,
		{7} AS ClasseMovimentacao,
		TM.Codigo AS CodigoTipoMovimentacao,
		TM.Descricao AS DescricaoMovimentacao,
		CASE WHEN TMA.Codigo = 5 /* Recebimento de Agente Público/Servidor à disposição/cedido de outro órgão/instituição. */
			THEN TPO.Codigo
			ELSE NULL
		END AS TipoOnus
	FROM HISTORICORESCISAO HR
		INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = HR.CdMatricula AND FUNC.SqContrato = HR.SqContrato
		LEFT JOIN DORVOLIX_Tipo_Movimento_Desligamento_DePara DePara ON Depara.CdTipoDesligamentoGP = HR.CdDesligamento
		LEFT JOIN DORVOLIXTipoMovimentacaoDesligamento TM ON TM.Codigo = Depara.CdTipoDesligamentoDORVOLIX
		LEFT JOIN DORVOLIX_Tipo_Movimento_Admissao_DePara DeParaAdmissao ON DeParaAdmissao.CdTipoAdmissaoGP = FUNC.CdAdmissao
		LEFT JOIN DORVOLIXTipoMovimentacaoAdmissao TMA ON TMA.Id = DeParaAdmissao.CdTipoAdmissaoDORVOLIX
		LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = FUNC.cdMatricula 
			                            AND HC.sqContrato = FUNC.SqContrato
										AND HC.dtInicio = FUNC.DtAdmissao
		LEFT JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                        AND SC.SqContrato = HC.sqContrato
													AND SC.DtInicioAfastamento = HC.dtInicio
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TMC ON TMC.Id = SC.idTipoMovimento
		LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
	{8}

	UNION ALL

	/* Início Afastamento */
    SELECT
		HA.CdMatricula,
		HA.SqContrato,
		{9} AS Tipo,
		HA.DtInicioAfastamento AS Data,
		{10} AS ClasseMovimentacao,
		TM.Codigo AS CodigoTipoMovimentacao,
		TM.Descricao AS DescricaoMovimentacao,
		NULL AS TipoOnus
	FROM HISTORICOAFASTAMENTO HA
		LEFT JOIN DORVOLIXLicenca LIC ON LIC.cdAfastamento = HA.CdMotivoAfastamento
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = LIC.idTipoMovimentoAfastamento
		LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = HA.CdMatricula
										AND HC.SqContrato = HA.SqContrato
										AND HC.dtInicio = HA.DtInicioAfastamento
										AND HC.dtFim = HA.DtFimAfastamento
	WHERE HC.cdMatricula IS NULL
	  {11}

	UNION ALL

	/* Término Afastamento */
    SELECT
		HA.CdMatricula,
		HA.SqContrato,
		{12} AS Tipo,
		HA.DtFimAfastamento AS Data,
		{13} AS ClasseMovimentacao,
		/* Código tipo movimentação de retorno.
			Ex: Se o início foi com código 6, o retorno é obrigatóriamente o código 11 do TCE
			6 = Início da Licença sem remuneração (licença sem vencimentos/Interesse particular)
			11 = Fim da Licença sem remuneração (licença sem vencimentos/Interesse particular) 
		*/
		CASE TM.Codigo
			WHEN 6 THEN 11 /* Fim da Licença sem remuneração (licença sem vencimentos/Interesse particular) */
			WHEN 7 THEN 12 /* Fim da Licença com remuneração (saúde, capacitação, etc) */
			WHEN 8 THEN 13 /* Fim da Licença para o exercício de mandato eletivo */				
			WHEN 16 THEN 17 /* Exoneração em Cargo Comissão com Vínculo */
			WHEN 18 THEN 19 /* Fim de Mandato Eletivo */
		END AS CodigoTipoMovimentacao,
		
		CASE TM.Codigo
			WHEN 6 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 11)
			WHEN 7 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 12)
			WHEN 8 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 13)				
			WHEN 16 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 17)
			WHEN 18 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 19)
		END AS DescricaoMovimentacao,
		NULL AS TipoOnus
	FROM HISTORICOAFASTAMENTO HA
		LEFT JOIN DORVOLIXLicenca LIC ON LIC.cdAfastamento = HA.CdMotivoAfastamento
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = LIC.idTipoMovimentoAfastamento
		LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = HA.CdMatricula
										AND HC.SqContrato = HA.SqContrato
										AND HC.dtInicio = HA.DtInicioAfastamento
										AND HC.dtFim = HA.DtFimAfastamento
	WHERE HC.cdMatricula IS NULL
      {14}
      
    UNION ALL 
		
	/* Início de Cessão - Somente Cedido*/
	SELECT
		HC.cdMatricula,
		HC.sqContrato,
		{15} AS Tipo,
		HC.dtInicio AS Data,
		{16} AS ClasseMovimentacao,
		TM.Codigo AS CodigoTipoMovimentacao,
		TM.Descricao AS DescricaoMovimentacao,
		TPO.Codigo AS TipoOnus
	FROM HISTORICOCEDENCIA HC
		INNER JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                        AND SC.SqContrato = HC.sqContrato
													AND SC.DtInicioAfastamento = HC.dtInicio
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = SC.idTipoMovimento
		LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
	WHERE HC.inCedido = 0
      {17}

	UNION ALL         

	/* Término de Cessão - Somente Cedido*/
	SELECT
		HC.cdMatricula,
		HC.sqContrato,
		{18} AS Tipo,
		HC.dtFim AS Data,
		{19} AS ClasseMovimentacao,
		CASE TM.Codigo
			WHEN 9 THEN 14 /* Fim da Cessão/Disposição */ 
			WHEN 10 THEN 15 /* Fim da Disponibilidade (art. 41, CF/88) */ 
			WHEN 26 THEN 27 /* Fim da Cessão/Disposição para entidade privada (mediante lei autorizativa) */
		END AS CodigoTipoMovimentacao,
		CASE TM.Codigo			
			WHEN 9 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 14)
			WHEN 10 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 15)
			WHEN 26 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 27)
		END AS DescricaoMovimentacao,
		TPO.Codigo AS TipoOnus
	FROM HISTORICOCEDENCIA HC
		INNER JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                        AND SC.SqContrato = HC.sqContrato
													AND SC.DtInicioAfastamento = HC.dtInicio
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = SC.idTipoMovimento
		LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
	WHERE HC.inCedido = 0
	  {20}

    UNION ALL

	/* Início Movto. Contrato */
	SELECT
		MF.CdMatricula,
		MF.SqContrato,
		{21} AS Tipo,
		MF.DtInicio AS Data,
		{22} AS ClasseMovimentacao,
		TM.Codigo AS CodigoTipoMovimentacao,
		TM.Descricao AS DescricaoMovimentacao,
        NULL AS TipoOnus
	FROM MOVIMENTOFUNCAO MF
        INNER JOIN SITUACAOCONTRATO SC ON SC.cdSituacaoContrato = MF.cdSituacaoContrato
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Codigo = 16
    WHERE SC.inSubstitui = 0
    {23}

	UNION ALL

	/* Fim Movto. Contrato */
	SELECT
		MF.CdMatricula,
		MF.SqContrato,
		{24} AS Tipo,
		MF.DtFim AS Data,
		{25} AS ClasseMovimentacao,
		TM.Codigo AS CodigoTipoMovimentacao,
		TM.Descricao AS DescricaoMovimentacao,
        NULL AS TipoOnus
	FROM MOVIMENTOFUNCAO MF
        INNER JOIN SITUACAOCONTRATO SC ON SC.cdSituacaoContrato = MF.cdSituacaoContrato
		LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Codigo = 17
    WHERE SC.inSubstitui = 0
    {26}
) HISTORICO
WHERE HISTORICO.cdMatricula = {27}
  AND HISTORICO.SqContrato = {28}
ORDER BY HISTORICO.cdMatricula, HISTORICO.SqContrato, HISTORICO.Data",
1,
1,
If(ateData > Nothing, $"WHERE '{ateData:yyyy-MM-dd}' >= FUNC.DtAdmissao", String.Empty),
3,
1,
If(ateData > Nothing, $"WHERE '{ateData:yyyy-MM-dd}' >= HR.dtReintegracao", String.Empty),
2,
3,
If(ateData > Nothing, $"WHERE '{ateData:yyyy-MM-dd}' >= HR.DtRescisao", String.Empty),
4,
2,
If(ateData > Nothing, $"AND '{ateData:yyyy-MM-dd}' >= HA.DtInicioAfastamento", String.Empty),
5,
2,
If(ateData > Nothing, $"AND '{ateData:yyyy-MM-dd}' >= HA.DtFimAfastamento", String.Empty),
8,
2,
If(ateData > Nothing, $"AND '{ateData:yyyy-MM-dd}' >= HC.dtInicio", String.Empty),
9,
2,
If(ateData > Nothing, $"AND '{ateData:yyyy-MM-dd}' >= HC.dtFim", String.Empty),
6,
2,
If(ateData > Nothing, $"  AND '{ateData:yyyy-MM-dd}' >= MF.DtInicio", String.Empty),
7,
2,
If(ateData > Nothing, $"  AND '{ateData:yyyy-MM-dd}' >= MF.DtFim", String.Empty),
matricula,
contrato),
tpMemoCache.tpCache,
Conexao).ToList()
    End Function

    ''' <summary>
    ''' Loads the contract data that leave movements need. Regime and sex are turned into small
    ''' numbers in SQL: regime 'C'→0 and 'E'→1, other regimes give NULL; sex is trimmed and
    ''' upper-cased first, so ' f ' becomes 'F'→1, 'M'→0, blank→2, and any other value gives NULL.
    ''' </summary>
    Function ObterInformacoesParaMovimentoAfastamento(matricula As Integer, contrato As Integer) As FuncionarioMovimentoAfastamentoViewModel
        ' The inner joins with VINCULOEMPREGATICIO and PESSOA mean that a contract missing either
        ' related row returns Nothing, the same as a missing contract.
        Return supEnumeraSQL(Of FuncionarioMovimentoAfastamentoViewModel)(String.Format("
SELECT
    FUNCIONARIO.cdMatricula,
    FUNCIONARIO.sqContrato,
    FUNCIONARIO.dtAdmissao,
    FUNCIONARIO.dtRescisao,
    FUNCIONARIO.cdEscalaTrabalho,
    CASE VINCULOEMPREGATICIO.tpRegimeContrato
        WHEN 'C' THEN {0}
        WHEN 'E' THEN {1}
    END AS TpRegimeContrato,
    CASE UPPER(LTRIM(RTRIM(PESS.tpSexo)))
        WHEN 'M' THEN 0
        WHEN 'F' THEN 1
        WHEN '' THEN 2
    END AS Sexo
FROM FUNCIONARIO
    INNER JOIN VINCULOEMPREGATICIO ON FUNCIONARIO.cdVinculoEmpregaticio = VINCULOEMPREGATICIO.cdVinculoEmpregaticio
    INNER JOIN PESSOA PESS ON PESS.cdPessoa = FUNCIONARIO.cdPessoa
WHERE cdMatricula = {2}
  AND sqContrato = {3}",
0,
1,
matricula,
contrato),
tpMemoCache.tpCache,
Conexao).FirstOrDefault()
    End Function
End Class
