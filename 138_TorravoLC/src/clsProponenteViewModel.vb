''' <summary>
''' Holds a supplier's entry in a bidding process as settable properties, with three ways to build
''' it: empty, seeded for a process with fixed starting values, or filled from every value at once.
''' </summary>
Public Class clsProponenteViewModel

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets Convidado to 0, the global proposal value to zero, Habilitado to "N" and
    ''' RenunciaRecurso to 0; the supplier fields keep their defaults of 0 or Nothing.
    ''' </summary>
    Public Sub New(processo As clsProcessoLicitatorio)
        Me.Processo = processo
        Me.Convidado = 0
        Me.ValorPropostaGlobal = Decimal.Zero
        Me.Habilitado = "N"
        Me.RenunciaRecurso = 0

    End Sub

    ''' <summary>
    ''' Copies each argument to its matching property without validation, so Habilitado is stored
    ''' exactly as passed rather than defaulted to "N".
    ''' </summary>
    Public Sub New(
                   processo As clsProcessoLicitatorio,
                   codigoFornecedor As Integer,
                   nomeFornecedor As String,
                   cnpjCpfDocumentoEstrangeiro As String,
                   codigoPorteEmpresa As Integer,
                   descricaoPorteEmpresa As String,
                   idPrioridade As Integer?,
                   descricaoPrioridade As String,
                   convidado As Short,
                   valorPropostaGlobal As Decimal,
                   habilitado As String,
                   renunciaRecurso As Short,
                   dataReciboEntrega As Date?
                   )
        Me.Processo = processo
        Me.CodigoFornecedor = codigoFornecedor
        Me.NomeFornecedor = nomeFornecedor
        Me.CnpjCpfDocumentoEstrangeiro = cnpjCpfDocumentoEstrangeiro
        Me.CodigoPorteEmpresa = codigoPorteEmpresa
        Me.DescricaoPorteEmpresa = descricaoPorteEmpresa
        Me.IdPrioridade = idPrioridade
        Me.DescricaoPrioridade = descricaoPrioridade
        Me.Convidado = convidado
        Me.ValorPropostaGlobal = valorPropostaGlobal
        Me.Habilitado = habilitado
        Me.RenunciaRecurso = renunciaRecurso
        Me.DataReciboEntrega = dataReciboEntrega

    End Sub

    Public Property Processo As clsProcessoLicitatorio
    Public Property CodigoFornecedor As Integer
    Public Property NomeFornecedor As String
    Public Property CnpjCpfDocumentoEstrangeiro As String
    Public Property CodigoPorteEmpresa As Integer
    Public Property DescricaoPorteEmpresa As String
    ''' <summary>
    ''' Nullable, unlike CodigoPorteEmpresa, so an entry can have no priority.
    ''' </summary>
    Public Property IdPrioridade As Integer?
    Public Property DescricaoPrioridade As String
    Public Property Convidado As Short
    Public Property ValorPropostaGlobal As Decimal
    Public Property Habilitado As String
    Public Property RenunciaRecurso As Short
    ''' <summary>
    ''' Nullable, so an entry can carry no receipt date.
    ''' </summary>
    Public Property DataReciboEntrega As Date?
End Class
