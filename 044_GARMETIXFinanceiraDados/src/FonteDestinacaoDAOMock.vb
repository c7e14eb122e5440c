' Resolves only ids 574 and 341 to a FonteDestinacao that carries a fixed code string, with no
' other property set. Every other id yields Nothing, which callers must treat as not found.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class FonteDestinacaoDAOMock : Implements IFonteDestinacaoDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function ObterPorID(parID As Integer, parDataBasePA As DAODatabase) As FonteDestinacao Implements IFonteDestinacaoDAO.ObterPorID

        If parID = 574 Then
            Return New FonteDestinacao() With {
            .Codigo = "1019.09.02.06.20"
            }

        ElseIf parID = 341 Then
            Return New FonteDestinacao() With {
            .Codigo = "1000.01.01.01.01"
            }
        Else
            Return Nothing
        End If

    End Function

End Class
