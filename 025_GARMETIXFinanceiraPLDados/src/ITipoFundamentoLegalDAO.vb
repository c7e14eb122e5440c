' Disposable contract that seeds initial legal-basis types and lists all
' Dominio.TipoFundamentoLegal entries.
Imports VBLibrary

Public Interface ITipoFundamentoLegalDAO
    Inherits System.IDisposable

    Function InsereDadosIniciais(db As DAODatabase) As Boolean
    Function ObterTodos(db As DAODatabase) As ICollection(Of Dominio.TipoFundamentoLegal)

End Interface
