' Reads and writes integration parameters keyed by exercise year (dtAnoExercicio). It uses two
' stores: the ParametrosIntegracaoLC table and its XML backup on the CPC database, and a
' ParametrosIntegracaoLCCP table on an LC database, which is also passed in by the caller. Every
' write returns supExecutaSQL's Boolean as is instead of throwing, so the caller must check it.
' Both lookups return the first matching row or Nothing. The version number is raised inside SQL
' by IncrementarVersao, while Atualizar overwrites it with whatever nrVersao the object carries.
Imports System.String
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.extDAOQueryDef
Imports SULibrary.modSUSQL


Public Class ParametrosIntegracaoLCDao
    Implements IParametrosIntegracaoLCDAO

    ''' <summary>
    ''' The class holds no fields, so disposing only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IParametrosIntegracaoLCDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Numeric fields are embedded with CStr, and the three text fields (dsCaminho, dsBancoDadosLC,
    ''' HASH) go through fugAjustaConsultaSQLComString. The ID column is not listed, so its value is
    ''' left to the database.
    ''' </summary>
    Public Function Adicionar(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseCPC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCDAO.Adicionar

        Dim vwhereSQL As String

        vwhereSQL = "" & _
                    "INSERT INTO ParametrosIntegracaoLC" & _
                       "("
        vwhereSQL &= _
                    "   cdUnidadeGestora" & _
                    " , idIntegracao" & _
                    " , dsCaminho" & _
                    " , nrVersao" & _
                    " , idLancaReserva" & _
                    " , dtAnoExercicio" & _
                    " , dsBancoDadosLC" & _
                    " , HASH" & _
                    ")" & _
                    " VALUES " & _
                    "("
        vwhereSQL &= _
                    "   " & CStr(parParametro.cdUnidadeGestora) & _
                    " , " & CStr(parParametro.idIntegracao) & _
                    " , " & fugAjustaConsultaSQLComString((parParametro.dsCaminho)) & _
                    " , " & CStr(parParametro.nrVersao) & _
                    " , " & CStr(parParametro.idLancaReserva) & _
                    " , " & CStr(parParametro.dtAnoExercicio) & _
                    " , " & fugAjustaConsultaSQLComString((parParametro.dsBancoDadosLC)) & _
                    " , " & fugAjustaConsultaSQLComString((parParametro.HASH)) & _
                    ")"


        Return supExecutaSQL(vwhereSQL, 512, parDatabaseCPC)
    End Function

    ''' <summary>
    ''' Rewrites all eight data columns of the row whose ID equals parParametro.Id. If the object's
    ''' nrVersao was read before a later IncrementarVersao, that older number replaces the
    ''' incremented one.
    ''' </summary>
    Public Function Atualizar(parParametro As ParametrosIntegracaoLC, parDatabaseCPC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCDAO.Atualizar
        Dim vwhereSQL As String

        vwhereSQL = "" & _
                    "UPDATE ParametrosIntegracaoLC" &
                    " SET " &
                    "   cdUnidadeGestora = " & CStr(parParametro.cdUnidadeGestora) &
                    " , idIntegracao = " & CStr(parParametro.idIntegracao) &
                    " , dsCaminho = " & fugAjustaConsultaSQLComString((parParametro.dsCaminho)) &
                    " , dsBancoDadosLC = " & fugAjustaConsultaSQLComString((parParametro.dsBancoDadosLC)) &
                    " , nrVersao = " & CStr(parParametro.nrVersao) &
                    " , idLancaReserva = " & CStr(parParametro.idLancaReserva) &
                    " , dtAnoExercicio = " & CStr(parParametro.dtAnoExercicio) &
                    " , HASH = " & fugAjustaConsultaSQLComString((parParametro.HASH))

        vwhereSQL &=
                    " WHERE ID = " & CStr(parParametro.Id)

        Return supExecutaSQL(vwhereSQL, 512, parDatabaseCPC)

    End Function

    ''' <summary>
    ''' Looks up by exercise year. The query has no ORDER BY, so when several rows share a year,
    ''' which one FirstOrDefault returns is not fixed; when none match it returns Nothing.
    ''' </summary>
    Public Function Obter(ByVal parExercicio As Short, ByVal parDatabaseCPC As VBLibrary.DAODatabase) As ParametrosIntegracaoLC Implements IParametrosIntegracaoLCDAO.Obter
        Return supEnumeraSQL(Of ParametrosIntegracaoLC)(
            " SELECT * FROM ParametrosIntegracaoLC" &
            " WHERE dtAnoExercicio = " & CStr(parExercicio), 512, parDatabaseCPC).FirstOrDefault
    End Function

    ''' <summary>
    ''' The increment is done by the UPDATE itself, so no prior read is needed. For example,
    ''' nrVersao 4 becomes 5, and every row of that year is raised by one.
    ''' </summary>
    Public Function IncrementarVersao(ByVal parExercicio As Short, ByVal parDatabaseCPC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCDAO.IncrementarVersao
        Dim vwhereSQL As String

        vwhereSQL = "UPDATE ParametrosIntegracaoLC" & _
                    "  SET nrVersao = nrVersao + 1" & _
                    " WHERE dtAnoExercicio = " & CStr(parExercicio)

        Return supExecutaSQL(vwhereSQL, 512, parDatabaseCPC)

    End Function

    ''' <summary>
    ''' The backup row reuses the parameter's Id as its own ID, which is the key AtualizarBackup
    ''' later matches on.
    ''' </summary>
    Public Function AdicionarBackup(parParametro As ParametrosIntegracaoLCBackup, parDatabaseCPC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCDAO.AdicionarBackup
        Dim vwhereSQL As String

        vwhereSQL =
                "INSERT INTO PARAMETROSINTEGRACAOLC_BACKUP" & _
                       "("
        vwhereSQL &= _
                    "   ID" & _
                    " , XML" & _
                    ")" & _
                    " VALUES " & _
                    "("
        vwhereSQL &= _
                    "   " & CStr(parParametro.Id) & _
                    " , " & fugAjustaConsultaSQLComString((parParametro.XML)) & _
                    ")"
        ' The result is returned without throwing, unlike the contract DAO's backup insert.
        Return supExecutaSQL(vwhereSQL, 512, parDatabaseCPC)
    End Function

    Public Function AtualizarBackup(parParametro As ParametrosIntegracaoLCBackup, parDatabaseCPC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCDAO.AtualizarBackup
        Dim vwhereSQL As String

        vwhereSQL = "UPDATE PARAMETROSINTEGRACAOLC_BACKUP" & _
                    " SET " & _
                    "   XML = " & fugAjustaConsultaSQLComString((parParametro.XML))

        vwhereSQL &=
                    " WHERE ID = " & CStr(parParametro.Id)

        Return supExecutaSQL(vwhereSQL, 512, parDatabaseCPC)
    End Function

    ''' <summary>
    ''' Writes to ParametrosIntegracaoLCCP on the LC database and copies only six fields;
    ''' dsBancoDadosLC and HASH are not stored in that table.
    ''' </summary>
    Public Function AdicionarLCCP(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseLC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCDAO.AdicionarLCCP
        Dim vwhereSQL As String
        vwhereSQL =
                    "INSERT INTO ParametrosIntegracaoLCCP (" & _
                    "cdUnidadeGestora, " & _
                    "nrVersao, " & _
                    "idIntegracao, " & _
                    "idLancaReserva, " & _
                    "dtAnoExercicio, " & _
                    "dsCaminho) " & _
                    "VALUES ("
        vwhereSQL &= _
                    CStr(parParametro.cdUnidadeGestora) & ", " & _
                    CStr(parParametro.nrVersao) & ", " & _
                    CStr(parParametro.idIntegracao) & ", " & _
                    CStr(parParametro.idLancaReserva) & ", " & _
                    CStr(parParametro.dtAnoExercicio) & ", " & _
                    fugAjustaConsultaSQLComString((parParametro.dsCaminho)) & _
                    ")"


        Return supExecutaSQL(vwhereSQL, 512, parDatabaseLC)
    End Function

    ''' <summary>
    ''' Keyed by dtAnoExercicio instead of ID, so it changes every LCCP row of that year. nrVersao
    ''' is not among the columns set and keeps its stored value.
    ''' </summary>
    Public Function AtualizarLCCP(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseLC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCDAO.AtualizarLCCP
        Dim vwhereSQL As String
        vwhereSQL =
                    "UPDATE ParametrosIntegracaoLCCP SET " &
                    "idIntegracao = " & CStr(parParametro.idIntegracao) &
                    ", idLancaReserva = " & CStr(parParametro.idLancaReserva) &
                    ", dsCaminho = " & fugAjustaConsultaSQLComString((parParametro.dsCaminho)) &
                    ", cdUnidadeGestora = " & CStr(parParametro.cdUnidadeGestora) &
                    " WHERE dtAnoExercicio = " & CStr(parParametro.dtAnoExercicio)


        Return supExecutaSQL(vwhereSQL, 512, parDatabaseLC)
    End Function

    ''' <summary>
    ''' Mirrors Obter against the LCCP table on the LC database, filling the same
    ''' ParametrosIntegracaoLC type; it returns Nothing when the year has no row.
    ''' </summary>
    Public Function ObterLCCP(ByVal parExercicio As Short, ByVal parDatabaseLC As VBLibrary.DAODatabase) As ParametrosIntegracaoLC Implements IParametrosIntegracaoLCDAO.ObterLCCP
        Return supEnumeraSQL(Of ParametrosIntegracaoLC)(
            "SELECT * FROM ParametrosIntegracaoLCCP" &
            " WHERE dtAnoExercicio = " & CStr(parExercicio), 512, parDatabaseLC).FirstOrDefault
    End Function
End Class
