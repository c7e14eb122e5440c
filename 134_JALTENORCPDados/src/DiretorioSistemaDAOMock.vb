' Returns one DiretorioSistemaDTO built from four literal strings for every call, ignoring all
' three arguments.
Imports JALTENOR.CP.Dados.Interfaces
Imports JALTENOR.CP.Dominio
Imports VBLibrary

Public Class DiretorioSistemaDAOMock
    Implements IDiretorioSistemaDAO

#Region "Destrutores"
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region 'Destrutores

    ''' <summary>
    ''' Never reads parParametros or either database handle, so Nothing is accepted for each.
    ''' </summary>
    Function Obter(ByVal parParametros As ParametroAutenticacaoWebService, ByVal parDataBaseIA As DAODatabase, ByVal parDataBaseMvto As DAODatabase) As DiretorioSistemaDTO Implements IDiretorioSistemaDAO.Obter
        Dim diretorioSistemaDTOInstance As DiretorioSistemaDTO
        diretorioSistemaDTOInstance = New DiretorioSistemaDTO("http://servico-homologacao.example", "29009", "00000000000", "<SENHA>")
        Return diretorioSistemaDTOInstance
    End Function
End Class
