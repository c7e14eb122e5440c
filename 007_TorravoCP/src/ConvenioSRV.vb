Option Explicit On

Imports GARMETIX.Financeira.CP.Convenios
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

''' <summary>
''' Camada de Comportamentos Especificos relacionado ao elemento
''' </summary>
''' <remarks></remarks>
Public Class ConvenioSRV

#Region "MÃ©todos PÃºblicos"
    ''' <summary>
    ''' Busca o tipo de convenio a partir do numero de convenio informado.
    ''' </summary>
    ''' <param name="cdUnidadeGestora">Codigo da Unidade Gestora do convenio.</param>
    ''' <param name="codigoConvenio">Numero identificador do convenio.</param>
    ''' <param name="dtAnoConvenio">Ano de assinatura do convenio.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscaTipoConvenioPorCodigo(codigoConvenio As String, cdUnidadeGestora As Short, dtAnoConvenio As Short) As Short
        ' A new DAO is created per call and no state is kept between calls.
        Dim locConvenioDAO As New ConvenioDAO

        Return locConvenioDAO.BuscaTipoConvenioPorCodigo(codigoConvenio, cdUnidadeGestora, dtAnoConvenio)
    End Function

    ''' <summary>
    ''' Informa o convenio a partir do empenho informado.
    ''' </summary>
    ''' <param name="cdUnidadeGestora">Codigo da Unidade Gestora.</param>
    ''' <param name="numeroEmpenho">Numero do empenho.</param>
    ''' <param name="anoEmissaoEmpenho">Ano de emissao do empenho.</param>
    ''' <param name="dtAnoConvenio">Ano da assinatura do convenio.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscaConvenioPorEmpenho(cdUnidadeGestora As Short, numeroEmpenho As String, anoEmissaoEmpenho As Short, ByRef dtAnoConvenio As Short) As String
        Dim locConvenioDAO As New ConvenioDAO

        ' dtAnoConvenio is passed ByRef straight through, so the year read by the DAO reaches the
        ' caller. It stays unchanged when no commitment matches.
        Return locConvenioDAO.BuscaConvenioPorEmpenho(cdUnidadeGestora, numeroEmpenho, anoEmissaoEmpenho, dtAnoConvenio)

    End Function

    ''' <summary>
    ''' Copies the four fields into a DTO. Returns Nothing when no agreement has this ID, so callers
    ''' must check before use.
    ''' </summary>
    Public Function ObterConvenioPorID(parID As Integer, parDatabasePA As DAODatabase) As GARMETIX.Financeira.Dominio.ConvenioDTO
        Dim locConvenioDAO As New ConvenioDAO

        Dim locConvenio = locConvenioDAO.ObterConvenioPorID(parID, parDatabasePA)

        If locConvenio Is Nothing Then
            Return Nothing
        End If

        Return New GARMETIX.Financeira.Dominio.ConvenioDTO With {
                             .Ano = locConvenio.Ano,
                             .CodigoUnidade = locConvenio.CodigoUnidade,
                             .DataAssinatura = locConvenio.DataAssinatura,
                             .Numero = locConvenio.Numero
                            }

    End Function

    ''' <summary>
    ''' numeroParcelaConvenio is passed ByRef to the form so the form can set it. The result is
    ''' exactly the form's result.
    ''' </summary>
    Public Function MostraTelaParcelaConvenio(cdUnidadeGestora As Short, codigoConvenio As String, dtAnoConvenio As Short, numeroEmpenho As String, dtEmissaoEmpenho As Short, proximaSequenciaMovimento As Integer, ByRef numeroParcelaConvenio As Short) As Boolean

        If Not CPGeral.frmNrParcelaConvenio.funMostraTelaParcelaConvenio(cdUnidadeGestora, codigoConvenio, dtAnoConvenio, numeroEmpenho, dtEmissaoEmpenho, proximaSequenciaMovimento, numeroParcelaConvenio) Then
            Return False
        End If

        Return True

    End Function


#End Region

End Class
