''' <summary>
''' Defines three plain data classes made only of auto-implemented properties, with no logic. Like
''' the other classes here, all three start with CodigoRegistroInfo and CodigoControleRetorno. The
''' first two each pair a year string with two Date properties, and the third holds six Integer
''' counts.
''' </summary>
Public Class ESfingeInfoLDOLeiDiretrizesOrcamentarias
    Public Property CodigoRegistroInfo As String
    Public Property CodigoControleRetorno As String
    Public Property dtAnoLDO As String
    Public Property nrFundamentoLegal As String
    Public Property nrProtocoloLegislativo As String
    ''' <summary>
    ''' Unset Date properties read as Date.MinValue, never Nothing.
    ''' </summary>
    Public Property dtEnvioLegislativo As Date
    Public Property dtDevolucaoLegislativo As Date
    Public Property dsEmenta As String
End Class
Public Class ESfingeInfoLOALeiOrcamentariaAnual
    Public Property CodigoRegistroInfo As String
    Public Property CodigoControleRetorno As String
    Public Property dtAnoLOA As String
    Public Property nrProtocoloLegislativo As String
    Public Property dtEnvioLegislativo As Date
    Public Property dtDevolucaoLegislativo As Date
    Public Property dsFundamento As String
End Class
Public Class ESfingeInfoRegistrosContabeisMunicipais
    Public Property CodigoRegistroInfo As String
    Public Property CodigoControleRetorno As String
    ''' <summary>
    ''' Counts default to 0, so an unassigned count reads the same as a real zero.
    ''' </summary>
    Public Property QtdContaBancaria As Integer
    Public Property QtdDivida As Integer
    Public Property QtdLancamentoContabil As Integer
    Public Property QtdAplicacaoFinanceira As Integer
    Public Property QtdSaldosBancarios As Integer
    Public Property QtdConciliacaoBancaria As Integer
End Class
