' Supplies fixed fiscal-management data through IGestaoFiscalWebServiceDAO without calling any
' service or database. Every method ignores parAnoBimestre and parDataBasePPA and builds new
' objects on each call, so results never depend on input and callers may change them freely. No
' state is shared between methods, and Dispose has nothing to release.
Imports VBLibrary
Imports JALTENOR.CP.Dominio
Imports Newtonsoft.Json

Public Class GestaoFiscalWebServiceDAOMock
    Implements IGestaoFiscalWebServiceDAO

    Public Sub Dispose() Implements IGestaoFiscalWebServiceDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns ANO 2022 and BIMESTRE 12 whatever period is asked for.
    ''' </summary>
    Public Function ObterDadosGestaoFiscal(parAnoBimestre As String, parDataBasePPA As DAODatabase) As GestaoFiscalDTO Implements IGestaoFiscalWebServiceDAO.ObterDadosGestaoFiscal

        Dim gestaoFiscal As GestaoFiscalDTO = New GestaoFiscalDTO()

        gestaoFiscal.ANO = 2022
        gestaoFiscal.BIMESTRE = 12
        Return gestaoFiscal
    End Function

    ''' <summary>
    ''' Returns a one-element list; the component value is given as the string "1009.78", not as a
    ''' number.
    ''' </summary>
    Public Function ObterDadosComponenteFiscal(parAnoBimestre As String, parDataBasePPA As DAODatabase) As List(Of ComponenteFiscalDTO) Implements IGestaoFiscalWebServiceDAO.ObterDadosComponenteFiscal

        Dim listaDados As List(Of ComponenteFiscalDTO) = New List(Of ComponenteFiscalDTO)
        Dim componenteFiscal As ComponenteFiscalDTO = New ComponenteFiscalDTO()

        componenteFiscal.CODIGO_COMPONENTE = 12
        componenteFiscal.VALOR_COMPONENTE = "1009.78"

        listaDados.Add(componenteFiscal)

        Return listaDados
    End Function

    ''' <summary>
    ''' Returns one publication record with fixed report type 1, media type 9, date "2020-01-01" and
    ''' URL.
    ''' </summary>
    Public Function ObterDadosPublicidade(parAnoBimestre As String, parDataBasePPA As DAODatabase) As List(Of PublicidadeRelatorioFiscalDTO) Implements IGestaoFiscalWebServiceDAO.ObterDadosPublicidade

        Dim listaDados As List(Of PublicidadeRelatorioFiscalDTO) = New List(Of PublicidadeRelatorioFiscalDTO)
        Dim publicidade As PublicidadeRelatorioFiscalDTO = New PublicidadeRelatorioFiscalDTO()

        publicidade.TIPO_RELATORIO_FISCAL = 1
        publicidade.DATA_PUBLICACAO = "2020-01-01"
        publicidade.TIPO_MEIO_COMUNICACAO = 9
        publicidade.DESCRICAO_VEICULO_COMUNICACAO = "Exemplo Exemplo"
        publicidade.URL = "http://exemplo.com.br"
        listaDados.Add(publicidade)

        Return listaDados
    End Function

End Class
