' Stores, changes, deletes and reads rows of the ORDEM_CRONOLOGICA_JUSTIFICATIVA table by building
' SQL text and passing it to modSUSQL together with the VBLibrary.DAODatabase the caller supplies.
' Writes go through supExecutaSQL and return its Boolean result, while reads go through
' supEnumeraSQL, which yields Dominio.OrdemCronologicaJustificativa objects. Rows are found by the
' pair CD_UNIDADE_GESTORA and NR_SEQUENCIA_PAGAMENTO, except in Atualizar, which targets the ID
' column. Both reads select ID, so an object loaded here carries the Id that Atualizar needs. The
' class keeps no state, so each call depends only on its arguments and the database passed in.
Imports System.Collections.Generic
Imports SULibrary
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Holds no fields or connection of its own; every method uses the database object handed to it, so
''' the caller decides which database each statement runs against.
''' </summary>
Public Class OrdemCronologicaJustificativaDAO

    Implements IOrdemCronologicaJustificativaDao
#Region "Destrutores"
    ''' <summary>
    ''' Does nothing because the class owns no resources, but it gives Dispose() a single place to
    ''' put cleanup if any is ever held.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
    End Sub

    ' Código adicionado por Visual Basic para implementar corretamente o padrão Descartável.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(ByVal disposing As Boolean).
        Dispose(True)
        ' Tells the garbage collector not to run a finalizer for this instance, since Dispose has
        ' already done all the cleanup there is.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos CRUD"
    ''' <summary>
    ''' Inserts one row built from the entity's properties and returns the Boolean from
    ''' supExecutaSQL. The ID column is not written here. Any exception is passed to
    ''' TratamentoExcecoes.sugRepassaMensagemExcecao, and the method then returns False.
    ''' </summary>
    Public Function Adicionar(parJustificativa As Dominio.OrdemCronologicaJustificativa, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaDao.Adicionar
        Try
            ' The first literal is converted to VBLibrary.AutoStringBuilder so that the following
            ' & operations work on that type, and CStr turns the result back into the SQL text.
            ' Text values first go through fugRetiraCaracteresTexto and then
            ' fugAjustaConsultaSQLComString, dates go through fugAjustaConsultaSQLComDataHora, and
            ' numbers are inserted straight through String.Format. The values must stay in the
            ' same order as the column list above.
            Return modSUSQL.supExecutaSQL(CStr(CType(" INSERT INTO ORDEM_CRONOLOGICA_JUSTIFICATIVA ", VBLibrary.AutoStringBuilder) &
                                          "(" &
                                          "    CD_UNIDADE_GESTORA" &
                                          "  , NR_SEQUENCIA_PAGAMENTO" &
                                          "  , DS_JUSTIFICATIVA" &
                                          "  , NR_ANO_PROCESSO_ADMINISTRATIVO" &
                                          "  , NR_PROCESSO_ADMINISTRATIVO" &
                                          "  , CD_USUARIO" &
                                          "  , DT_CRIACAO" &
                                          "  , DT_ALTERACAO" &
                                          "  , ID_ORDEM_CRONOLOGICA " &
                                          ")" &
                                          " VALUES " &
                                          "(" &
                                          String.Format("   {0}", parJustificativa.CodigoUnidadeGestora) &
                                          String.Format(" , {0}", parJustificativa.NumeroSequenciaPagamento) &
                                          String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(FuncoesGerais.fugRetiraCaracteresTexto(parJustificativa.DescricaoJustificativa))) &
                                          String.Format(" , {0}", parJustificativa.AnoProcessoAdministrativo) &
                                          String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(FuncoesGerais.fugRetiraCaracteresTexto(parJustificativa.NumeroProcessoAdministrativo))) &
                                          String.Format(" , {0}", parJustificativa.CodigoUsuarioJustificativa) &
                                          String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parJustificativa.DataCriacaoJustificativa)) &
                                          String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parJustificativa.DataAlteracaoJustificativa)) &
                                          String.Format(" , {0}", parJustificativa.Id_OrdemCronologicaPagamento) &
                                          ")"), 512, parDataBaseMovto)
        Catch ex As Exception
            ' This call runs before Return False, so the exception is handed to the shared handler
            ' first. The False result is only reached if that handler returns normally.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of the row whose ID matches the entity. CD_UNIDADE_GESTORA,
    ''' NR_SEQUENCIA_PAGAMENTO and DT_CRIACAO are not in the SET list, so they keep the values
    ''' written at insert. There is no Try block here, so exceptions reach the caller instead of
    ''' turning into False as they do in Adicionar.
    ''' </summary>
    Public Function Atualizar(parJustificativa As Dominio.OrdemCronologicaJustificativa, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaDao.Atualizar
        ' The entity is cast to EntidadeBase(Of OrdemCronologicaJustificativa) to read Id for the
        ' WHERE clause. This works only for an object whose Id was filled in, for example one
        ' loaded by ObterPorNumeroSequenciaPagamento.
        Return modSUSQL.supExecutaSQL(CStr(CType("  UPDATE ORDEM_CRONOLOGICA_JUSTIFICATIVA", VBLibrary.AutoStringBuilder) &
                                      String.Format("   SET DS_JUSTIFICATIVA = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(FuncoesGerais.fugRetiraCaracteresTexto(parJustificativa.DescricaoJustificativa))) &
                                      String.Format("     , CD_USUARIO = {0}", parJustificativa.CodigoUsuarioJustificativa) &
                                      String.Format("     , NR_ANO_PROCESSO_ADMINISTRATIVO = {0}", parJustificativa.AnoProcessoAdministrativo) &
                                      String.Format("     , NR_PROCESSO_ADMINISTRATIVO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(FuncoesGerais.fugRetiraCaracteresTexto(parJustificativa.NumeroProcessoAdministrativo))) &
                                      String.Format("     , DT_ALTERACAO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parJustificativa.DataAlteracaoJustificativa)) &
                                      String.Format("     , ID_ORDEM_CRONOLOGICA = {0}", parJustificativa.Id_OrdemCronologicaPagamento) &
                                      String.Format(" WHERE ID = {0}", CType(parJustificativa, EntidadeBase(Of Dominio.OrdemCronologicaJustificativa)).Id)), 512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Deletes every row matching the unit and sequence pair, not just one. For example, 3 and 45
    ''' produce WHERE CD_UNIDADE_GESTORA = 3 AND NR_SEQUENCIA_PAGAMENTO = 45.
    ''' </summary>
    Public Function RemoverPorNumeroSequenciaPagamento(parCodigoUnidadeGestora As Short, parNumeroSequenciaPagamento As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaDao.RemoverPorNumeroSequenciaPagamento
        Return modSUSQL.supExecutaSQL(CStr(CType("  DELETE", VBLibrary.AutoStringBuilder) &
                                      "  FROM ORDEM_CRONOLOGICA_JUSTIFICATIVA" &
                                      String.Format(" WHERE CD_UNIDADE_GESTORA = {0}", parCodigoUnidadeGestora) &
                                      String.Format("   AND NR_SEQUENCIA_PAGAMENTO = {0}", parNumeroSequenciaPagamento)), 512, parDataBaseMovto)
    End Function
#End Region

#Region "Métodos de Obtenção"

    ''' <summary>
    ''' Returns the first mapped row for the unit and sequence pair, or Nothing when none exists.
    ''' There is no ORDER BY, so when several rows match, the database's row order decides which one
    ''' comes back.
    ''' </summary>
    Public Function ObterPorNumeroSequenciaPagamento(parCodigoUnidadeGestora As Short, parNumeroSequenciaPagamento As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Dominio.OrdemCronologicaJustificativa Implements IOrdemCronologicaJustificativaDao.ObterPorNumeroSequenciaPagamento
        ' The column list matches the INSERT columns plus ID, which supEnumeraSQL needs to fill
        ' the entity's Id.
        Return modSUSQL.supEnumeraSQL(Of Dominio.OrdemCronologicaJustificativa)(CStr(CType(" SELECT ", VBLibrary.AutoStringBuilder) &
                                                                                "    CD_UNIDADE_GESTORA" &
                                                                                "  , NR_SEQUENCIA_PAGAMENTO" &
                                                                                "  , DS_JUSTIFICATIVA" &
                                                                                "  , NR_ANO_PROCESSO_ADMINISTRATIVO" &
                                                                                "  , NR_PROCESSO_ADMINISTRATIVO" &
                                                                                "  , CD_USUARIO" &
                                                                                "  , DT_CRIACAO" &
                                                                                "  , DT_ALTERACAO" &
                                                                                "  , ID_ORDEM_CRONOLOGICA" &
                                                                                "  , ID" &
                                                                                "  FROM ORDEM_CRONOLOGICA_JUSTIFICATIVA" &
                                                                                String.Format(" WHERE CD_UNIDADE_GESTORA = {0}", parCodigoUnidadeGestora) &
                                                                                String.Format("   AND NR_SEQUENCIA_PAGAMENTO = {0}", parNumeroSequenciaPagamento)), 512, parDataBaseMovto).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Reads the whole table with no filter and no ordering. ToList materialises the enumeration
    ''' into a new list, which is empty rather than Nothing when the table has no rows.
    ''' </summary>
    Public Function ObterTodasJustificativas(parDataBaseMovto As VBLibrary.DAODatabase) As List(Of Dominio.OrdemCronologicaJustificativa) Implements IOrdemCronologicaJustificativaDao.ObterTodasJustificativas
        Return modSUSQL.supEnumeraSQL(Of Dominio.OrdemCronologicaJustificativa)(CStr(CType(" SELECT ", VBLibrary.AutoStringBuilder) &
                                                                                "    CD_UNIDADE_GESTORA" &
                                                                                "  , NR_SEQUENCIA_PAGAMENTO" &
                                                                                "  , DS_JUSTIFICATIVA" &
                                                                                "  , NR_ANO_PROCESSO_ADMINISTRATIVO" &
                                                                                "  , NR_PROCESSO_ADMINISTRATIVO" &
                                                                                "  , CD_USUARIO" &
                                                                                "  , DT_CRIACAO" &
                                                                                "  , DT_ALTERACAO" &
                                                                                "  , ID_ORDEM_CRONOLOGICA" &
                                                                                "  , ID" &
                                                                                "  FROM ORDEM_CRONOLOGICA_JUSTIFICATIVA"), 512, parDataBaseMovto).ToList()

    End Function

#End Region

End Class
