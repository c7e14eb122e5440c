' Reads and inserts supplier bank accounts in PPAContaCorrenteFornecedor. Every read is limited to
' the unit held in ParametrosSistema.UGCriacao. ObterPadrao and ObterTodos run their SQL through
' supEnumeraSQL on the caller's DAODatabase and map the rows to ContaCorrenteFornecedor.
' ObterSQLConsulta only returns a matching query text with display aliases, for the caller to run.
' Adicionar writes one row and reports failure by throwing. No state is kept between calls, since
' each method receives its database.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class ContaCorrenteFornecedorDao
    Implements IContaCorrenteFornecedorDao

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Dispose(disposing) is empty, so disposing only suppresses finalization; the class holds
        ' no database between calls.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Returns the supplier's account flagged PADRAO = 'S' in the creation unit, or Nothing when
    ''' none is flagged; if several are flagged, the first row yielded wins because there is no
    ''' ORDER BY.
    ''' </summary>
    Public Function ObterPadrao(parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As ContaCorrenteFornecedor Implements IContaCorrenteFornecedorDao.ObterPadrao
        Dim sql As AutoStringBuilder

        sql = "SELECT *"
        sql &= "   FROM PPAContaCorrenteFornecedor"
        sql &= String.Format(" WHERE cdFornecedor = {0}", parCodigoFornecedor)
        sql &= String.Format("   AND cdUnidadeGestora = {0}", ParametrosSistema.UGCriacao)
        sql &= "    AND PADRAO = 'S'"

        Return supEnumeraSQL(Of ContaCorrenteFornecedor)(sql, 512, parDataBasePPA).FirstOrDefault
    End Function

    Public Function ObterTodos(parCodigoFornecedor As Integer, parCodigoBanco As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaCorrenteFornecedor) Implements IContaCorrenteFornecedorDao.ObterTodos
        Dim sql As AutoStringBuilder

        sql = "SELECT *"
        sql &= "   FROM PPAContaCorrenteFornecedor"
        sql &= String.Format(" WHERE cdFornecedor = {0}", parCodigoFornecedor)
        sql &= String.Format("   AND cdUnidadeGestora = {0}", ParametrosSistema.UGCriacao)
        ' A bank code of zero or less means every bank: 0 lists all of the supplier's accounts,
        ' while 7 lists only those with cdBanco = 7.
        If parCodigoBanco > 0 Then
            sql &= String.Format("   AND cdBanco = {0}", parCodigoBanco)
        End If
        ' 'S' sorts after 'N', so DESC puts the default account first, followed by the others by
        ' bank, agency and number.
        sql &= "  ORDER BY PADRAO DESC, cdBanco, cdAgencia, cdContaCorrente"

        Return supEnumeraSQL(Of ContaCorrenteFornecedor)(sql, 512, parDataBasePPA).ToList
    End Function

    Public Function ObterSQLConsulta(parCodigoFornecedor As Integer, parCodigoBanco As Integer) As String Implements IContaCorrenteFornecedorDao.ObterSQLConsulta
        Dim SQL As AutoStringBuilder

        SQL = "SELECT cdBanco CodigoBanco, cdAgencia CodigoAgencia, dgAgencia DigitoAgencia, cdContaCorrente NumeroContaCorrente, dgContaCorrente DigitoContaCorrente"
        ' PADRAO is relabelled 'Sim'/'Não'. The ORDER BY below still puts the default first,
        ' whether it reads the alias ('Sim' > 'Não') or the raw column ('S' > 'N').
        SQL &= "    , CASE WHEN PADRAO='S' THEN 'Sim' ELSE 'Não' END PADRAO"
        SQL &= "   FROM PPAContaCorrenteFornecedor"
        SQL &= String.Format(" WHERE cdFornecedor = {0}", parCodigoFornecedor)
        SQL &= String.Format("   AND cdUnidadeGestora = {0}", ParametrosSistema.UGCriacao)
        If parCodigoBanco > 0 Then
            SQL &= String.Format("   AND cdBanco = {0}", parCodigoBanco)
        End If
        SQL &= "  ORDER BY PADRAO DESC, cdBanco, cdAgencia, cdContaCorrente"

        Return SQL
    End Function

    ''' <summary>
    ''' Numbers are concatenated as written, text goes through ToSqlComString and the account number
    ''' through ToSqlComDecimal. The unit comes from the entity, not from UGCriacao, so a row saved
    ''' with another unit is not returned by the reads above. A failed supExecutaSQL throws a
    ''' DataException with glbMensagemErroODBC, so a normal return is always True.
    ''' </summary>
    Public Function Adicionar(parContaCorrenteFornecedor As ContaCorrenteFornecedor, parDataBasePA As DAODatabase) As Boolean Implements IContaCorrenteFornecedorDao.Adicionar
        If Not supExecutaSQL("INSERT INTO PPAContaCorrenteFornecedor" &
                    "(" &
                    "   cdUnidadeGestora" &
                    " , cdFornecedor" &
                    " , cdBanco" &
                    " , cdAgencia" &
                    " , dgAgencia" &
                    " , cdContaCorrente" &
                    " , dgContaCorrente" &
                    " , cdTipoContaCorrente" &
                    " , idDepositoIdentificado" &
                    " , cdDepositoIdentificado" &
                    " , PADRAO" &
                    ")" &
                    " VALUES " &
                    "(" &
                    "   " & parContaCorrenteFornecedor.CodigoUnidadeGestora &
                    " , " & parContaCorrenteFornecedor.CodigoFornecedor &
                    " , " & parContaCorrenteFornecedor.CodigoBanco &
                    " , " & parContaCorrenteFornecedor.CodigoAgencia &
                    " , " & parContaCorrenteFornecedor.DigitoAgencia.ToSqlComString &
                    " , " & parContaCorrenteFornecedor.NumeroContaCorrente.ToSqlComDecimal &
                    " , " & parContaCorrenteFornecedor.DigitoContaCorrente.ToSqlComString &
                    " , " & parContaCorrenteFornecedor.TipoContaCorrente &
                    " , " & parContaCorrenteFornecedor.idDepositoIdentificado &
                    " , " & parContaCorrenteFornecedor.CodigoDepositoIdentificado.ToSqlComString &
                    " , " & parContaCorrenteFornecedor.Padrao.ToSqlComString &
                    ")", 512, parDataBasePA) Then Throw New DataException(glbMensagemErroODBC)

        Adicionar = True
    End Function

End Class
