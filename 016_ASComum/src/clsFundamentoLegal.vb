''' <summary>
''' Legal-basis record with two display helpers: a zero Ano or zero Codigo shows as empty text,
''' otherwise Tipo joins code and description, e.g. 3 and "Lei" give "3 - Lei".
''' </summary>
Public Class clsFundamentoLegal
    Public Property Codigo As Short
    Public Property Ano As Short
    Public Property Numero As String
    Public Property Descricao As String
    Public Property Obrigatorio As Boolean

    Public ReadOnly Property AnoFormatado As String
        Get
            Return If(Ano = 0, String.Empty, Ano.ToString)
        End Get
    End Property

    Public ReadOnly Property Tipo As String
        Get
            Return If(Codigo = 0, String.Empty, $"{Codigo} - {Descricao}")
        End Get
    End Property

End Class
