' Reads one settlement and its supporting documents from the Mvto database. Both are located by
' commitment number, sub-commitment sequence, managing unit and movement date.
Imports System
Imports System.Collections.Generic
Imports JALTENOR.CP.Dominio

Public Interface ILiquidacaoWebServiceDAO
    Inherits IDisposable

    Function ObterDadosLiquidacao(ByVal nrEmpenho As String,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal dtMovimento As Date,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As LiquidacaoDTO

    ''' <summary>
    ''' Unlike ObterDadosLiquidacao it takes no dtAnoEmissao, so the documents are found by number,
    ''' sub-commitment sequence, unit and date alone.
    ''' </summary>
    Function ObterDadosDocumentoComprobatorio(ByVal nrEmpenho As String,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal dtMovimento As Date,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of DocumentoComprobatorioDTO)

End Interface
