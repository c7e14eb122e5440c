' A disposable contract for UnidadeGestora. Single units come by code, by where clause, or by
' exercise and institution type; collections come as centralized, active or vigente units. It also
' checks open periods and blocked months and expands a group into a list string.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IUnidadeGestoraDao
	Inherits IDisposable


	''' <summary>
	''' Both optional flags default to False, so a two-argument call passes False for
	''' baseCentralizada and parMostrarUgGrupConsolidadas.
	''' </summary>
	Function Obter(ByVal cdUnidadeGestora As Integer, db As DAODatabase, Optional ByVal baseCentralizada As Boolean = False, Optional ByVal parMostrarUgGrupConsolidadas As Boolean = False) As UnidadeGestora
   Function ObterModalUG(ByVal sqlWhere As String, db As DAODatabase) As UnidadeGestora
   ''' <summary>
   ''' tipoInstituicao is nullable, so Nothing may be passed for it.
   ''' </summary>
   Function ObterPorExercicioETipoInstituicao(prefixoSqlNovo As String, exercicio As Integer, tipoInstituicao? As TipoInstituicaoEnum, db As DAODatabase) As UnidadeGestora
   ''' <summary>
   ''' dataVigencia is a String, not a Date.
   ''' </summary>
   Function ObterPorCodigoEVigencia(ByVal cdUnidadeGestora As Integer, ByVal dataVigencia As String, db As DAODatabase) As ICollection(Of UnidadeGestora)
   Function ObterTodasUGCentralizadas(ByVal tipoInstituicao As TipoInstituicaoEnum, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of UnidadeGestora)
   Function ObterTodasAtivas(ByVal db As DAODatabase) As ICollection(Of UnidadeGestora)
   ''' <summary>
   ''' The units come in as one String list but go back as Short codes.
   ''' </summary>
   Function ObterUgsComPeriodoAberto(ByVal listaUgs As String, ByVal mesFinal As Short, ByVal db As DAODatabase) As ICollection(Of Short)
   Function ObterMesBloqueadoPorUG(ByVal cdUnidadeGestora As Integer, ByVal dataMesMovimento As Short, ByVal db As DAODatabase) As Short
   Function ExisteListaUg(ByVal cdUnidadeGestora As Integer, db As DAODatabase) As Boolean
   ''' <summary>
   ''' Returns the group's units as a single String, the same form that list parameters such as
   ''' listaUgs take.
   ''' </summary>
   Function ObterListaUGsGrupo(ByVal parGrupoUnidadeGestora As Integer, ByVal parDataBaseMovto As DAODatabase) As String

   Function ObterSQLConsultaUG(ByVal parWhere As String) As String
 End Interface
