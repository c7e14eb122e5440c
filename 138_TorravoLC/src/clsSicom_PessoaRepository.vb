' Reads person records from the SICOM_PESSOA table. MontaSQLConsultaF2 supplies lookup SQL with a
' CPF-masked document column. CarregaPessoa loads one person through the DAO and copies its fields
' into the nested clsPessoa holder, which the caller then reads.
Imports System.Text

Public Class clsSicom_PessoaRepository

    ''' <summary>
    ''' Lists every SICOM_PESSOA row, unfiltered and unordered, with the document number shown as a
    ''' CPF mask. The number is left-padded with zeros to 11 digits, cut into three-character slices
    ''' at positions 1, 4 and 7 and a two-character slice at 10, and joined by '.', '.' and '-'.
    ''' Example: 1234567890 becomes 01234567890 and then 012.345.678-90. A number longer than 11
    ''' digits makes the REPLICATE count negative; SQL Server returns NULL for that, so the
    ''' formatted column is NULL.
    ''' </summary>
    Public Shared Function MontaSQLConsultaF2() As String
        Dim SQL As New StringBuilder
        SQL.AppendLine("SELECT NUMERO_DOCUMENTO")
        SQL.AppendLine("     , SUBSTRING(REPLICATE('0', 11 - LEN(CAST(NUMERO_DOCUMENTO AS BIGINT)))")
        SQL.AppendLine("                 + CAST(ABS(CAST(NUMERO_DOCUMENTO AS BIGINT)) AS VARCHAR), 1, 3)")
        SQL.AppendLine("                 + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(NUMERO_DOCUMENTO AS BIGINT)))")
        SQL.AppendLine("                 + CAST (ABS(CAST(NUMERO_DOCUMENTO AS BIGINT)) AS VARCHAR), 4, 3)")
        SQL.AppendLine("                 + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(NUMERO_DOCUMENTO AS BIGINT)))")
        SQL.AppendLine("                 + CAST(ABS(CAST(NUMERO_DOCUMENTO AS BIGINT)) AS VARCHAR), 7, 3)")
        SQL.AppendLine("                 + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(NUMERO_DOCUMENTO AS BIGINT)))")
        SQL.AppendLine("                 + CAST(ABS(CAST(NUMERO_DOCUMENTO AS BIGINT)) AS VARCHAR), 10, 2) AS NUMERO_DOCUMENTO_FORMATADO")
        SQL.AppendLine("     , NOME")
        SQL.AppendLine("  FROM SICOM_PESSOA")

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' A zero document number raises an exception before any database access. A number the DAO
    ''' cannot find returns Nothing, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function CarregaPessoa(numeroDocumento As Decimal) As clsPessoa

        If numeroDocumento = 0 Then
            Throw New Exception("Chamada do método sem numero de documento válido.")
        End If

        Dim dao As New clsDAO_Sicom_Pessoa

        If Not dao.InicializaPorNumeroDocumento(numeroDocumento) Then
            Return Nothing
        Else
            ' Copies the DAO's fields in constructor order; the returned object keeps no reference
            ' to the DAO.
            Dim obj As New clsPessoa(dao.ID, _
                                     dao.EXERCICIO_REFERENCIA, _
                                     dao.MES_REFERENCIA, _
                                     dao.NUMERO_DOCUMENTO, _
                                     dao.NOME, _
                                     dao.TIPO_CADASTRO, _
                                     dao.JUSTIFICATIVA_ALTERACAO, _
                                     dao.CODIGO_UNIDADE_GESTORA, _
                                     dao.FL_STATUS)

            Return obj
        End If


    End Function

    ''' <summary>
    ''' Plain data holder for one SICOM_PESSOA row. Its properties are read-write and nothing is
    ''' validated, so values arrive exactly as the caller supplied them.
    ''' </summary>
    Public Class clsPessoa

        ''' <summary>
        ''' Assigns all nine properties through their setters; when built by CarregaPessoa, Status
        ''' receives the table's FL_STATUS value.
        ''' </summary>
        Sub New(id As Integer, _
                exercicioReferencia As Short, _
                mesReferencia As Short, _
                numeroDocumento As Decimal, _
                nome As String, _
                tipoCadastro As Short, _
                justificativaAlteracao As String, _
                codigoUnidadeGestora As Short, _
                status As Short)

            Me.Id = id
            Me.ExercicioReferencia = exercicioReferencia
            Me.MesReferencia = mesReferencia
            Me.NumeroDocumento = numeroDocumento
            Me.Nome = nome
            Me.TipoCadastro = tipoCadastro
            Me.JustificativaAlteracao = justificativaAlteracao
            Me.CodigoUnidadeGestora = codigoUnidadeGestora
            Me.Status = status

        End Sub

        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property
        Private _Id As Integer

        Public Property ExercicioReferencia() As Short
            Get
                Return _ExercicioReferencia
            End Get
            Set(ByVal value As Short)
                _ExercicioReferencia = value
            End Set
        End Property
        Private _ExercicioReferencia As Short

        Public Property MesReferencia() As Short
            Get
                Return _MesReferencia
            End Get
            Set(ByVal value As Short)
                _MesReferencia = value
            End Set
        End Property
        Private _MesReferencia As Short

        Public Property NumeroDocumento() As Decimal
            Get
                Return _NumeroDocumento
            End Get
            Set(ByVal value As Decimal)
                _NumeroDocumento = value
            End Set
        End Property
        Private _NumeroDocumento As Decimal

        Public Property Nome() As String
            Get
                Return _Nome
            End Get
            Set(ByVal value As String)
                _Nome = value
            End Set
        End Property
        Private _Nome As String

        Public Property TipoCadastro() As Short
            Get
                Return _TipoCadastro
            End Get
            Set(ByVal value As Short)
                _TipoCadastro = value
            End Set
        End Property
        Private _TipoCadastro As Short

        Public Property JustificativaAlteracao() As String
            Get
                Return _JustificativaAlteracao
            End Get
            Set(ByVal value As String)
                _JustificativaAlteracao = value
            End Set
        End Property
        Private _JustificativaAlteracao As String

        Public Property CodigoUnidadeGestora() As Short
            Get
                Return _CodigoUnidadeGestora
            End Get
            Set(ByVal value As Short)
                _CodigoUnidadeGestora = value
            End Set
        End Property
        Private _CodigoUnidadeGestora As Short

        Public Property Status() As Short
            Get
                Return _Status
            End Get
            Set(ByVal value As Short)
                _Status = value
            End Set
        End Property
        Private _Status As Short

    End Class

End Class
