' Maps municipalities between Municipio objects and the PPAMunicipioIBGE table, storing Codigo in
' cdMunicipioIBGECompleto and CodigoReduzido in cdMunicipioIBGE. Writes turn string properties
' into SQL literals with the ToSqlComString extension and run through supExecutaSQL. Reads go
' through supEnumeraSQL and return either the first match or a list. The two ObterSQLConsulta
' methods only build SELECT text whose aliases match Municipio's property names, for callers that
' run the query themselves.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

Public Class MunicipioDAO
    Implements IMunicipioDAO
    ''' <summary>
    ''' Updates all four data columns of the row with parMunicipio.Id, so whatever each property
    ''' holds replaces the stored value.
    ''' </summary>
    Public Function Atualizar(parMunicipio As Municipio, parDataBasePPA As DAODatabase) As Boolean Implements IMunicipioDAO.Atualizar
        Dim strSQL As String = "UPDATE PPAMunicipioIBGE" &
                               String.Format("  SET cdMunicipioIBGECompleto = {0}", parMunicipio.Codigo) &
                               String.Format("    , cdMunicipioIBGE = {0}", parMunicipio.CodigoReduzido) &
                               String.Format("    , dsNomeMunicipio = {0}", parMunicipio.Nome.ToSqlComString()) &
                               String.Format("    , dsUF = {0}", parMunicipio.UnidadeFederacao.ToSqlComString()) &
                               " WHERE ID = " & parMunicipio.Id

        Return supExecutaSQL(strSQL, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Inserts using the same column mapping as Atualizar; the ID column is not among those listed.
    ''' </summary>
    Public Function Adicionar(parMunicipio As Municipio, parDataBasePPA As DAODatabase) As Boolean Implements IMunicipioDAO.Adicionar
        Dim strSQL As String = "INSERT INTO PPAMunicipioIBGE" &
                               "(" &
                               "   cdMunicipioIBGECompleto" &
                               " , cdMunicipioIBGE" &
                               " , dsNomeMunicipio" &
                               " , dsUF" &
                               ")" &
                               " VALUES " &
                               "(" &
                               $"   {parMunicipio.Codigo}" &
                               $" , {parMunicipio.CodigoReduzido}" &
                               $" , {parMunicipio.Nome.ToSqlComString()}" &
                               $" , {parMunicipio.UnidadeFederacao.ToSqlComString()}" &
                               ")"

        Return supExecutaSQL(strSQL, 512, parDataBasePPA)
    End Function

    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of Municipio) Implements IMunicipioDAO.ObterTodos
        Dim strSQL = " SELECT * FROM PPAMunicipioIBGE"
        Dim objEnumerable = supEnumeraSQL(Of Municipio)(strSQL, 512, parDataBasePPA)
        Return objEnumerable.ToList()
    End Function

    ''' <summary>
    ''' Looks up by surrogate ID and returns the default when no row matches.
    ''' </summary>
    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As Municipio Implements IMunicipioDAO.Obter
        Dim strSQL As String = " SELECT * " &
                               "  FROM PPAMunicipioIBGE" &
                               " WHERE ID = " & parID

        Return supEnumeraSQL(Of Municipio)(strSQL, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' The name must match exactly. A null, empty or blank parUF drops the state filter, so if the
    ''' name exists in several states the database decides which row comes first.
    ''' </summary>
    Public Function Obter(parNomeMunicipio As String, parUF As String, parDataBasePPA As DAODatabase) As Municipio Implements IMunicipioDAO.Obter
        Dim strSQL As String = " SELECT * "
        strSQL &= "  FROM PPAMunicipioIBGE"
        strSQL &= $" WHERE dsNomeMunicipio = {parNomeMunicipio.ToSqlComString()}"

        If Not String.IsNullOrWhiteSpace(parUF) Then
            strSQL &= $" AND dsUF = {parUF.ToSqlComString()}"
        End If

        Return supEnumeraSQL(Of Municipio)(strSQL, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Looks up by the full IBGE code, the same column the Bairro lookups filter on through their
    ''' join.
    ''' </summary>
    Public Function ObterCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As Municipio Implements IMunicipioDAO.ObterCodigo
        Dim strSQL As String = " SELECT * " &
                               "  FROM PPAMunicipioIBGE" &
                               " WHERE cdMunicipioIBGECompleto = " & parCodigo

        Return supEnumeraSQL(Of Municipio)(strSQL, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' With parOrdenaPorNome set to True the rows are ordered by dsNomeMunicipio, otherwise by id.
    ''' </summary>
    Public Function ObterSQLConsulta(parOrdenaPorNome As Boolean) As String Implements IMunicipioDAO.ObterSQLConsulta

        Dim strSql As String = "SELECT " &
                               " ID, cdMunicipioIBGE as CodigoReduzido, cdMunicipioIBGECompleto as Codigo, dsNomeMunicipio as Nome, dsUF as UnidadeFederacao" &
                               " FROM PPAMunicipioIBGE " &
                               " ORDER BY " & If(parOrdenaPorNome, "dsNomeMunicipio", "id")

        Return strSql
    End Function

    ''' <summary>
    ''' Doubles any single quote in parUF and wraps the value in quotes by hand, e.g. SP becomes
    ''' 'SP' and A'B becomes 'A''B'.
    ''' </summary>
    Public Function ObterSQLConsultaPorEstado(parOrdenaPorNome As Boolean, parUF As String) As String Implements IMunicipioDAO.ObterSQLConsultaPorEstado

        Dim strSQL As String = "SELECT " &
                               " ID, cdMunicipioIBGE as CodigoReduzido, cdMunicipioIBGECompleto as Codigo, dsNomeMunicipio as Nome, dsUF as UnidadeFederacao" &
                               " FROM PPAMunicipioIBGE " &
                               " WHERE dsUF = '" & Replace(parUF, "'", "''") & "'" &
                               " ORDER BY " & If(parOrdenaPorNome, "dsNomeMunicipio", "id")

        Return strSQL
    End Function

    Public Sub Dispose() Implements IMunicipioDAO.Dispose
        ' No resources are held, so disposing only suppresses finalization.
        GC.SuppressFinalize(Me)
    End Sub

End Class
