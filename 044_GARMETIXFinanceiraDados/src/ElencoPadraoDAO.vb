' Reads and inserts standard chart entries in PPAElencoPadraoTC, each read scoped to one movement
' year. funWhereAnoMovimento supplies a subquery for the latest year, up to the current exercise,
' that has last-level rows, and every read embeds it. Obter and ObterTodos map a forward-only
' recordset to ElencoPadrao and close it in Finally. ObterSQLConsulta only returns SQL text for a
' caller to run.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

Public Class ElencoPadraoDAO
    Implements IElencoPadraoDAO

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Métodos Públicos"
    Public Function Obter(parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ElencoPadrao Implements IElencoPadraoDAO.Obter
        Dim sSQL As AutoStringBuilder
        Dim snpConsulta As DAORecordset = Nothing

        ' Only last-level entries match, so a code that exists only as a grouping level returns
        ' Nothing.
        sSQL = $"SELECT *  
                     FROM PPAElencoPadraoTC
                    WHERE cdElencoPadraoTC = {parCodigo}
                      AND idUltimoNivel = 'S'
                      AND dtAnoMovimento = ({funWhereAnoMovimento()})"

        ' On query failure the error is passed to TratamentoExcecoes before the recordset is read.
        If Not supConsultaSQL(sSQL, dbAppLibrary.dblCompact Or dbAppLibrary.dblForwardOnly, parDataBasePPA, snpConsulta) Then TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        Try
            Return extDAORecordset.AsEnumerable(Of ElencoPadrao)(snpConsulta).FirstOrDefault
        Finally
            If snpConsulta IsNot Nothing Then
                snpConsulta.Close()
            End If
        End Try
    End Function

    Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As List(Of ElencoPadrao) Implements IElencoPadraoDAO.ObterTodos
        Dim sSQL As AutoStringBuilder
        Dim snpConsulta As DAORecordset = Nothing

        ' Unlike Obter, there is no idUltimoNivel filter here, so grouping levels of the chosen
        ' year are returned too.
        sSQL = $"SELECT *  
                     FROM PPAElencoPadraoTC
                    WHERE dtAnoMovimento = ({funWhereAnoMovimento()})"

        If Not supConsultaSQL(sSQL, dbAppLibrary.dblCompact Or dbAppLibrary.dblForwardOnly, parDataBasePPA, snpConsulta) Then TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        Try
            ' ToList materializes every row before the Finally closes the recordset; a lazy
            ' sequence would be read only after Close.
            Return extDAORecordset.AsEnumerable(Of ElencoPadrao)(snpConsulta).ToList
        Finally
            If snpConsulta IsNot Nothing Then
                snpConsulta.Close()
            End If
        End Try

    End Function

    Public Function ObterSQLConsulta() As String Implements IElencoPadraoDAO.ObterSQLConsulta

        Dim sqlScript As String = $"SELECT cdElencoPadraoTC Codigo
                        ,dsNivelContabil NivelContabil
                        ,idUltimoNivel UltimoNivel
                        ,dsElencoPadraoTC Descricao
                   FROM PPAElencoPadraoTC
                  WHERE idUltimoNivel = 'S'
                    AND dtAnoMovimento = ({funWhereAnoMovimento()})
               ORDER BY NivelContabil, UltimoNivel"

        Return sqlScript

    End Function

    ''' <summary>
    ''' AnoMovimento and Codigo go in unquoted as numbers, while the text fields pass through
    ''' ToSqlComString. The year is not checked against funWhereAnoMovimento, so a row for a later
    ''' year shows up in reads only once the exercise reaches that year.
    ''' </summary>
    Public Function Adicionar(parElenco As ElencoPadrao, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IElencoPadraoDAO.Adicionar

        Dim sqlScript As String = "INSERT INTO PPAElencoPadraoTC" &
                                  "("

        sqlScript &= "    dtAnoMovimento"
        sqlScript &= "  , cdElencoPadraoTC"
        sqlScript &= "  , dsElencoPadraoTC"
        sqlScript &= "  , dsNivelContabil"
        sqlScript &= "  , idUltimoNivel"
        sqlScript &= ")"

        sqlScript &= " VALUES "
        sqlScript &= "("
        sqlScript &= $"  {parElenco.AnoMovimento}"
        sqlScript &= $", {parElenco.Codigo}"
        sqlScript &= $", {parElenco.Descricao.ToSqlComString()}"
        sqlScript &= $", {parElenco.NivelContabil.ToSqlComString()}"
        sqlScript &= $", {parElenco.UltimoNivel.ToSqlComString()}"
        sqlScript &= ")"

        Return modSUSQL.supExecutaSQL(sqlScript, dbAppLibrary.dblCompact, parDataBasePPA)

    End Function
#End Region

#Region "Métodos Privados"
    ''' <summary>
    ''' Example: with last-level rows for years N-2 and N+1 and exercise N, the subquery yields N-2.
    ''' If no year qualifies, MAX gives NULL and the outer comparison matches no row.
    ''' </summary>
    Private Function funWhereAnoMovimento() As String
        Return $"SELECT MAX(dtAnoMovimento)
                   FROM PPAElencoPadraoTC
                  WHERE idUltimoNivel = 'S' 
                    AND dtAnoMovimento <= {ParametrosSistema.Exercicio}"
    End Function

#End Region

End Class
