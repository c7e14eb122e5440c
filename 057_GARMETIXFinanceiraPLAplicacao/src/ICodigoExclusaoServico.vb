' Declares a disposable lookup of one CodigoExclusaoViewModel by four Short codes and a database.
Imports VBLibrary

Public Interface ICodigoExclusaoServico
    Inherits IDisposable
    Function ObterPorCodigo(cdControleExclusao As Short, unidadeGestora As Short, cdUgCriacao As Short, tipoInstituicao As Short, db As DAODatabase) As CodigoExclusaoViewModel
End Interface
