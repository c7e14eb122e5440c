Imports VBLibrary
Imports System.Text
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio

''' <summary>
''' Classe de persistência de parâmetros de integração de PP
''' </summary>
Public Class ParametrosIntegracaoPPDao
    Implements IParametrosIntegracaoPPDAO

#Region "Contructor"

    ''' <summary>
    ''' Contructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "IDisposable"

    ''' <summary>
    ''' Dispose
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The class keeps no fields or connections, so there is nothing to release beyond
        ' skipping finalization.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "IParametrosIntegracaoPPDAO"

    ''' <summary>
    ''' Adicionar os parâmetros para integração de PP
    ''' </summary>
    ''' <param name="parParametro">Parâmetros a serem adicionados</param>
    ''' <returns>True para sucesso</returns>
    Public Function Adicionar(ByVal parParametro As ParametrosIntegracaoPP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.Adicionar

        ' dsCaminho is the only value passed through fugAjustaConsultaSQLComString. The unit
        ' code, version and status are concatenated directly into the command text.
        Return supExecutaSQL("INSERT INTO ParametrosIntegracaoPP " &
                                  "(" &
                                  "cdUnidadeGestora, " &
                                  "dsCaminho, " &
                                  "nrVersao, " &
                                  "idStatus " &
                                  ") " &
                                  "VALUES (" &
                                  parParametro.cdUnidadeGestora & ", " &
                                  fugAjustaConsultaSQLComString(parParametro.dsCaminho) & ", " &
                                  parParametro.nrVersao & ", " &
                                  parParametro.Status &
                                  ")",
                                  512, parDatabaseCPC)

    End Function
    ''' <summary>
    ''' Atualizar os parâmetros para integração de PP
    ''' </summary>
    ''' <param name="parParametro">Instância dos parâmetros a ser atualizado</param>
    ''' <returns>True para sucesso</returns>
    Public Function Atualizar(ByVal parParametro As ParametrosIntegracaoPP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.Atualizar

        ' Only dsCaminho is rewritten. nrVersao and idStatus keep their stored values, so use
        ' Remover and Adicionar to change them.
        Return supExecutaSQL("UPDATE PARAMETROSINTEGRACAOPP " &
                             " SET dsCaminho = " & fugAjustaConsultaSQLComString(parParametro.dsCaminho) &
                             " WHERE " &
                             " cdUnidadeGestora = " & parParametro.cdUnidadeGestora, 512, parDatabaseCPC)

    End Function
    ''' <summary>
    ''' Obter o parâmetro
    ''' </summary>
    ''' <param name="parCdUG">Código de unidade gestora</param>
    ''' <returns>Instância dos parâmetros</returns>
    Public Function Obter(ByVal parCdUG As Int16, parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPP Implements IParametrosIntegracaoPPDAO.Obter
        Dim strSQL As New StringBuilder()

        strSQL.AppendLine("SELECT " &
                          "cdUnidadeGestora, " &
                          "dsCaminho, " &
                          "nrVersao, " &
                          "idStatus " &
                          " FROM PARAMETROSINTEGRACAOPP " &
                          " WHERE cdUnidadeGestora = " & parCdUG)

        ' With no ORDER BY, the database defines no order among rows. If several rows share
        ' the unit code, which one comes first is not fixed.
        Dim lstParametro As List(Of ParametrosIntegracaoPP) = supEnumeraSQL(Of ParametrosIntegracaoPP)(strSQL.ToString, 512, parDatabaseCPC).ToList()

        ' Returns Nothing when the unit has no stored parameters, so callers must check for
        ' it.
        Return lstParametro.FirstOrDefault()

    End Function
    ''' <summary>
    ''' Remover os parâmetros para integração de PP
    ''' </summary>
    ''' <param name="parCdUG">Código de unidade gestora a atualizar</param>
    ''' <returns>True para sucesso</returns>
    Public Function Remover(ByVal parCdUG As Int16, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.Remover

        ' Deletes every row of the unit whatever its status. Use RemoverStatusPendente to drop
        ' only the pending ones.
        Return supExecutaSQL("DELETE FROM PARAMETROSINTEGRACAOPP " &
                             " WHERE cdUnidadeGestora = " & parCdUG, 512, parDatabaseCPC)

    End Function
    ''' <summary>
    ''' Remover os parâmetros para integração de PP que estão com status pendente
    ''' </summary>
    ''' <param name="parCdUG">Código de unidade gestora a atualizar</param>
    ''' <returns>True para sucesso</returns>
    Public Function RemoverStatusPendente(ByVal parCdUG As Int16, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.RemoverStatusPendente

        ' Only rows of this unit whose status is Doc_PENDENTE are deleted. Rows in any other
        ' status stay.
        Return supExecutaSQL("DELETE FROM PARAMETROSINTEGRACAOPP " &
                             String.Format(" WHERE cdUnidadeGestora = {0} AND idStatus = {1} ", parCdUG, EnumPendencia.Doc_PENDENTE),
                             512, parDatabaseCPC)

    End Function
    ''' <summary>
    ''' Obtém os parâmetros de integração de PP
    ''' </summary>
    ''' <param name="parDatabaseCPC">Database de conexão</param>
    ''' <returns>Lista de paramêtros</returns>
    Public Function ObterTodos(parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoPP) Implements IParametrosIntegracaoPPDAO.ObterTodos
        ' No filter is applied, so the result holds one entry per stored row across all units.
        Return supEnumeraSQL(Of ParametrosIntegracaoPP)("SELECT " &
                                                        "cdUnidadeGestora, " &
                                                        " dsCaminho, " &
                                                        "nrVersao, " &
                                                        "idStatus " &
                                                        " FROM PARAMETROSINTEGRACAOPP ",
                                                        512, parDatabaseCPC).ToList()
    End Function

    ''' <summary>
    ''' Atualizar os parâmetros para integração de PP
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">Código de unidade gestora da atualização dos parâmetros</param>
    ''' <param name="parExercicio">Ano do exercício da atualização dos parâmetros</param>
    ''' <param name="parCaminhoCPODBC">Caminho do banco de dados CPODBC da atualização dos parâmetros</param>
    ''' <param name="parDatabasePPODBC">Database de conexão</param>
    ''' <returns>True para sucesso</returns>
    Public Function AtualizarIntegracaoPP(parcdUnidadeGestora As Int16, parExercicio As Int16, parCaminhoCPODBC As String, parDatabasePPODBC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.AtualizarIntegracaoPP

        ' Every step returns False as soon as a query or command fails. True is returned only
        ' when the select and then either the insert or the update have succeeded.
        Dim rst As DAORecordset = Nothing
        Dim strSQL As AutoStringBuilder = ""

        'Verifica se o registro existe na tabela de parametrização
        If Not supConsultaSQL("SELECT dtExercicio " &
                              " FROM ParametrosIntegracaoPPCP" &
                              " WHERE dtExercicio = " & parExercicio.ToString() &
                              "   AND cdUnidadeGestora = " & parcdUnidadeGestora.ToString(), 512, parDatabasePPODBC, rst) Then Return False
        ' EOF means no row exists yet for this year and unit pair, so a new one is inserted;
        ' otherwise the existing row is updated. This keeps at most one row per pair as long
        ' as all writes go through here.
        If rst.EOF Then
            ' A new row always starts with nrVersao 0 and InVerificacaoContaContabil -1. Later
            ' calls take the update branch and never change these two columns.
            If Not supExecutaSQL("INSERT INTO ParametrosIntegracaoPPCP " &
                                   "(" &
                                     "  dtExercicio " &
                                     ", cdUnidadeGestora " &
                                     ", dsCaminho " &
                                     ", nrVersao " &
                                     ", InVerificacaoContaContabil " &
                                   ") " &
                                 "VALUES (" &
                                      parExercicio.ToString() &
                                      ", " & parcdUnidadeGestora.ToString() &
                                      ", " & fugAjustaConsultaSQLComString(parCaminhoCPODBC) &
                                      ", 0 " &
                                      ", -1 " &
                                   ")", 0, parDatabasePPODBC) Then Return False
        Else
            ' Only dsCaminho changes, so the version and the flag set at insert time stay as
            ' they are.
            If Not supExecutaSQL("UPDATE ParametrosIntegracaoPPCP " &
                                     " SET dsCaminho = " & fugAjustaConsultaSQLComString(parCaminhoCPODBC) &
                                     " WHERE dtExercicio = " & parExercicio.ToString() &
                                     "   AND cdUnidadeGestora = " & parcdUnidadeGestora.ToString(), 0, parDatabasePPODBC) Then Return False
        End If
        rst.Close()


        Return True
    End Function

#End Region

End Class
