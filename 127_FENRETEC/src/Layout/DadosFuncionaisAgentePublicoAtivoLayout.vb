' Holds one record for an active agent, written as a dadosFuncionaisAgentePublicoAtivo element.
' The two destination/origin properties sit on private fields, so matching ShouldSerialize methods
' can leave them out of the XML when they are zero.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="dadosFuncionaisAgentePublicoAtivo")>
Public Class DadosFuncionaisAgentePublicoAtivoLayout

    Public Property idRetorno As Integer
    Public Property numeroMatricula As String
    Public Property numeroCPF As String
    Public Property dataInicioVigenciaSituacaoVinculo As String
    Public Property tipoQuadro As String
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String
    Public Property descricaoLotacao As String
    Public Property especificacaoVinculo As Integer
    Public Property jornadaTrabalhoSemanal As Integer

    ''' <summary>
    ''' This element comes before codigoEnteDestinoOrigem, because XmlSerializer follows declaration
    ''' order.
    ''' </summary>
    Public Property tipoUnidadeDestinoOrigem As Integer
        Get
            Return tipoUnidadeDestinoOrigemField
        End Get
        Set(value As Integer)
            tipoUnidadeDestinoOrigemField = value
        End Set
    End Property

    Public Property codigoEnteDestinoOrigem As Integer
        Get
            Return cdEnteDestinoOrigemField
        End Get
        Set(value As Integer)
            cdEnteDestinoOrigemField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer finds this method by its name pattern and skips the codigoEnteDestinoOrigem
    ''' element when it returns False. A value of 0 therefore means absent, and a real 0 cannot be
    ''' sent.
    ''' </summary>
    Public Function ShouldSerializecodigoEnteDestinoOrigem() As Boolean
        Return cdEnteDestinoOrigemField <> 0
    End Function

    ''' <summary>
    ''' Same rule for tipoUnidadeDestinoOrigem: a value of 0 leaves the element out entirely.
    ''' </summary>
    Public Function ShouldSerializetipoUnidadeDestinoOrigem() As Boolean
        Return tipoUnidadeDestinoOrigemField <> 0
    End Function

    Private cdEnteDestinoOrigemField As Integer


    Private tipoUnidadeDestinoOrigemField As Integer
End Class
End Namespace
