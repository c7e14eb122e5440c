' Reads a sub-commitment and its item lines from the Mvto database.
Imports System
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic

Public Interface ISubEmpenhoWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' The header is keyed by nrSequencia and cdunidadeGestora.
    ''' </summary>
    Function ObterDadosSubempenho(ByVal nrSequencia As Long,
                             ByVal cdunidadeGestora As Integer,
                             ByVal parDataBaseMvto As VBLibrary.DAODatabase) As SubEmpenhoDTO

    ''' <summary>
    ''' Items use a different key than the header: commitment number, sub-commitment sequence, year
    ''' and unit. They come back as ItemEmpenhoDTO.
    ''' </summary>
    Function ObterDadosItensSubempenho(ByVal nrEmpenho As String,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO)


End Interface
