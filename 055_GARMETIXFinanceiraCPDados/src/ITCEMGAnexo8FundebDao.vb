' Declares a disposable interface with no members, so a holder can only call Dispose on it.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface ITCEMGAnexo8FundebDAO
    Inherits IDisposable


End Interface
