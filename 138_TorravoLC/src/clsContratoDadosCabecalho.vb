''' <summary>
''' Holds contract header data: process id, contract year and supplier code, set by the constructor
''' and exposed read-only. The start date has two sources. When the public CampoDataInicioContrato
''' field is set, GetDataInicioContrato parses its FormattedText with Date.TryParse under the
''' current culture and returns Nothing on failure, ignoring the constructor date. Only while that
''' field is Nothing does it return the date passed at construction.
''' </summary>
Public Class clsContratoDadosCabecalho
    Public CampoDataInicioContrato As SUControls.SUMask
    Private _dataInicioContrato As Nullable(Of Date)

    Private _IdProcesso As Integer
    Private _Ano As Short
    Private _CodigoFornecedor As Integer


    Public Sub New(pIdProcesso As Integer, pAnoContrato As Short, pCodigoFornecedor As Integer, Optional pDataInicioContrato As Nullable(Of Date) = Nothing)
        _IdProcesso = pIdProcesso
        _Ano = pAnoContrato
        _CodigoFornecedor = pCodigoFornecedor
        _dataInicioContrato = pDataInicioContrato
    End Sub

    Public ReadOnly Property IdProcesso As Integer
        Get
            Return _IdProcesso
        End Get
    End Property

    Public ReadOnly Property Ano As Short
        Get
            Return _Ano
        End Get
    End Property
    Public ReadOnly Property CodigoFornecedor As Integer
        Get
            Return _CodigoFornecedor
        End Get
    End Property

    Public Function GetDataInicioContrato() As Nullable(Of Date)
        If CampoDataInicioContrato Is Nothing Then
            Return _dataInicioContrato
        Else
            Dim data As Date
            If Date.TryParse(CampoDataInicioContrato.FormattedText, data) Then
                Return data
            Else
                Return Nothing
            End If
        End If
    End Function


End Class
