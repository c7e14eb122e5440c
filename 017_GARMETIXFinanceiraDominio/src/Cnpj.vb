' Holds a CNPJ number as a domain entity: the constructor checks the input through a
' FluentValidation rule, throws ValidacaoException on failure and keeps only the digits, and
' NumeroComFormatacao puts the mask back for display.
Imports FluentValidation

Public Class Cnpj
    Inherits Core.EntidadeBase(Of Cnpj)

    Private _numero As String

    Public Property Numero As String
        Get
            Return _numero
        End Get
        Private Set(value As String)
            _numero = value
        End Set
    End Property

    Public ReadOnly Property NumeroComFormatacao As String
        Get
            'AF-24: padronizado o CNPJ no formato 00.000.000/0000-00
            Return Convert.ToUInt64(Numero).ToString("00\.000\.000\/0000\-00")
        End Get
    End Property

    ''' <summary>
    ''' Blank input becomes an empty string and skips validation. Otherwise Validar checks the raw
    ''' text, still holding its dots, slash and hyphen, and those separators are removed only after
    ''' it passes.
    ''' </summary>
    Public Sub New(numeroCnpj As String)

        Me.Numero = numeroCnpj

        If String.IsNullOrWhiteSpace(numeroCnpj) Then
            Me.Numero = ""
            Return
        End If

        Validar()

        If Not Me.ValidationResult.IsValid Then
            Throw New ValidacaoException(Me.ValidationResult.Errors.FirstOrDefault().ToString())
        End If

        Me.Numero = numeroCnpj.Replace(".", String.Empty).Replace("-", String.Empty).Replace("/", String.Empty)

    End Sub

    Private Sub Validar()

        Me.RuleFor(Function(x) x.Numero).ValidarNumeroCnpj()

        Me.ValidationResult = Me.Validate(Me)

    End Sub

    Public Overrides Function EhValido() As Boolean
        Return Me.ValidationResult.IsValid
    End Function
End Class
