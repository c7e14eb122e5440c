' Serves commitment lists only for a few exact argument combinations and returns Nothing for all
' others. Callers must therefore handle a missing list, not just an empty one. Updates always
' report success and do not change the data that later reads return. Each matching call builds new
' Empenho objects.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary


Partial Public Class EmpenhoDaoMock : Implements IEmpenhoDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Matches only unit 0, year 2020 and the exact string 000100. A caller passing 100 or 0100
    ''' gets Nothing, while a match yields two complementary commitments numbered 999777 and 999778.
    ''' </summary>
    Public Function ObterEmpenhosComplementares(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenhoPrincipal As String, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho) Implements IEmpenhoDAO.ObterEmpenhosComplementares
        Dim _listaEmpenhos As List(Of Empenho) = Nothing

        If parcdUnidadeGestora = 0 AndAlso pardtAnoEmissao = 2020 AndAlso parnrEmpenhoPrincipal = "000100" Then
            _listaEmpenhos = New List(Of Empenho) From {
                New Empenho() With {
                    .nrEmpenho = "999777",
                    .cdUnidadeGestora = 0S,
                    .dtAnoEmissao = 2020S},
                New Empenho() With {
                    .nrEmpenho = "999778",
                    .cdUnidadeGestora = 0S,
                    .dtAnoEmissao = 2020S}
                }
        End If
        Return _listaEmpenhos
    End Function

    ''' <summary>
    ''' Reports success for any arguments; the lists returned by ObterTodosCOVID stay the same
    ''' afterwards.
    ''' </summary>
    Public Function AtualizarCOVID(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parValor As String, parDataBaseMovto As DAODatabase) As Boolean Implements IEmpenhoDAO.AtualizarCOVID
        Return True
    End Function

    ''' <summary>
    ''' Selects by the COVID flag: S yields three commitments flagged S, and N yields two flagged N.
    ''' Any other flag, year or unit list yields Nothing.
    ''' </summary>
    Public Function ObterTodosCOVID(parListaUnidadeGestora As String, pardtAnoEmissao As Integer, parValorCOVID As String, parDataBaseMovto As DAODatabase) As ICollection(Of Empenho) Implements IEmpenhoDAO.ObterTodosCOVID
        Dim _listaEmpenhos As List(Of Empenho) = Nothing

        ' CType converts the unit-list string to Double, so a plain 0 matches. Text that is not a
        ' number throws InvalidCastException, and this happens before the year or flag is checked.
        If CType(parListaUnidadeGestora, Double) = 0 AndAlso pardtAnoEmissao = 2020 AndAlso parValorCOVID = "S" Then
            _listaEmpenhos = New List(Of Empenho) From {
                New Empenho() With {
                    .nrEmpenho = "1111",
                    .cdUnidadeGestora = 0S,
                    .dtAnoEmissao = 2020S,
                    .COVID19 = "S"},
                New Empenho() With {
                    .nrEmpenho = "2222",
                    .cdUnidadeGestora = 0S,
                    .dtAnoEmissao = 2020S,
                    .COVID19 = "S"},
                New Empenho() With {
                    .nrEmpenho = "3333",
                    .cdUnidadeGestora = 0S,
                    .dtAnoEmissao = 2020S,
                    .COVID19 = "S"}
                }
        End If

        ' The two conditions exclude each other through parValorCOVID, so at most one list is
        ' built and this block never replaces the S list.
        If CType(parListaUnidadeGestora, Double) = 0 AndAlso pardtAnoEmissao = 2020 AndAlso parValorCOVID = "N" Then
            _listaEmpenhos = New List(Of Empenho) From {
                New Empenho() With {
                    .nrEmpenho = "222",
                    .cdUnidadeGestora = 0S,
                    .dtAnoEmissao = 2020S,
                    .COVID19 = "N"},
                New Empenho() With {
                    .nrEmpenho = "333",
                    .cdUnidadeGestora = 0S,
                    .dtAnoEmissao = 2020S,
                    .COVID19 = "N"}
                }
        End If

        Return _listaEmpenhos
    End Function
End Class
