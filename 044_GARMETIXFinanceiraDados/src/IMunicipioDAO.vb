' A disposable contract to insert and update Municipio records, look them up by ID, by name plus
' UF or by code, list them all, and build consultation SQL.
Option Explicit On
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IMunicipioDAO
Inherits IDisposable

Function Atualizar(ByVal parMunicipio As Municipio, ByVal parDataBasePPA As DAODatabase) As Boolean
Function Adicionar(ByVal parMunicipio As Municipio, ByVal parDataBasePPA As DAODatabase) As Boolean
  Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As Municipio
  ''' <summary>
  ''' Overload of Obter keyed on the name and UF pair instead of the numeric ID.
  ''' </summary>
  Function Obter(ByVal parNomeMunicipio As String, ByVal parUF As String, ByVal parDataBasePPA As DAODatabase) As Municipio
  Function ObterCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As Municipio
  Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of Municipio)
  ''' <summary>
  ''' Both SQL builders take no DAODatabase and return only a String; the second adds a UF argument.
  ''' </summary>
  Function ObterSQLConsulta(ByVal parOrdenaPorNome As Boolean) As String
  Function ObterSQLConsultaPorEstado(ByVal parOrdenaPorNome As Boolean, parUF As String) As String
End Interface
