' Reads job-position (CARGO) rows and related TCE-SP reporting data using SQL text built at
' runtime and run on the inherited Conexao. Results are mapped onto domain models and DTOs by
' supEnumeraSQL, or read column by column from a DAORecordset filled by supConsultaSQL. Most
' queries can target another physical database: a name taken from an optional argument or from the
' grouped-company list is prefixed as "name.dbo." to each table. The methods keep no state between
' calls, and every catch block rethrows the exception unchanged.
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary

Public Class CargoDAO

    Inherits BaseDAO

    ''' <summary>
    ''' The database object is passed on to BaseDAO; every query below runs on the inherited
    ''' Conexao.
    ''' </summary>
    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Returns the first CARGO row whose cdCargo equals codigo, or Nothing when none matches. With
    ''' nomeFisicoDb empty the table name is unqualified, so the connection's current database is
    ''' used; with a name X the FROM clause becomes X.dbo.CARGO.
    ''' </summary>
    Public Function Obter(codigo As Integer, Optional nomeFisicoDb As String = "") As CargoModel
        Try
            Return supEnumeraSQL(Of CargoModel)(String.Format("
SELECT
    ID,
    cdAtoPessoal,
    cdCboCargo,
    cdCboCargo94,
    cdGrupoCboCargo,
    cdGrupoCboCargo94,
    cdTipoDocumentoLegal,
    DtAnoDocumentoLegal,
    CdCargo,
    DsCargo,
    CdCargoPromocao,
    NrLeiCargo,
    DtLeiCargo,
    QTVAGAS_Old,
    nrMesesPromocao,
    TpCargo,
    cdCargoGrupo,
    cdEstruturaSalarialPromocao,
    cdGrupoFaixaSalarialPromocao,
    nrSequenciaFaixaPromocao,
    sgCargo,
    CdTribunal,
    dtDesativacao,
    inQuadroVagas_Old,
    nmCargo,
    nrCargaHoraria,
    nrDocumentoLegal,
    acumCargo,
    contagemEsp,
    dedicExcl,
    nrDocumentoLegalExtincao,
    nrLeiCargoExtincao,
    CdTpProvimento,
    cdTipoDocumentoLegalExtincao,
    dtAnoDocumentoLegalExtincao,
    sqMovimentoAtoExtincao,
    sqMovimentoAto    
FROM {0}CARGO
WHERE cdCargo = {1}
", If(Not String.IsNullOrEmpty(nomeFisicoDb), $"{nomeFisicoDb}.dbo.", String.Empty), codigo), 512, Conexao).FirstOrDefault()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds the TCE-SP fields for one position. The inner join to TCSPCargoGP keeps the position
    ''' only when inConsideraTCE = 1, so any other position yields Nothing. TCE codes missing from
    ''' that table come back as 0 through COALESCE.
    ''' </summary>
    Public Function ObterInformacoesTceSP(codigo As Integer, entidade As Integer, competencia As Date,
                                          Optional nomeFisicoDb As String = "") As CargoImportacaoBaixaLogicaDTO
        Try
            Dim dbName As String = If(String.IsNullOrEmpty(nomeFisicoDb), String.Empty, $"{nomeFisicoDb}.dbo.")
            ' The competence is moved to the first day of its month, so the 17th of a month
            ' becomes the 1st. That day selects the responsible row whose validity contains it,
            ' and an open end date counts as 12/31/2999. With no such row, the left join leaves
            ' both vigencia dates empty.
            Dim data20 = New Date(competencia.Year, competencia.Month, 1)

            ' A position with several rows in TCSPAgentesPoliticosCargos produces several result
            ' rows, and only the first is returned.
            Return supEnumeraSQL(Of CargoImportacaoBaixaLogicaDTO)($"
Select 
    COALESCE(TCSPCargoGP.CdRegimeJuridicoCargoTCE,0) as CdRegimeJuridicoCargoTCE,
    COALESCE(TCSPCargoGP.CdEscolaridadeCargoTCE, 0) As CdEscolaridadeCargoTCE,
    COALESCE(TCSPCargoGP.CdFormaProvimentoCargoTCE, 0) As CdFormaProvimentoCargoTCE,
    TCSPAgentesPoliticosCargos.CdAgente,
    R.DtInicioVigencia,
    R.dtTerminoVigencia,             
    COALESCE(TCSPCargoGP.inQuadroPessoal, 0) inQuadroPessoal
From {dbName}Cargo
    Inner Join {dbName}TCSPCargoGP ON (TCSPCargoGP.CdCargo = Cargo.CdCargo AND TCSPCargoGP.inConsideraTCE = 1)
    Left Join {dbName}TCSPCargoResponsavelAUDESP R On (Cargo.CdCargo = R.CdCargo And R.cdEntidade = {entidade}
                                          AND '{data20.ToString("yyyy-MM-dd")}' Between R.dtInicioVigencia and COALESCE(R.dtTerminoVigencia,'12/31/2999'))
    Left Join {dbName}TCSPAgentesPoliticosCargos ON (Cargo.CdCargo = TCSPAgentesPoliticosCargos.CdCargo)
WHERE Cargo.CdCargo = {codigo}
", 512, Conexao).FirstOrDefault()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads one nmCargo from the physical database of the given company. ehCargo picks the type
    ''' filter: True excludes TpCargo 3 and 4, and False keeps only 0 and 3. These match the filters
    ''' of ObterTodosCargosCodigoENomeTceSp and ObterTodasFuncoesCodigoENomeTceSP respectively.
    ''' </summary>
    Public Function ObterNomeCargo(codigo As Integer, empresa As Integer,
                                   empresaAgrupada As List(Of TceSpEmpresaAgrupadaDTO), ehCargo As Boolean) As String
        Try
            Dim rs = New DAORecordset()
            Dim nomeCargo As String = String.Empty
            ' FirstOrDefault gives Nothing when no entry has Codigo = empresa, and the query then
            ' reads dbNome.NomeFisicoDb, so the company must be in the list.
            Dim dbNome = empresaAgrupada.Where(Function(x) x.Codigo = empresa).FirstOrDefault()

            ' supConsultaSQL reports failure through its Boolean result, and a False result is
            ' turned into an exception carrying glbMensagemErroODBC.
            If Not supConsultaSQL($"
SELECT TOP 1
    nmCargo
FROM {dbNome.NomeFisicoDb}.dbo.CARGO
WHERE cdCargo = {codigo}
  AND {If(ehCargo, "TpCargo NOT IN (3,4)", "TpCargo IN (0,3)")}
", 512, Conexao, rs) Then Throw New Exception($"{glbMensagemErroODBC}")

            ' An empty recordset returns String.Empty rather than Nothing.
            If Not rs.EOF Then
                nomeCargo = CStr(rs("nmCargo").Value)
            Else
                nomeCargo = String.Empty
            End If

            Return nomeCargo
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Collects cdEmpresa, cdCargo and nmCargo from each company's CARGO table, excluding TpCargo 3
    ''' and 4. The SELECTs are joined with UNION, so rows that are exactly equal are returned once.
    ''' A codigo above 0 restricts the result to one position, and codigosJaUtilizados removes codes
    ''' already taken in the same company.
    ''' </summary>
    Public Function ObterTodosCargosCodigoENomeTceSp(empresaAgrupada As List(Of TceSpEmpresaAgrupadaDTO), Optional codigo As Integer = 0,
                                                     Optional codigosJaUtilizados As List(Of EmpresaECodigoDTO) = Nothing, Optional empresaTce As Integer = 0) As List(Of CargoFuncaoDeParaDTO)
        Try
            Dim sql = ""
            Dim loteDbContador = 1
            Dim dbAtual As TceSpEmpresaAgrupadaDTO = Nothing

            For Each itemAtual In empresaAgrupada
                ' When empresaTce is set, the loop body runs once for the matching company, then
                ' leaves through Exit For. That company must be in the list.
                If empresaTce > 0 Then
                    dbAtual = empresaAgrupada.Where(Function(x) x.Codigo = empresaTce).FirstOrDefault()
                Else
                    dbAtual = itemAtual
                End If

                ' loteDbContador puts UNION before every SELECT except the first, so three
                ' companies give S1 UNION S2 UNION S3. When empresaTce is set there is only one
                ' SELECT.
                If empresaTce = 0 AndAlso loteDbContador > 1 Then
                    sql = sql & " UNION "
                End If

                ' If company 2 has already used codes 5 and 7, only company 2's SELECT gets AND
                ' NOT cdCargo IN (5,7), and the other companies stay unfiltered.
                sql = sql & String.Format("
SELECT
    {0} as cdEmpresa,
    cdCargo,
    nmCargo
FROM {1}.dbo.CARGO
WHERE TpCargo NOT IN (3,4)
{2}
{3}
",
dbAtual.Codigo,
dbAtual.NomeFisicoDb,
If(codigo > 0, $" AND cdCargo = {codigo}", String.Empty),
If((Not codigosJaUtilizados Is Nothing AndAlso codigosJaUtilizados.Exists(Function(x) x.Empresa = dbAtual.Codigo)), $" AND NOT cdCargo IN ({String.Join(",", codigosJaUtilizados.Where(Function(x) x.Empresa = dbAtual.Codigo).Select(Function(x) x.Codigo).ToList())})", String.Empty)
)

                If empresaTce > 0 Then Exit For

                loteDbContador += 1
            Next

            Return supEnumeraSQL(Of CargoFuncaoDeParaDTO)(sql, 512, Conexao).ToList()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Built the same way as ObterTodosCargosCodigoENomeTceSp, except that it keeps only TpCargo 0
    ''' and 3. The column aliases are unchanged, so both methods fill CargoFuncaoDeParaDTO.
    ''' </summary>
    Public Function ObterTodasFuncoesCodigoENomeTceSP(empresaAgrupada As List(Of TceSpEmpresaAgrupadaDTO), Optional codigo As Integer = 0,
                                                      Optional codigosJaUtilizados As List(Of EmpresaECodigoDTO) = Nothing, Optional empresaTce As Integer = 0) As List(Of CargoFuncaoDeParaDTO)
        Try
            Dim sql = ""
            Dim loteDbContador = 1
            Dim dbAtual As TceSpEmpresaAgrupadaDTO = Nothing

            For Each itemAtual In empresaAgrupada
                If empresaTce > 0 Then
                    dbAtual = empresaAgrupada.Where(Function(x) x.Codigo = empresaTce).FirstOrDefault()
                Else
                    dbAtual = itemAtual
                End If

                If empresaTce = 0 AndAlso loteDbContador > 1 Then
                    sql = sql & " UNION "
                End If

                sql = sql & String.Format("
SELECT
    {0} as cdEmpresa,
    cdCargo,
    nmCargo
FROM {1}.dbo.CARGO
WHERE TpCargo IN (0, 3)
{2}
{3}
",
dbAtual.Codigo,
dbAtual.NomeFisicoDb,
If(codigo > 0, $" AND cdCargo = {codigo}", String.Empty),
If((Not codigosJaUtilizados Is Nothing AndAlso codigosJaUtilizados.Exists(Function(x) x.Empresa = dbAtual.Codigo)), $" AND NOT cdCargo IN ({String.Join(",", codigosJaUtilizados.Where(Function(x) x.Empresa = dbAtual.Codigo).Select(Function(x) x.Codigo).ToList())})", String.Empty)
)

                If empresaTce > 0 Then Exit For

                loteDbContador += 1
            Next

            Return supEnumeraSQL(Of CargoFuncaoDeParaDTO)(sql, 512, Conexao).ToList()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Lists the vacancy history of one position up to the end of the competence month, ordered by
    ''' DtHistorico. First, unlike FirstOrDefault, throws when empresa is missing from
    ''' empresasAgrupadas.
    ''' </summary>
    Public Function ObterHistoricoVagaTceSP(cargo As Integer, empresa As Integer, competencia As Date, empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO)) As List(Of HistoricoVagaCargoTceSpDTO)
        Try
            Dim dbNome = empresasAgrupadas.Where(Function(x) x.Codigo = empresa).First.NomeFisicoDb
            ' The competence is moved to the last day of its month (the 29th for a leap-year
            ' February), so the <= filter takes entries dated up to and including that day.
            competencia = New Date(competencia.Year, competencia.Month, Date.DaysInMonth(competencia.Year, competencia.Month))

            ' DT_HISTORICO is returned under four aliases so that each DTO property expecting it
            ' gets filled. Rows exist only for positions with inConsideraTCE = 1. The movement,
            ' norm-type and legal-document joins are left joins, so missing data comes back as 0,
            ' a single space or empty. The three TCSPTipoDocumentoAUDESP joins translate the
            ' position, vacancy and extinction document types into cdTCE.
            Return supEnumeraSQL(Of HistoricoVagaCargoTceSpDTO)($"
SELECT 
    C.cdCargo,
    C.TpCargo,
    DtLeiCargo,
    dtDesativacao,
    QVV.DT_HISTORICO AS DtCompetencia,
    QVV.DT_HISTORICO,
    QVV.DT_HISTORICO AS DtHistorico,
    QVV.DT_HISTORICO AS DtInicioValidade,
    QVV.QT_VAGAS as qtVagasOrcadas,
    COALESCE(MOVV.cdTipoMovimentoAto,0) AS cdTipoMovimentoAto_VAGA,
    COALESCE(MOVV.CdTipoDocumentoLegal,0) AS CdTipoDocumentoLegal_VAGA,
    COALESCE(MOVV.DtAnoDocumentoLegal,0) AS DtAnoDocumentoLegal_VAGA,
    COALESCE(MOVV.nrDocumentoLegal,' ') AS nrDocumentoLegal_VAGA,
    C.CdTipoDocumentoLegal as CdTipoDocumentoLegal_CARGO,
    C.DtAnoDocumentoLegal as DtAnoDocumentoLegal_CARGO,
    C.nrDocumentoLegal as nrDocumentoLegal_CARGO,
    C.sqMovimentoAto as sqMovimentoAto_CARGO ,
    C.cdTipoDocumentoLegalExtincao as cdTipoDocumentoLegalExtincao_CARGO,
    C.DtAnoDocumentoLegalExtincao as DtAnoDocumentoLegalExtincao_CARGO,
    C.nrDocumentoLegalExtincao AS nrDocumentoLegalExtincao_CARGO,
    C.sqMovimentoAtoExtincao AS sqMovimentoAtoExtincao_CARGO,
    COALESCE(TD.cdTCE, 0) AS TipoDeNorma_CARGO,
    COALESCE(TDM.cdTCE, 0) AS TipoDeNorma_VAGA,
    COALESCE(TDE.cdTCE, 0) AS TipoDeNorma_EXT,
    COALESCE(TCSPCargoGP.inQuadroPessoal, 0) AS inQuadroPessoal, 
    D.dtVigencia,
    {empresa} as CdEmpresa
FROM {dbNome}.dbo.CARGO C
    INNER JOIN {dbNome}.dbo.QUADRO_VAGAS QVV ON QVV.IDF_CARGO = C.ID
    INNER JOIN {dbNome}.dbo.TCSPCargoGP ON (TCSPCargoGP.CdCargo = C.CdCargo AND TCSPCargoGP.inConsideraTCE = 1)
    LEFT JOIN  {dbNome}.dbo.MovimentoAtoLegalTabela MOVV ON MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB
    LEFT JOIN  {dbNome}.dbo.TCSPTipoDocumentoAUDESP TD ON TD.CdGP = C.cdTipoDocumentoLegal
    LEFT JOIN  {dbNome}.dbo.TCSPTipoDocumentoAUDESP TDM ON (TDM.CdGP = MOVV.cdTipoDocumentoLegal)
    LEFT JOIN  {dbNome}.dbo.TCSPTipoDocumentoAUDESP TDE ON (TDE.CdGP = C.CdTipoDocumentoLegalExtincao)
    LEFT JOIN  {dbNome}.dbo.DOCUMENTOLEGAL D ON D.CdTipoDocumentoLegal = MOVV.CdTipoDocumentoLegal 
                                                  AND D.DtAnoDocumentoLegal = MOVV.DtAnoDocumentoLegal 
                                                  AND D.nrDocumentoLegal = MOVV.nrDocumentoLegal
WHERE C.cdcargo = {cargo}
  And QVV.DT_HISTORICO <= '{competencia.ToString("yyyy-MM-dd")}'
ORDER BY DtHistorico", 512, Conexao).ToList()

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the TPCARGO of one position, read from the physical database of the given company.
    ''' </summary>
    Public Function ObterTipoCargoBaixaLogicaTceSp(codigoCargoFuncao As Integer, empresa As Integer,
                                           empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO)) As Integer
        Try
            Dim nomeFisicoDBTceSasa = empresasAgrupadas.FirstOrDefault(Function(x) x.Codigo = empresa)
            Dim rsTipoCargo As New DAORecordset

            If Not supConsultaSQL($"
SELECT 
    CAR.TPCARGO
FROM {nomeFisicoDBTceSasa.NomeFisicoDb}.dbo.CARGO CAR
WHERE CAR.CdCargo = {codigoCargoFuncao}
", 512, Conexao, rsTipoCargo) Then
                Throw New Exception($"{glbMensagemErroODBC}")
            End If

            ' Only the first returned row is read, and its value is converted with CInt.
            Return CInt(rsTipoCargo("TPCARGO").Value)
        Catch
            Throw
        End Try
    End Function

End Class
