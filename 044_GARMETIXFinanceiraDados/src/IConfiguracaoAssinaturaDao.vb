' Declares one query listing the assinantes configured for a report code and a management-unit
' code.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IConfiguracaoAssinaturaDao
    Inherits IDisposable

    Function ObterAssinantes(parCodigoRelatorio As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ConfiguracaoAssinaturaAssinante)

End Interface
