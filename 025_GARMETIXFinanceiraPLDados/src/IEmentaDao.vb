' Declares a disposable data-access contract for Dominio.Ementa records: an existence check,
' insert, update and lookups by id, by code, by ufPrefeitura with exercise year, movement date and
' SICOM value, or by legal-basis number and type. Every member receives the DAODatabase it runs
' against.
Imports VBLibrary
Public Interface IEmentaDao
    Inherits IDisposable

    Function ExisteEmenta(cdEmenta As Integer, db As DAODatabase) As Boolean 
    Function Adicionar(ByVal obj As Dominio.Ementa, parDataBasePPA As DAODatabase) As Boolean
    Function ObterPorId(id As Integer, db As DAODatabase) As Dominio.Ementa
    Function Atualizar(ByVal obj As Dominio.Ementa, parDataBasePPA As DAODatabase) As Boolean

    Function ObterEmentaPorCodigo(cdEmenta As Integer, db As DAODatabase) As Dominio.Ementa
    Function ObterModalEmenta(ufPrefeitura As String, anoExercicio As Integer, dataMovimento As Date, sicom As GARMETIX.Financeira.Dominio.enuSICOM, db As DAODatabase) As Dominio.Ementa
    Function ObterModalEmentaFundamentoLegal(nrFundamentoLegal As String, tipoFundamento As Short, anoExercicio As Integer, db As DAODatabase) As Dominio.Ementa

End Interface
