''' <summary>
''' Holds one fiscal-management submission for a year and bimester: its list of component codes with
''' decimal values, and its list of report publications with type, date, medium, vehicle and URL.
''' </summary>
Public Class GestaoFiscalWebServiceViewModel
    Public Property ANO As Integer

    Public Property BIMESTRE As String

    ''' <summary>
    ''' Both lists start empty rather than Nothing, so callers can add items at once.
    ''' </summary>
    Public Property COMPONENTEFISCAL As New List(Of ComponenteFiscalViewModel)

    Public Property PUBLICIDADERELATORIOFISCAL As New List(Of PublicidadeRelatorioFiscalViewModel)

End Class

Public Class ComponenteFiscalViewModel
    Public Property CODIGO_COMPONENTE As Integer

    Public Property VALOR_COMPONENTE As Decimal
End Class

Public Class PublicidadeRelatorioFiscalViewModel
    Public Property TIPO_RELATORIO_FISCAL As Integer

    Public Property DATA_PUBLICACAO As Date

    Public Property TIPO_MEIO_COMUNICACAO As Integer

    Public Property DESCRICAO_VEICULO_COMUNICACAO As String

    Public Property URL As String

End Class
