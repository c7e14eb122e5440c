' Service layer for the nature mapping that forwards each call unchanged to a single
' DeParaNaturezaDao. The constructor creates that DAO and Dispose releases it.
Imports VBLibrary

Public Class DeParaNaturezaServico
    Implements IDeParaNaturezasServico


    ''' <summary>
    ''' Created once in New and shared by every method, so it is never Nothing after construction.
    ''' </summary>
    Private glfDeParaAnoDAO As DeParaNaturezaDao
    ''' <summary>
    ''' The DAO is released first, then finalization of this object is suppressed.
    ''' </summary>
    Public Sub Dispose() Implements IDeParaNaturezasServico.Dispose
        glfDeParaAnoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
    Public Function InserirDeParaAno(ByVal parDataBaseCPE As VBLibrary.DAODatabase, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IDeParaNaturezasServico.InserirDeParaAno

        Return glfDeParaAnoDAO.InserirDeParaAno(parDataBaseCPE, parDataBasePPA)

    End Function
    Public Function VerificaUsoDePara(ByVal parUF As String) As Boolean Implements IDeParaNaturezasServico.VerificaUsoDePara
        Return glfDeParaAnoDAO.VerificaUsoDePara(parUF)
    End Function

    Public Function BuscaDeParaAno(ByVal parDatabaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of DeParaNaturezaDTO) Implements IDeParaNaturezasServico.BuscaDeParaAno
        Return glfDeParaAnoDAO.BuscaDeParaAno(parDatabaseMovto)
    End Function

    Public Function DeletarDeParaAno(ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements IDeParaNaturezasServico.DeletarDeParaAno
        Return glfDeParaAnoDAO.DeletarDeParaAno(parDatabaseMovto)
    End Function


    Public Sub New()
        glfDeParaAnoDAO = New DeParaNaturezaDao
    End Sub

End Class
