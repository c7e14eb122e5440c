' Returns a new ComplementoFonte for any requested id, copying parID into both Id and
' cdComplemento and adding a fixed description. For example, Obter(3) gives Id 3 and cdComplemento
' 3. Dispose only suppresses finalization.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Partial Public Class ComplementoFonteDaoMock : Implements IComplementoFonteDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As ComplementoFonte Implements IComplementoFonteDAO.Obter
        Dim complemento As New ComplementoFonte()
        complemento.Id = parID
        complemento.cdComplemento = parID
        complemento.Descricao = "Descrição Complemento"

        Return complemento
    End Function
End Class
