' Declares a single lookup returning a CodigoExclusao from four Short codes on a given
' DAODatabase.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary

Public Interface ICodigoExclusaoDAO
    Inherits IDisposable

    Function ObterPorCodigo(cdControleExclusao As Short, unidadeGestora As Short, cdUgCriacao As Short, tipoInstituicao As Short, db As VBLibrary.DAODatabase) As CodigoExclusao

End Interface
