''' <summary>
''' Maps note-to-process links between view models and domain objects and passes them to a DAO that
''' every instance shares, built from the "ado.net" factory when the type is first used. The
''' constructor registers the AutoMapper maps, so an instance must exist before any method maps.
''' Adicionar and Obter map one record each way, while Remover and ExisteNotaProcesso call the DAO
''' directly. Obterlista fills each link with data from the process and suspension services before
''' mapping it.
''' </summary>
Public Class NotaFiscalServicoProcessoServico
    Implements INotaFiscalServicoProcessoServico
    ''' <summary>
    ''' Shared initializers run in declaration order, so provider must stay above factory and
    ''' factory above the DAO field, or GetFactory would receive Nothing.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared NotaFiscalProcesssoDAO As Dados.INotaFiscalServicoProcessoDAO = factory.NotaFiscalServicoProcessoDAO

    Public Sub New()
        AutoMapperConfig.InicializarNotaFiscalServicoProcesso()
    End Sub


    Public Function Adicionar(parNotaProcesso As NotaFiscalServicoProcessoViewModel, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements INotaFiscalServicoProcessoServico.Adicionar
        Dim dmNota As Dominio.NotaFiscalServicoProcesso

        dmNota = AutoMapper.Mapper.Map(Of NotaFiscalServicoProcessoViewModel, Dominio.NotaFiscalServicoProcesso)(parNotaProcesso)
        Return NotaFiscalProcesssoDAO.Adicionar(dmNota, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Only the note id is passed to the DAO; no process id narrows the removal.
    ''' </summary>
    Public Function Remover(parIdNotaFiscal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements INotaFiscalServicoProcessoServico.Remover
        Return NotaFiscalProcesssoDAO.Remover(parIdNotaFiscal, parDataBasePPA)
    End Function

    Public Function Obter(parIdNota As Integer, parNrProcesso As String, parDataBasePPA As VBLibrary.DAODatabase) As NotaFiscalServicoProcessoViewModel Implements INotaFiscalServicoProcessoServico.Obter
        Dim vmNotaProcesso As NotaFiscalServicoProcessoViewModel

        vmNotaProcesso = AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServicoProcesso, NotaFiscalServicoProcessoViewModel)(NotaFiscalProcesssoDAO.Obter(parIdNota, parNrProcesso, parDataBasePPA))
        Return vmNotaProcesso
    End Function

    Public Function ExisteNotaProcesso(parIdNota As Integer, parIdProcesso As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements INotaFiscalServicoProcessoServico.ExisteNotaProcesso
        Return NotaFiscalProcesssoDAO.ExisteNotaProcesso(parIdNota, parIdProcesso, parDataBasePPA)
    End Function

    Public Function Obterlista(parIdNota As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of NotaFiscalServicoProcessoViewModel) Implements INotaFiscalServicoProcessoServico.ObterLista
        Dim lisNotaProcesso As List(Of Dominio.NotaFiscalServicoProcesso) = NotaFiscalProcesssoDAO.ObterLista(parIdNota, parDataBasePPA)
        Dim lisVMNotaProcesso As New List(Of NotaFiscalServicoProcessoViewModel)
        ' Both helper services are created once per call and reused for every link in the loop.
        Dim serProcessoReinf As New ProcessoReinfServico(False)
        Dim vmProcessoReinf As ProcessoReinfViewModel

        Dim serProcessoReinfSuspensao As New ProcessoReinfSuspensaoServico

        ' A link whose process is not found is still added, keeping the NR_PROCESSO, TIPO_PROCESSO
        ' and ID_SUSPENSAO that the DAO returned.
        For Each dmNotaProcesso As Dominio.NotaFiscalServicoProcesso In lisNotaProcesso

            'Obtém dados do processo
            vmProcessoReinf = serProcessoReinf.Obter(dmNotaProcesso.ID_PROCESSO_REINF, parDataBasePPA)

            If vmProcessoReinf IsNot Nothing Then
                dmNotaProcesso.NR_PROCESSO = vmProcessoReinf.NrProcesso
                dmNotaProcesso.TIPO_PROCESSO = vmProcessoReinf.TipoProcesso

                serProcessoReinfSuspensao.ObterUltimoIndSuspensaoValido(dmNotaProcesso.ID_PROCESSO_REINF, parDataBasePPA)
                ' ID_SUSPENSAO receives the latest valid suspension indicator for the link's
                ' process.
                dmNotaProcesso.ID_SUSPENSAO = serProcessoReinfSuspensao.ObterUltimoIndSuspensaoValido(dmNotaProcesso.ID_PROCESSO_REINF, parDataBasePPA)
            End If

            lisVMNotaProcesso.Add(AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServicoProcesso, NotaFiscalServicoProcessoViewModel)(dmNotaProcesso))
        Next

        Return lisVMNotaProcesso
    End Function
End Class
