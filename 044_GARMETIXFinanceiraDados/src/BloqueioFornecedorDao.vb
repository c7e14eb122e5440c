' Persists and reads supplier block records in the BLOQUEIO_FORNECEDOR table by composing SQL text
' and handing it to the shared supExecutaSQL and supEnumeraSQL helpers with the caller's database.
' Adicionar writes a complete record, covering both the block and unblock fields. Atualizar later
' changes only the status and unblock fields of an existing row, identified by its ID.
' ObterTodosPorFornecedor returns a supplier's full block history for one management unit.
Imports System.Text
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class BloqueioFornecedorDao
    Implements IBloqueioFornecedorDao

    ''' <summary>
    ''' Follows the standard dispose pattern, calling the overridable Dispose(True) and then
    ''' suppressing finalization.
    ''' </summary>
    Public Sub Dispose() Implements IBloqueioFornecedorDao.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Has no body, so disposing releases nothing. Subclasses can override it to free their own
    ''' resources.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Every value is embedded directly into the SQL text. Strings and dates pass through the
    ''' FormatacaoStrings helpers so that they come out as SQL literals. Status is cast to Int32 so
    ''' that its numeric value is written. The Boolean result is whatever supExecutaSQL returns.
    ''' </summary>
    Public Function Adicionar(parBloqueio As Dominio.BloqueioFornecedor, parDataBasePA As DAODatabase) As Boolean Implements IBloqueioFornecedorDao.Adicionar
        Return supExecutaSQL(
                New StringBuilder() _
                    .Append(" INSERT INTO BLOQUEIO_FORNECEDOR ") _
                    .Append("(") _
                    .Append("    CD_UNIDADE_GESTORA") _
                    .Append("  , CD_FORNECEDOR") _
                    .Append("  , STATUS") _
                    .Append("  , DESCRICAO_BLOQUEIO") _
                    .Append("  , DESCRICAO_DESBLOQUEIO") _
                    .Append("  , CD_USUARIO_BLOQUEIO") _
                    .Append("  , CD_USUARIO_DESBLOQUEIO") _
                    .Append("  , DT_BLOQUEIO") _
                    .Append("  , DT_DESBLOQUEIO") _
                    .Append(")") _
                    .Append(" VALUES ") _
                    .Append("(") _
                    .AppendFormat("   {0}", parBloqueio.CodigoUnidadeGestora) _
                    .AppendFormat(" , {0}", parBloqueio.CodigoFornecedor) _
                    .AppendFormat(" , {0}", CType(parBloqueio.Status, Int32)) _
                    .AppendFormat(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parBloqueio.DescricaoBloqueio)) _
                    .AppendFormat(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parBloqueio.DescricaoDesbloqueio)) _
                    .AppendFormat(" , {0}", parBloqueio.CodigoUsuarioBloqueio) _
                    .AppendFormat(" , {0}", parBloqueio.CodigoUsuarioDesbloqueio) _
                    .AppendFormat(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parBloqueio.DataBloqueio)) _
                    .AppendFormat(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parBloqueio.DataDesbloqueio)) _
                    .Append(")") _
                    .ToString _
                , 512, parDataBasePA)
    End Function
    ''' <summary>
    ''' Leaves the unit, supplier, block description, block user and block date untouched. Only the
    ''' status and the unblock data are rewritten, for the single row whose ID matches
    ''' parBloqueio.Id.
    ''' </summary>
    Public Function Atualizar(parBloqueio As Dominio.BloqueioFornecedor, parDataBasePA As DAODatabase) As Boolean Implements IBloqueioFornecedorDao.Atualizar
        Return supExecutaSQL(
                New StringBuilder() _
                    .Append("  UPDATE BLOQUEIO_FORNECEDOR") _
                    .AppendFormat("   SET STATUS = {0}", CType(parBloqueio.Status, Int32)) _
                    .AppendFormat("     , CD_USUARIO_DESBLOQUEIO = {0}", parBloqueio.CodigoUsuarioDesbloqueio) _
                    .AppendFormat("     , DT_DESBLOQUEIO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parBloqueio.DataDesbloqueio)) _
                    .AppendFormat("     , DESCRICAO_DESBLOQUEIO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parBloqueio.DescricaoDesbloqueio)) _
                    .AppendFormat(" WHERE ID = {0}", parBloqueio.Id) _
                    .ToString _
                , 512, parDataBasePA)
    End Function
    ''' <summary>
    ''' Filters by both unit and supplier and sorts by ID ascending. ToList materialises the rows
    ''' before returning, and no matches yields an empty collection.
    ''' </summary>
    Public Function ObterTodosPorFornecedor(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePA As DAODatabase) As ICollection(Of Dominio.BloqueioFornecedor) Implements IBloqueioFornecedorDao.ObterTodosPorFornecedor
        Dim strSQL = New StringBuilder() _
                        .Append(" SELECT *") _
                        .Append("   FROM BLOQUEIO_FORNECEDOR") _
                        .AppendFormat(" WHERE CD_UNIDADE_GESTORA = {0}", parCodigoUnidadeGestora) _
                        .AppendFormat("   AND CD_FORNECEDOR = {0}", parCodigoFornecedor) _
                        .Append(" ORDER BY ID") _
                        .ToString

        Return supEnumeraSQL(Of Dominio.BloqueioFornecedor)(strSQL, 512, parDataBasePA).ToList
    End Function

End Class
