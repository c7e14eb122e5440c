' Data-access contract for reconciliation control entries on the PPA database. Obter and Remover
' key an entry by unit, sequence number and exercise year. The ObterMesmoVinculo lookups drop the
' exercise, take only unit and sequence, and return every match as a collection.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IControleConciliacaoBancariaDao
    Inherits IDisposable

#Region "Métodos"

    Function Adicionar(ByVal parControleConciliacaoBancaria As ControleConciliacaoBancaria, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function Obter(ByVal parCodigoUnidadeGestora As Int16, ByVal parNumeroSequencia As Int32, ByVal parExercicio As Short, ByVal parDataBasePPA As DAODatabase) As ControleConciliacaoBancaria

    Function Remover(ByVal parCodigoUnidadeGestora As Int16, ByVal parNumeroSequencia As Int32, ByVal parExercicio As Short, ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Takes a reconciliation date where the other single lookups take the exercise year.
    ''' </summary>
    Function ObterRegularizacaoTCERJ(ByVal parCodigoUnidadeGestora As Int16, ByVal parNumeroSequencia As Int32, ByVal parDataConciliacao As Date, ByVal parDataBasePPA As DAODatabase) As ControleConciliacaoBancaria

    Function ObterMesmoVinculo(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Int32, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ControleConciliacaoBancaria)

    Function ObterMesmoVinculoRegularizado(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Int32, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ControleConciliacaoBancaria)

    ''' <summary>
    ''' Answers with a String rather than a Boolean, so callers inspect text instead of a flag.
    ''' </summary>
    Function ObterSeExisteCopiaPosterior(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Int32, ByVal parDataBasePPA As DAODatabase) As String
    ''' <summary>
    ''' Takes an extra Boolean beside the exercise year and returns the month as an Int32.
    ''' </summary>
    Function ObterMesConciliado(ByVal parcdUnidadeGestora As Int16, ByVal parNumeroSequencia As Int32, ByVal parExercicio As Integer, ByVal parExercicioPosterior As Boolean, ByVal parDataBasePPA As DAODatabase) As Int32
#End Region

End Interface
