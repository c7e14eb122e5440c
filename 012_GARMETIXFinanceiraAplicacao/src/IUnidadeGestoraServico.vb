' Declares a disposable service over management units (UG) that looks them up by code, validity,
' year and institution type. It lists active or centralized units and builds unit lists as
' Strings. It also checks whether a month is blocked for a unit. Several members take caller-built
' filter text.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Public Interface IUnidadeGestoraServico
    Inherits IDisposable

    ''' <summary>
    ''' Both optional flags default to False, so a two-argument call asks for neither centralized
    ''' base nor grouped consolidated units.
    ''' </summary>
    Function Obter(ByVal cdUnidadeGestora As Integer, ByVal db As DAODatabase, Optional ByVal baseCentralizada As Boolean = False, Optional parMostrarUgGrupConsolidadas As Boolean = False) As UnidadeGestoraViewModel
    Function ObterModalUG(ByVal sqlWhere As String, ByVal db As VBLibrary.DAODatabase) As UnidadeGestoraViewModel
    ''' <summary>
    ''' tipoInstituicao is nullable here, so Nothing can be passed, whereas
    ''' ObterTodasUGCentralizadas requires a value.
    ''' </summary>
    Function ObterPorExercicioETipoInstituicao(ByVal prefixoSqlNovo As String, ByVal exercicio As Integer, ByVal tipoInstituicao As TipoInstituicaoEnum?, ByVal db As DAODatabase) As UnidadeGestoraViewModel
    ''' <summary>
    ''' The validity date is passed as a String, not a Date, so its format is up to the caller.
    ''' </summary>
    Function ObterPorCodigoEVigencia(ByVal cdUnidadeGestora As Integer, ByVal dataVigencia As String, ByVal db As VBLibrary.DAODatabase) As ICollection(Of UnidadeGestoraViewModel)
    Function ObterTodasAtivas(ByVal db As DAODatabase) As ICollection(Of UnidadeGestoraViewModel)
    Function ObterTodasUGCentralizadas(ByVal tipoInstituicao As TipoInstituicaoEnum, ByVal s As DAODatabase) As ICollection(Of UnidadeGestoraViewModel)
    ''' <summary>
    ''' Takes the unit list as a String and returns the matching codes as Shorts.
    ''' </summary>
    Function ObterUgsComPeriodoAberto(ByVal listaUgs As String, ByVal mesFinal As Short, ByVal db As DAODatabase) As ICollection(Of Short)

    ''' <summary>
    ''' When omitted, dataMovimento is #12/30/1899# and mensagem starts as the literal "#NULL#".
    ''' Since mensagem is Optional ByRef, omitting it means any message is written to a temporary
    ''' that the caller cannot read.
    ''' </summary>
    Function VerificarMesBloqueadoPorUG(ByVal cdUnidadeGestora As Integer,
                                            ByVal dataMesMovimento As Short,
                                            ByVal db As DAODatabase,
                                            Optional ByVal dataMovimento As Date = #12/30/1899#,
                                            Optional ByVal mostraMensagem As Boolean = True,
                                            Optional ByRef mensagem As String = "#NULL#") As Boolean
    Function ExisteListaUg(ByVal cdUnidadeGestora As Integer, ByVal db As DAODatabase) As Boolean
    Function ObterListaTodasUGsAtivas(ByVal db As DAODatabase) As String
    Function ObterListaTodasUGsAtivasSemAutonoma(parDatabaseMovto As DAODatabase) As String
    Function ObterUGPrefeitura(ByVal db As DAODatabase) As UnidadeGestoraViewModel
    Function ObterListaUGsGrupo(ByVal parGrupoUnidadeGestora As Integer, parDataBaseMovto As DAODatabase) As String
    Function ConsultarUG(ByVal parWhere As String, ByVal parDataBasePPA As DAODatabase) As UnidadeGestoraViewModel
End Interface
