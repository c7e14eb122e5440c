' Reads and writes program evaluation rows in AVALIACAO_PROGRAMA, where each row carries an
' exercise, program, indicator, evaluation date, realized quantity and three text fields, keyed by
' ID. Every method builds one SQL string by concatenation and hands it, together with the caller's
' DAODatabase, to supExecutaSQL, supEnumeraSQL, supValorSQL or supExisteSQL. Dates, decimals and
' strings go through the fug* formatting extensions, while integers are concatenated as they are.
' The class keeps no state between calls, so the DAODatabase passed in is the only link to the
' database.
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Imports System.Data.Common

Public Class AvaliacaoProgramaDAO
    Implements IAvaliacaoProgramaDAO



#Region "# Métodos Públicos (Interface)"

    ''' <summary>
    ''' Holds no resources of its own; a subclass can override this to add cleanup, which then runs
    ''' through the public Dispose.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IAvaliacaoProgramaDAO.Dispose
        Dispose(True)
        ' Follows the standard dispose pattern even though this class declares no finalizer.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inserts a new row without ID in the column list, so the database must fill it.
    ''' quantidadeRealizada is forced to Double first, because
    ''' fugAjustaConsultaSQLComNumericoDecimal is called on a Double value.
    ''' </summary>
    Public Function Adicionar(obj As PL.Dominio.AvaliacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoProgramaDAO.Adicionar
        Return supExecutaSQL(
            "INSERT INTO AVALIACAO_PROGRAMA" _
            & "(" _
            & "   EXERCICIO" _
            & " , PROGRAMA" _
            & " , INDICADOR" _
            & " , DATA_AVALIACAO" _
            & " , QUANTIDADE_REALIZADA" _
            & " , JUSTIFICATIVA" _
            & " , PROVIDENCIA" _
            & " , RESTRICAO" _
            & ")" _
            & " VALUES " _
            & "(" _
            & "   " & obj.exercicio _
            & " , " & obj.programa _
            & " , " & obj.indicador _
            & " , " & obj.dataAvaliacao.fugAjustaConsultaSQLComData _
            & " , " & CDbl(obj.quantidadeRealizada).fugAjustaConsultaSQLComNumericoDecimal _
            & " , " & obj.justificativa.fugAjustaConsultaSQLComString _
            & " , " & obj.providencia.fugAjustaConsultaSQLComString _
            & " , " & obj.restricao.fugAjustaConsultaSQLComString _
            & ")", 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Overwrites every data column of the row whose ID equals obj.Id, including the exercise,
    ''' program and indicator; the Boolean result is whatever supExecutaSQL returns.
    ''' </summary>
    Public Function Atualizar(obj As PL.Dominio.AvaliacaoPrograma, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoProgramaDAO.Atualizar
        Return supExecutaSQL(
            "UPDATE AVALIACAO_PROGRAMA " _
            & "  SET" _
            & "   EXERCICIO = " & obj.exercicio _
            & " , PROGRAMA = " & obj.programa _
            & " , INDICADOR = " & obj.indicador _
            & " , DATA_AVALIACAO = " & obj.dataAvaliacao.fugAjustaConsultaSQLComData _
            & " , QUANTIDADE_REALIZADA = " & CDbl(obj.quantidadeRealizada).fugAjustaConsultaSQLComNumericoDecimal _
            & " , JUSTIFICATIVA = " & obj.justificativa.fugAjustaConsultaSQLComString _
            & " , PROVIDENCIA = " & obj.providencia.fugAjustaConsultaSQLComString _
            & " , RESTRICAO = " & obj.restricao.fugAjustaConsultaSQLComString _
            & " WHERE ID = " & obj.Id, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletes one evaluation by ID. A situation row in AVALIACAO_SITUACAO_PROGRAMA can be left
    ''' with no evaluation for its exercise, program and date; DeletarSituacaoSemAvaliacao in the
    ''' situation DAO removes such rows separately.
    ''' </summary>
    Public Function Remover(id As Int32, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoProgramaDAO.Remover
        Return supExecutaSQL("DELETE FROM AVALIACAO_PROGRAMA " _
                & " WHERE ID = " & id, 512, parDataBasePPA)
    End Function

#End Region

#Region "# Métodos Públicos (Declarados)"

    ''' <summary>
    ''' FirstOrDefault yields Nothing when no row has this ID.
    ''' </summary>
    Public Function ObterporID(parid As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PL.Dominio.AvaliacaoPrograma Implements IAvaliacaoProgramaDAO.ObterporID
        Return supEnumeraSQL(Of PL.Dominio.AvaliacaoPrograma)("SELECT * " _
            & " FROM AVALIACAO_PROGRAMA " _
            & " WHERE ID = " & parid, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Adds up the realized quantity over every evaluation date of one exercise, program and
    ''' indicator, so evaluations of 2.5, 4 and 1.5 give 8. The SQL alias and the column name passed
    ''' to supValorSQL must stay identical, because that name selects the value that is read.
    ''' </summary>
    Public Function ObterSomatorioQuantidadeRealizada(parExercicio As Integer, parPrograma As Integer, parIndicador As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Double Implements IAvaliacaoProgramaDAO.ObterSomatorioQuantidadeRealizada
        Return CDbl(supValorSQL(" SELECT SUM(QUANTIDADE_REALIZADA) QUANTIDADE_REALIZADA" _
            & "  FROM AVALIACAO_PROGRAMA" _
            & " WHERE EXERCICIO = " & parExercicio _
            & "   AND PROGRAMA = " & parPrograma _
            & "   AND INDICADOR = " & parIndicador, 512,
            parDataBasePPA, "QUANTIDADE_REALIZADA", 0))
    End Function


    ''' <summary>
    ''' Lists every evaluation of one exercise, program and indicator. Because the WHERE clause
    ''' already fixes the program, the ORDER BY in effect sorts by evaluation date, oldest first;
    ''' ToList builds the collection that is returned.
    ''' </summary>
    Public Function ObterListaAvaliacaoPrograma(parExercicio As Integer, parPrograma As Integer, parIndicador As Integer, parDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of PL.Dominio.AvaliacaoPrograma) Implements IAvaliacaoProgramaDAO.ObterListaAvaliacaoPrograma
        Return (New VBLibrary.AutoStringBuilder _
                    & "SELECT * " _
                    & " FROM AVALIACAO_PROGRAMA  " _
                    & " WHERE PROGRAMA = " & parPrograma _
                    & "   AND INDICADOR = " & parIndicador _
                    & "   AND EXERCICIO = " & parExercicio _
                    & " ORDER BY PROGRAMA, DATA_AVALIACAO ").ToString() _
                    .supEnumeraSQL(Of PL.Dominio.AvaliacaoPrograma)(512, parDatabasePPA).ToList
    End Function

    ''' <summary>
    ''' Looks for an evaluation on an exact date within one exercise, program and indicator.
    ''' FirstOrDefault gives Nothing when none matches, and keeps only the first row if several
    ''' share that date.
    ''' </summary>
    Public Function Obter(parExercicio As Int16, parPrograma As Integer, parIndicador As Integer, parDataAvaliacao As DateTime, parDataBasePPA As VBLibrary.DAODatabase) As PL.Dominio.AvaliacaoPrograma Implements IAvaliacaoProgramaDAO.Obter
        Return supEnumeraSQL(Of PL.Dominio.AvaliacaoPrograma)(" SELECT * " _
                & "  FROM AVALIACAO_PROGRAMA " _
                & " WHERE EXERCICIO = " & parExercicio _
                & "   AND PROGRAMA = " & parPrograma _
                & "   AND INDICADOR = " & parIndicador _
                & "   AND DATA_AVALIACAO = " & parDataAvaliacao.fugAjustaConsultaSQLComData, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Verificar se existe cadastro de avaliacao para a versao de programa
    ''' </summary>
    ''' <param name="parcdChavePrimaria"></param>
    ''' <param name="parVersao"></param>
    ''' <param name="parVersaoAnterior">Se buscar versoes anteriores da original</param>
    ''' <param name="parView">mudar View de acordo com o parametro (N=normal, C=comparacao, I=importacao)</param>
    ''' <param name="parDatabasePPA"></param>
    Public Function ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria As Integer, parVersao As Integer, parView As String, parVersaoAnterior As Boolean, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoProgramaDAO.ExisteRegistrosPPAComAvaliacao
        Dim vSQL As New VBLibrary.AutoStringBuilder
        ' Treats Nothing as empty and keeps only letters, digits and underscores, because the
        ' result becomes part of a view name. For example, "C" selects
        ' QueryPPADefinicaoProjAtividadeC, while Nothing or an empty value selects
        ' QueryPPADefinicaoProjAtividade itself.
        Dim vView As String = New String(If(parView, "").Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c).ToArray)

        vSQL = vSQL & " SELECT 1 From AVALIACAO_PROGRAMA "
        vSQL = vSQL & String.Format(" INNER Join QueryPPADefinicaoProjAtividade{0} PPADefinicaoProjAtividade", vView)
        ' The join matches on program and exercise only, so any evaluation of that program in that
        ' exercise counts as a match.
        vSQL = vSQL & "    On AVALIACAO_PROGRAMA.PROGRAMA = PPADefinicaoProjAtividade.cdPrograma "
        vSQL = vSQL & "    And AVALIACAO_PROGRAMA.EXERCICIO = PPADefinicaoProjAtividade.dtExercicio "
        ' cdChavePrimaria and nrVersao are unqualified, so they must exist in only one of the
        ' joined sources.
        vSQL = vSQL & "   WHERE cdChavePrimaria = " & parcdChavePrimaria

        ' When parVersaoAnterior is False, only the given version is checked. When it is True,
        ' only strictly earlier versions are checked: parVersao 3 tests versions below 3 and never
        ' 3 itself.
        If parVersaoAnterior = False Then
            vSQL = vSQL & "    And nrVersao = " & parVersao
        Else
            vSQL = vSQL & "    And nrVersao < " & parVersao
        End If

        ' The selected constant 1 only marks a match; the Boolean comes from supExisteSQL applied
        ' to the finished query.
        Return supExisteSQL(vSQL.ToString, 512, parDatabasePPA)
    End Function

#End Region

End Class
