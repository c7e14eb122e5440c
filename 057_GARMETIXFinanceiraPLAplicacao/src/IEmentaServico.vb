' Declares a disposable contract over EmentaViewModel: an existence check, lookups by id and by
' code, add and update that report success as Boolean, and two modal lookups.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IEmentaServico
    Inherits IDisposable

    Function ExisteEmenta(cdEmenta As Integer, db As DAODatabase) As Boolean
    Function ObterPorId(id As Integer, db As DAODatabase) As EmentaViewModel
    Function ObterPorCodigo(codigo As Integer, db As DAODatabase) As EmentaViewModel
    Function Adicionar(ementaViewModel As EmentaViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(ementaViewModel As EmentaViewModel, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Keyed by UF, exercise year, movement date and an enuSICOM value instead of an ementa code.
    ''' </summary>
    Function ObterModalEmenta(ufPrefeitura As String, anoExercicio As Integer, dataMovimento As DateTime, sicom As enuSICOM, db As DAODatabase) As EmentaViewModel
    Function ObterModalEmentaFundamentoLegal(nrFundamentoLegal As String, tipoFundamento As Short, anoExercicio As Integer, db As DAODatabase) As EmentaViewModel

End Interface
