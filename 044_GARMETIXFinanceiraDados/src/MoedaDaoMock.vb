Imports VBLibrary

Public Class MoedaDaoMock
    Implements IMoedaDao

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Nothing to release; the call has no effect beyond SuppressFinalize.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Adiciona uma Moeda
    ''' </summary>
    ''' <param name="parNome">Nome da Moeda</param>
    ''' <param name="parSimbolo">Símbolo da Moeda</param>
    ''' <param name="parUtilizaCotacao">Utiliza Cotação</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(parNome As String, parSimbolo As String, parUtilizaCotacao As String, parDataBasePPA As DAODatabase) As Boolean Implements IMoedaDao.Adicionar
        ' Success regardless of name, symbol or flag. Nothing is stored, so ObterTodas still
        ' returns only the two sample currencies.
        Return True
    End Function

    ''' <summary>
    ''' Obtém moeda por identificador
    ''' </summary>
    ''' <param name="parCodigo">Identificador</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Moeda</returns>
    Public Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As Dominio.Moeda Implements IMoedaDao.Obter
        ' Ignores parCodigo and always returns Id 1.
        Return New Dominio.Moeda() With {.Id = 1, .Nome = "Euro", .Simbolo = "EUR"}
    End Function

    ''' <summary>
    ''' Obtém moedas cadastradas
    ''' </summary>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>ICollection de Moeda</returns>
    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of Dominio.Moeda) Implements IMoedaDao.ObterTodas
        Dim resultado As List(Of Dominio.Moeda) = New List(Of Dominio.Moeda)
        resultado.Add(New Dominio.Moeda() With {.Id = 1, .Nome = "Euro", .Simbolo = "EUR"})
        ' Both entries share Nome and Simbolo and differ only in Id, so anything keyed on name
        ' or symbol sees a duplicate.
        resultado.Add(New Dominio.Moeda() With {.Id = 2, .Nome = "Euro", .Simbolo = "EUR"})
        Return resultado
    End Function

    ''' <summary>
    ''' Retorna a instrução SQL de consulta
    ''' </summary>
    ''' <returns>A instrução SQL de consulta</returns>
    Public Function ObterConsultaSql() As String Implements IMoedaDao.ObterConsultaSql
        ' Query text that this mock only returns and never runs. LIKE 'S' has no wildcard, so
        ' it acts as an equality test on S. The line breaks and indentation are part of the
        ' string and count as whitespace to SQL.
        Return "SELECT ID 
                       ,NOME
                       ,SIMBOLO 
                FROM MOEDA 
                WHERE
                UTILIZA_COTACAO Like 'S'
                ORDER BY ID"
    End Function
End Class
