''' <summary>
''' Carries one record as plain auto-properties with no logic: string keys and flags, integer
''' identifiers, a calculation type, three dates, a verba code and type, and a decimal monthly
''' value.
''' </summary>
Public Class VerbaFichaFinanceiraTemp
    Public Property Chave As String
    Public Property ChaveVerbasFerias As String
    Public Property Matricula As Integer
    Public Property Contrato As Integer
    Public Property TipoCalculo As TipoCalculo
    Public Property CompetenciaPrestacaoContas As Date
    Public Property Competencia As Date
    Public Property Pagamento As Date
    Public Property Verba As Integer
    Public Property TipoVerba As Enums.TipoVerba
    Public Property SequenciaHabilitacao As Integer
    Public Property ValorMensal As Decimal
    Public Property FeriasPagtoFolha As String
End Class
