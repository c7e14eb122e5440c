' Reads one commitment and its item lines from the Mvto database; both calls identify the
' commitment by nrEmpenho, dtAnoEmissao and cdunidadeGestora.
Imports System
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic

Public Interface IEmpenhoWebServiceDAO
    Inherits IDisposable

    Function ObterDadosEmpenho(ByVal nrEmpenho As String,
                               ByVal dtAnoEmissao As Integer,
                               ByVal cdunidadeGestora As Integer,
                               ByVal parDataBaseMvto As VBLibrary.DAODatabase) As EmpenhoDTO

    ''' <summary>
    ''' Takes the same three-part key as ObterDadosEmpenho, so the header and the items come from
    ''' matching calls.
    ''' </summary>
    Function ObterDadosItensEmpenho(ByVal nrEmpenho As String,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO)

End Interface
