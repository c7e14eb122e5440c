' Reads and writes bairro rows in the PPABairro table. Each method builds its SQL text by
' concatenation and runs it through a library helper (supEnumeraSQL, supValorSQL, supConsultaSQL
' or supExecutaSQL) on the DAODatabase the caller passes in. The class holds no connection or
' state, so each method stands alone and the caller owns the database object. Lookups map rows
' onto Bairro and take the first match, and the writes return the helper's Boolean. The two
' PodeExcluir checks look in other tables for rows that still point at a bairro, so they can be
' called before Excluir.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Public Class BairroDAO
    Implements IBairroDAO

    ''' <summary>
    ''' Looks up by the surrogate ID; FirstOrDefault gives the default value (Nothing for a class)
    ''' when no row matches.
    ''' </summary>
    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As Bairro Implements IBairroDAO.Obter
        Dim sql As String = String.Empty
        sql = " SELECT * " &
              " FROM PPABairro" &
              " WHERE ID = " & parID

        Return supEnumeraSQL(Of Bairro)(sql, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Matches cdBairro across all municipalities with no ORDER BY, so if a code repeats in several
    ''' municipalities the database decides which row comes first.
    ''' </summary>
    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As Bairro Implements IBairroDAO.ObterPorCodigo
        Dim sql As String = String.Empty
        sql = " SELECT * " &
              " FROM PPABairro" &
              " WHERE cdBairro = " & parCodigo

        Return supEnumeraSQL(Of Bairro)(sql, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Narrows the code lookup to one municipality by joining on its ID and filtering on the full
    ''' IBGE code; e.g. parCodigo 7 with parCodigoMunicipio 3550308 matches only bairro 7 of that
    ''' municipality. Selecting PPABairro.* keeps the joined columns out of the mapped row.
    ''' </summary>
    Public Function ObterPorCodigo(parCodigo As Integer, parCodigoMunicipio As Integer, parDataBasePPA As DAODatabase) As Bairro Implements IBairroDAO.ObterPorCodigo
        Dim sql As String = String.Empty

        sql = " SELECT PPABairro.* " &
              "  FROM PPABairro" &
              " INNER JOIN PPAMunicipioIBGE ON (PPABairro.ID_PPAMunicipioIBGE = PPAMunicipioIBGE.ID)" &
              " WHERE PPABairro.cdBairro = " & parCodigo &
              "   AND PPAMunicipioIBGE.cdMunicipioIBGECompleto = " & parCodigoMunicipio

        Return supEnumeraSQL(Of Bairro)(sql, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Unlike the overload above, this filters on the municipality's row ID rather than its IBGE
    ''' code, and the name must match exactly after fugAjustaConsultaSQLComString turns it into an
    ''' SQL literal.
    ''' </summary>
    Public Function ObterPorNome(parIdMunicipio As Integer, parNomeBairro As String, parDataBasePPA As DAODatabase) As Bairro Implements IBairroDAO.ObterPorNome
        Dim sql As String = String.Empty
        sql = " SELECT * " &
              " FROM PPABairro" &
              " WHERE ID_PPAMUNICIPIOIBGE = " & parIdMunicipio &
              "   AND nmBairro = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parNomeBairro)

        Return supEnumeraSQL(Of Bairro)(sql, 512, parDataBasePPA).FirstOrDefault
    End Function

    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of Bairro) Implements IBairroDAO.ObterTodos
        Dim sql As String = " SELECT * " &
                            " FROM PPABairro"
        Dim lista = supEnumeraSQL(Of Bairro)(sql, 512, parDataBasePPA)


        ' ToList materialises the rows into a collection; an empty table gives an empty list.
        Return lista.ToList
    End Function

    Function ObterProximoCodigo(parDataBasePPA As DAODatabase) As Integer Implements IBairroDAO.ObterProximoCodigo
        ' Adds one to the highest code, e.g. a MAX of 41 gives 42; 0 is passed as the fallback for
        ' cdBairro, so when the fallback is used the result is 1.
        Return CInt(supValorSQL("SELECT MAX(cdBairro) cdBairro FROM PPABairro", 512, parDataBasePPA, "cdBairro", 0) + 1)
    End Function

    ''' <summary>
    ''' Only returns SQL text and runs nothing; the aliases Codigo, Nome and ID_MUNICIPIO match the
    ''' Bairro properties that Adicionar and Atualizar read.
    ''' </summary>
    Public Function ObterSQLConsulta(Optional parCodigoMunicipio As Integer = -1) As String Implements IBairroDAO.ObterSQLConsulta
        Dim sql As String = "SELECT b.ID "
        sql &= ", b.cdBairro as Codigo "
        sql &= ", b.nmBairro as Nome "
        sql &= ", b.ID_PPAMUNICIPIOIBGE as ID_MUNICIPIO "

        sql &= " FROM PPABairro b left join PPAMunicipioIBGE m on b.ID_PPAMUNICIPIOIBGE = m.ID "

        ' The default -1 means no filter, while any code of 0 or more limits the rows to that
        ' municipality. Because the filter is on m, rows left unmatched by the LEFT JOIN are then
        ' dropped too.
        If parCodigoMunicipio > -1 Then
            sql &= " WHERE m.cdMunicipioIBGECompleto = " & parCodigoMunicipio
        End If

        sql &= " ORDER BY b.nmBairro "

        Return sql
    End Function

    Public Function Excluir(parID As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IBairroDAO.Excluir
        Dim sql As String = String.Empty

        sql = " DELETE " &
              "  FROM PPABairro " &
              " WHERE ID = " & parID

        ' Deletes by ID without checking references; PodeExcluirAgencia and
        ' PodeExcluirPosicaoLogradouro are the checks for linked rows.
        Return supExecutaSQL(sql, 512, parDataBasePPA)

    End Function

    Public Function Adicionar(parBairro As Bairro, parDataBasePPA As DAODatabase) As Boolean Implements IBairroDAO.Adicionar
        Dim sql As String = String.Empty

        ' An ID_MUNICIPIO of 0 is written as NULL, so a bairro without a municipality has no link
        ' instead of pointing at row 0; the ID column is not among those inserted.
        sql = "INSERT INTO PPABairro " &
              "( cdBairro " &
              ", nmBairro " &
              ", ID_PPAMUNICIPIOIBGE ) " &
              "VALUES " &
              "( " & parBairro.Codigo &
              ", " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBairro.Nome) &
              ", " & If(parBairro.ID_MUNICIPIO = 0, "NULL", parBairro.ID_MUNICIPIO) & " )"
        Return supExecutaSQL(sql, 512, parDataBasePPA)
    End Function

    Public Function Atualizar(parBairro As Bairro, parDataBasePPA As DAODatabase) As Boolean Implements IBairroDAO.Atualizar
        Dim sql As String = String.Empty

        ' Overwrites all three data columns of the row with parBairro.Id and applies the same rule
        ' as Adicionar, where a municipality of 0 becomes NULL.
        sql = "UPDATE PPABairro SET " &
              "  cdBairro = " & parBairro.Codigo &
              ", nmBairro = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBairro.Nome) &
              ", ID_PPAMUNICIPIOIBGE = " & If(parBairro.ID_MUNICIPIO = 0, "NULL", parBairro.ID_MUNICIPIO) &
              " WHERE ID = " & parBairro.Id

        Return supExecutaSQL(sql, 512, parDataBasePPA)
    End Function

    Public Function PodeExcluirAgencia(parID As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IBairroDAO.PodeExcluirAgencia
        Dim sql As String = String.Empty
        sql = "SELECT 1 FROM PPAAgencia WHERE ID_PPABAIRRO = " & parID

        Dim v_rs As DAORecordset = Nothing
        ' When the query itself fails, the answer is True, so a failed check does not block
        ' deletion.
        If Not supConsultaSQL(sql, 512, parDataBasePPA, v_rs) Then Return True

        ' A single linked agency is enough to return False.
        If v_rs.RecordCount > 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function PodeExcluirPosicaoLogradouro(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IBairroDAO.PodeExcluirPosicaoLogradouro
        Dim sql As String = String.Empty
        ' This check keys on the bairro code, not its ID, so callers pass Bairro.Codigo here but
        ' the ID to PodeExcluirAgencia.
        sql = "SELECT 1 FROM PPAPosicaoLogradouro WHERE cdBairro = " & parCodigo

        Dim v_rs As DAORecordset = Nothing
        If Not supConsultaSQL(sql, 512, parDataBasePPA, v_rs) Then Return True

        If v_rs.RecordCount > 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub Dispose() Implements IBairroDAO.Dispose
        ' No resources are held, so disposing only suppresses finalization.
        GC.SuppressFinalize(Me)
    End Sub

End Class
