' Stores and queries EXTRATO_BANCARIO headers, each an imported bank statement with its period,
' movement period, closing balance, financial product and an optional ledger account and unit.
' Adicionar inserts a header and then reads back the identity the database generated, returning it
' as the new id. The two period searches share the private builder ObterExtratoBancarioSQL, which
' supplies the SELECT, the user-name join and the product/account filter. Each search then appends
' its own date-overlap clause and ordering. No state is kept between calls.
#Region " Imports "

Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports System.Linq
#End Region

Public Class ExtratoBancarioDao
    Implements IExtratoBancarioDao

#Region " Implementação da interface "


    ''' <summary>
    ''' Empty overridable part of the dispose pattern; subclasses place their own cleanup here.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)

    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)

        ' Prevents a second cleanup through finalization once Dispose has run.
        GC.SuppressFinalize(Me)

    End Sub

    Public Function Obter(parId As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As ExtratoBancario Implements IExtratoBancarioDao.Obter
        ' FirstOrDefault makes the result Nothing when no row has that id.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ExtratoBancario)(
                                                "  SELECT * " &
                                                "   FROM dbo.EXTRATO_BANCARIO  " &
                                                String.Format(" WHERE ID = {0}", parId) _
                                                , 512, parDataBaseMvto).FirstOrDefault()
    End Function

    ''' <summary>
    ''' The text it returns ends inside the WHERE clause and has no ORDER BY. Callers must therefore
    ''' append conditions that start with AND and then their own ordering.
    ''' </summary>
    Private Function ObterExtratoBancarioSQL(parExtratoBancario As ExtratoBancario) As String
        Dim vSQL As AutoStringBuilder
        vSQL = " SELECT EXTRATO_BANCARIO.*"
        vSQL &= ", Usuario.nmUsuarioSistema AS NOME_USUARIO"
        vSQL &= "  FROM dbo.EXTRATO_BANCARIO "
        ' The LEFT JOIN keeps statements whose CD_USUARIO matches no user; their NOME_USUARIO then
        ' comes back null.
        vSQL &= String.Format("  LEFT JOIN DATAVIEW_USUARIO Usuario ON (Usuario.cdUsuario = CD_USUARIO AND LEFT(Usuario.CdUsuarioSistema,1) = {0})", 3)
        ' An always-true condition, so every following filter can begin with AND whichever ones
        ' are present.
        vSQL &= " WHERE 1 = 1"
        vSQL &= String.Format("  AND ID_PRODUTO_FINANCEIRO = {0}", parExtratoBancario.IdProdutoFinanceiro)

        ' The account and unit filters are added only for an account code above zero. With 0, the
        ' search covers all accounts and units of the financial product.
        If parExtratoBancario.CodigoContaContabil > 0 Then

            vSQL &= String.Format("  AND CODIGO_CONTA_CONTABIL = {0}", parExtratoBancario.CodigoContaContabil)
            vSQL &= String.Format("  AND CODIGO_UNIDADE_GESTORA = {0}", parExtratoBancario.CodigoUnidadeGestora)

        End If

        Return vSQL
    End Function
    Public Function ObterExtratoBancario(parExtratoBancario As ExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of ExtratoBancario) Implements IExtratoBancarioDao.ObterExtratoBancario

        ' Keeps statements whose DATA_INICIAL or DATA_FINAL falls inside the requested range, both
        ' ends inclusive. For a range of 10 to 20 March, statements of 1–12, 18–31 and 12–15 March
        ' match. A statement of 1–31 March does not, because neither of its ends lies inside the
        ' range. Results are ordered by import date, oldest first.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ExtratoBancario)(
                ObterExtratoBancarioSQL(parExtratoBancario) &
                String.Format(" AND (( DATA_INICIAL BETWEEN {0}", SQLStringExtensions.toSqlComData(parExtratoBancario.DataInicial)) &
                String.Format("                      AND {0} )", SQLStringExtensions.toSqlComData(parExtratoBancario.DataFinal)) &
                String.Format(" OR ( DATA_FINAL BETWEEN {0} ", SQLStringExtensions.toSqlComData(parExtratoBancario.DataInicial)) &
                String.Format("                    AND {0} ))", SQLStringExtensions.toSqlComData(parExtratoBancario.DataFinal)) &
                "  ORDER BY DATA_IMPORTACAO ASC" _
                , 512, parDataBaseMvto).ToList

    End Function

    ''' <summary>
    ''' Same overlap search as ObterExtratoBancario, but on the movement period: the
    ''' DATA_INICIAL_MOVIMENTACAO and DATA_FINAL_MOVIMENTACAO columns are compared with
    ''' DataInicialMovimentacao and DataFinalMovimentacao.
    ''' </summary>
    Public Function ObterExtratoBancarioPelaDataMovimentacao(parExtratoBancario As ExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of ExtratoBancario) Implements IExtratoBancarioDao.ObterExtratoBancarioPelaDataMovimentacao
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ExtratoBancario)(
                ObterExtratoBancarioSQL(parExtratoBancario) &
                String.Format(" AND (( DATA_INICIAL_MOVIMENTACAO BETWEEN {0}", SQLStringExtensions.toSqlComData(parExtratoBancario.DataInicialMovimentacao)) &
                String.Format("                      AND {0} )", SQLStringExtensions.toSqlComData(parExtratoBancario.DataFinalMovimentacao)) &
                String.Format(" OR ( DATA_FINAL_MOVIMENTACAO BETWEEN {0} ", SQLStringExtensions.toSqlComData(parExtratoBancario.DataInicialMovimentacao)) &
                String.Format("                    AND {0} ))", SQLStringExtensions.toSqlComData(parExtratoBancario.DataFinalMovimentacao)) &
                "  ORDER BY DATA_IMPORTACAO ASC" _
                , 512, parDataBaseMvto).ToList
    End Function

    Public Function Remover(parExtratoBancario As ExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IExtratoBancarioDao.Remover
        ' Deletes by the entity's Id only; the header's movement rows are not touched by this
        ' statement.
        Return SULibrary.modSUSQL.supExecutaSQL("DELETE FROM EXTRATO_BANCARIO " & _
                                                String.Format(" WHERE ID = {0}", parExtratoBancario.Id),
                                                512, parDataBaseMvto)
    End Function

    ''' <summary>
    ''' Returns the new row's identity, or -1 when the insert reports failure. DATA_IMPORTACAO is
    ''' stamped with the current local date and time, not taken from the entity.
    ''' </summary>
    Public Function Adicionar(parExtratoBancario As ExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Integer Implements IExtratoBancarioDao.Adicionar
        Dim vId As Integer
        If Not SULibrary.modSUSQL.supExecutaSQL(
              " INSERT INTO EXTRATO_BANCARIO (" &
                 " DATA_INICIAL" &
                 " , DATA_FINAL" &
                 " , DATA_IMPORTACAO" &
                 " , VALOR_SALDO_FINAL" &
                 " , CD_USUARIO" &
                 " , ID_PRODUTO_FINANCEIRO" &
                 " , DATA_INICIAL_MOVIMENTACAO" &
                 " , DATA_FINAL_MOVIMENTACAO" &
                 " , CODIGO_CONTA_CONTABIL" &
                 " , CODIGO_UNIDADE_GESTORA" &
                 " ) VALUES (" &
                 String.Format("{0},", SQLStringExtensions.toSqlComData(parExtratoBancario.DataInicial)) &
                 String.Format("{0},", SQLStringExtensions.toSqlComData(parExtratoBancario.DataFinal)) &
                 String.Format("{0},", SQLStringExtensions.toSqlComDataHora(Date.Now)) &
                 String.Format("{0},", SQLStringExtensions.toSqlComDecimal(parExtratoBancario.ValorSaldoFinal)) &
                 String.Format("{0},", parExtratoBancario.CodigoUsuario) &
                 String.Format("{0},", parExtratoBancario.IdProdutoFinanceiro) &
                 String.Format("{0},", SQLStringExtensions.toSqlComData(parExtratoBancario.DataInicialMovimentacao)) &
                 String.Format("{0},", SQLStringExtensions.toSqlComData(parExtratoBancario.DataFinalMovimentacao)) &
                 String.Format("{0},", parExtratoBancario.CodigoContaContabil) &
                 String.Format("{0})", parExtratoBancario.CodigoUnidadeGestora),
                512, parDataBaseMvto) Then
            ' Passes the failure message to TratamentoExcecoes before returning -1.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o extrato bancário.")
            Return -1
        End If
        ' @@IDENTITY returns the last identity value generated on this connection. It must
        ' therefore run on the same parDataBaseMvto straight after the INSERT, with "ID" naming
        ' the column to read.
        vId = CInt(SULibrary.modSUSQL.supValorSQL("SELECT @@IDENTITY AS ID",
                                              512,
                                              parDataBaseMvto,
                                              "ID",
                                              -1))
        Return vId
    End Function

#End Region

End Class
