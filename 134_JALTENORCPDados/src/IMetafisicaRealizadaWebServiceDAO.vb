' Reads an achieved physical target and a list of physical targets from the PA database, both by
' id and exercicio.
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic

Public Interface IMetafisicaRealizadaWebServiceDAO
    Inherits IDisposable

    Function ObterMetaFisicaRealizada(ByVal id As Integer, ByVal exercicio As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As MetafisicaRealizadaDTO
    Function ObterMetasFisicas(ByVal id As Integer, ByVal exercicio As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaFisicaDTO)

End Interface
