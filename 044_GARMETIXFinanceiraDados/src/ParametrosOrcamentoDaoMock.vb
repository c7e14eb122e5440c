' Returns fixed budget parameters without a database, and accepts movement-date updates without
' keeping them.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class ParametrosOrcamentoDaoMock : Implements IParametrosOrcamentoDao

    ''' <summary>
    ''' The database argument is ignored. Every call yields a new object with the same law numbers
    ''' and dates.
    ''' </summary>
    Public Function Obter(db As DAODatabase) As ParametrosOrcamento Implements IParametrosOrcamentoDao.Obter
        Return New ParametrosOrcamento With {
            .DtLeiAprovacao = #1/1/2018#,
            .DtLeiDiretrizes = #10/23/2017#,
            .NrLeiAprovacao = "1206",
            .NrLeiDiretrizes = "1202"
        }


    End Function

    Public Sub Dispose() Implements IParametrosOrcamentoDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Nothing is stored, so Obter keeps returning its fixed values.
    ''' </summary>
    Public Function AtualizaDataMovimento(pardtMovimento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosOrcamentoDao.AtualizaDataMovimento
        Return True
    End Function
End Class
