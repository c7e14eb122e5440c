' Holds one MovimentoIntegracaoPedidoLC row as flat properties, one per column, with no
' data-member names. The Short, Integer, Decimal and Date properties hold 0 or Date.MinValue when
' unset, never Nothing. No rules are registered in this class: Validar just runs Validate(Me) and
' stores the result in ValidationResult, and EhValido returns its IsValid.
Imports GARMETIX.Financeira.Dominio.Core


Public Class MovimentoIntegracaoPedidoLC
    Inherits Core.EntidadeBase(Of MovimentoIntegracaoPedidoLC)

    Public Property cdUnidadeGestora As Short 'CHAR,NULLABLE
    Public Property idAtualizacao As Short 'CHAR,NULLABLE
    Public Property dtMovimento As Date 'DATETIME,NULLABLE
    Public Property nrPedidoEmpenho As Integer 'INTEGER,NULLABLE
    Public Property dtAnoProcesso As Short 'SMALLINT,NULLABLE
    Public Property cdTipoProcesso As Short ' SMALLINT,NULLABLE
    Public Property nrProcesso As Integer ' INTEGER,NULLABLE
    Public Property cdDespesa As Integer 'INTEGER,NULLABLE
    Public Property cdFornecedor As Integer 'INTEGER,NULLABLE
    Public Property idTipoLancamento As Short 'SMALLINT,NULLABLE
    Public Property dtAnoEmpenho As Short 'SMALLINT,NULLABLE
    Public Property nrEmpenho As String 'VARCHAR,NULLABLE
    Public Property vlMovimento As Decimal 'NUMERIC,NULLABLE
    Public Property nmFornecedor As String 'VARCHAR,NULLABLE
    ''' <summary>
    ''' Decimal stores the document number as a number, so leading zeros are not kept.
    ''' </summary>
    Public Property nrCgcCpf As Decimal 'NUMERIC,NULLABLE
    Public Property vlReservado As Decimal 'NUMERIC,NULLABLE
    Public Property dtHomologacao As Date 'DATETIME,NULLABLE
    Public Property dsMotivoDispensaas As String 'VARCHAR,NULLABLE
    Public Property nrModalidade As Integer 'INTEGER,NULLABLE
    Public Property cdAplicacao As Integer 'INTEGER,NULLABLE
    Public Property nrSequencia As Short 'SMALLINT,NULLABLE
    Public Property cdFonteRecurso As Integer 'INTEGER,NULLABLE
    Public Property nrPedidoEmpenhoCompl As Integer 'INTEGER,NULLABLE
    Public Property dtVencimento As Date 'DATETIME,NULLABLE
    Public Property nrReservaSaldoCP As Integer 'INTEGER,NULLABLE
    Public Property nrDocumentoEstrangeiro As String 'VARCHAR,NULLABLE
    Public Property dtAnoProcessoAdministrativo As Short 'SMALLINT,NULLABLE
    Public Property nrProcessoAdministrativo As Integer 'INTEGER,NULLABLE
    Public Property CD_ORGAO_REDUZIDO As Integer 'INTEGER,
    Public Property CD_ORGAO_RESPONSAVEL As Short 'SMALLINT,
    Public Property CD_UNIDADE_RESPONSAVEL As Short 'SMALLINT,
    Public Property NR_CNPJ_RESPONSAVEL As Integer 'INTEGER,
    Public Property DATA_EMISSAO_EMPENHO As Date 'DATETIME

    ''' <summary>
    ''' ValidationResult is set only here. Because EhValido calls Validar on every call, the result
    ''' reflects the property values at that moment.
    ''' </summary>
    Private Sub Validar()

        ValidationResult = Validate(Me)

    End Sub
    Public Overrides Function EhValido() As Boolean

        Validar()
        Return ValidationResult.IsValid

    End Function

End Class
