' Supplies movement parameters from fixed values in place of a database read.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class ParametrosMovimentoDaoMock : Implements IParametrosMovimentoDao

    ''' <summary>
    ''' Empty override point for releasing resources. Dispose() calls it with True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub


    Public Sub Dispose() Implements IParametrosMovimentoDao.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' A new object is built on each call with DataMovimento taken from Now, so it tracks the
    ''' clock, not any date passed to AtualizaDataMovimento.
    ''' </summary>
    Public Function Obter(parDataBaseMovto As DAODatabase) As ParametrosMovimento Implements IParametrosMovimentoDao.Obter
        Dim paramMov As New ParametrosMovimento With {
            .nrSerie = "09852033029",
            .nrVersaoSistema = "5200100",
            .ControleOCP = ControleOCP.Permitir,
            .PermiteContratoZerado = SimNao.Nao,
            .DataMovimento = Now,
            .BloqueiaInversaoSaldoContrato = SimNao.Sim,
            .idPlanoContasAudesp = 2
        }

        Return paramMov


    End Function


    ''' <summary>
    ''' Reports success without storing the date.
    ''' </summary>
    Public Function AtualizaDataMovimento(pardtMovimento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosMovimentoDao.AtualizaDataMovimento
        Return True
    End Function

End Class
