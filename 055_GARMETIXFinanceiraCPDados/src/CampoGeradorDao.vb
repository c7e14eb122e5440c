' Reads and writes rows of the PPACAMPOGERADOR table. Each generator field is identified by its
' code together with an effective date (dtVigencia), so one code can have several dated rows. Each
' data method builds a complete SQL statement as text from the entity's properties. It passes that
' text, with the caller's DAODatabase, to supExecutaSQL for writes or to supEnumeraSQL for reads.
' Strings and dates go through the FormatacaoStrings helpers before being embedded, while numeric
' properties are concatenated as they are. No state is kept between calls.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class CampoGeradorDao
    Implements ICampoGeradorDao, IDisposable


#Region "IDisposable Support"

    ''' <summary>
    ''' Holds nothing to release. It is empty and Overridable, so a derived class can add cleanup
    ''' that the public Dispose will reach.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Goes through the overridable overload first, so any cleanup a derived class adds runs
        ' before finalization is suppressed.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Inserts one dated row and returns the Boolean from supExecutaSQL. The eleven columns and
    ''' eleven values must stay in the same order. Codigo is written first with no leading comma,
    ''' and each later value is prefixed with " , ". Descricao and Alinhamento pass through the
    ''' string helper and dtVigencia through the date helper.
    ''' </summary>
    Public Function Adicionar(parCampo As CampoGerador, parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorDao.Adicionar

        Return supExecutaSQL("INSERT INTO PPACAMPOGERADOR" &
                            " (" _
                            & "    cdCampoGerador" _
                            & "  , dsCampoGerador" _
                            & "  , idCampoGerador" _
                            & "  , nrTamanhoPadraoCampo" _
                            & "  , nrDecimaisCampo" _
                            & "  , idMascaraCampo" _
                            & "  , nrTamanhoMinCampo" _
                            & "  , nrTamanhoMaxCampo" _
                            & "  , dtVigencia" _
                            & "  , idSituacao" _
                            & "  , ALINHAMENTO" _
                            & " )" _
                            & " VALUES " _
                            & " (" _
                            & parCampo.Codigo _
                            & String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCampo.Descricao)) _
                            & String.Format(" , {0}", parCampo.TipoCampoGerador) _
                            & String.Format(" , {0}", parCampo.TamanhoPadrao) _
                            & String.Format(" , {0}", parCampo.NumeroDecimais) _
                            & String.Format(" , {0}", parCampo.TipoMascara) _
                            & String.Format(" , {0}", parCampo.TamanhoMinimo) _
                            & String.Format(" , {0}", parCampo.TamanhoMaximo) _
                            & String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(parCampo.dtVigencia)) _
                            & String.Format(" , {0}", parCampo.idSituacao) _
                            & String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCampo.Alinhamento)) _
                            & " )",
                            512,
                            parDatabasePPA)

    End Function

    ''' <summary>
    ''' Updates the row that matches both Codigo and dtVigencia, so neither key column is changed
    ''' here. A code and date with no row make the statement match nothing.
    ''' </summary>
    Public Function Atualizar(parCampo As CampoGerador, parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorDao.Atualizar
        Return supExecutaSQL("UPDATE PPACAMPOGERADOR" _
                             & " SET " _
                             & String.Format("    dsCampoGerador = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCampo.Descricao)) _
                            & String.Format("  , idCampoGerador = {0}", parCampo.TipoCampoGerador) _
                            & String.Format("  , nrTamanhoPadraoCampo = {0}", parCampo.TamanhoPadrao) _
                            & String.Format("  , nrDecimaisCampo = {0}", parCampo.NumeroDecimais) _
                            & String.Format("  , idMascaraCampo = {0}", parCampo.TipoMascara) _
                            & String.Format("  , nrTamanhoMinCampo = {0}", parCampo.TamanhoMinimo) _
                            & String.Format("  , nrTamanhoMaxCampo = {0}", parCampo.TamanhoMaximo) _
                            & String.Format("  , idSituacao = {0}", parCampo.idSituacao) _
                            & String.Format("  , ALINHAMENTO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCampo.Alinhamento)) _
                             & " WHERE " _
                             & String.Format(" cdCampoGerador = {0}", parCampo.Codigo) _
                             & String.Format(" AND dtVigencia = {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(parCampo.dtVigencia)),
                             512,
                             parDatabasePPA)
    End Function

    ''' <summary>
    ''' Returns the row for an exact code and effective date, or Nothing through FirstOrDefault when
    ''' none exists.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parVigencia As Date, parDatabasePPA As DAODatabase) As CampoGerador Implements ICampoGeradorDao.Obter
        Return supEnumeraSQL(Of CampoGerador)(
            " SELECT * FROM PPACAMPOGERADOR" _
                    & String.Format(" WHERE cdCampoGerador = {0}", parCodigo) _
                    & String.Format("   AND dtVigencia = {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(parVigencia)),
            512,
            parDatabasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Picks the latest version of the code whose dtVigencia is on or before the date
    ''' FugObterUltimoDiaMes gives for December. TOP 1 with ORDER BY dtVigencia DESC keeps only the
    ''' newest qualifying row. For example, take rows dated A earlier than B, both before that
    ''' cutoff, and C after it: B is returned and C is never considered. The result is Nothing when
    ''' the code is absent or all its rows are after the cutoff.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parDatabasePPA As DAODatabase) As CampoGerador Implements ICampoGeradorDao.Obter
        Return supEnumeraSQL(Of CampoGerador)(
            " SELECT TOP 1 * FROM PPACAMPOGERADOR" _
                     & String.Format(" WHERE cdCampoGerador = {0}", parCodigo) _
                     & String.Format("   AND dtVigencia <= {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(FuncoesCalendario.FugObterUltimoDiaMes(Enumeradores.Mes.Dezembro))) _
                     & " ORDER BY dtVigencia DESC",
            512,
            parDatabasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Deletes every dated row of the code, because the filter uses cdCampoGerador alone and
    ''' ignores dtVigencia.
    ''' </summary>
    Public Function Excluir(parCodigo As Integer, parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorDao.Excluir
        Return supExecutaSQL("DELETE FROM PPACAMPOGERADOR" _
                             & String.Format(" WHERE cdCampoGerador = {0}", parCodigo),
                             512,
                             parDatabasePPA)
    End Function

End Class
