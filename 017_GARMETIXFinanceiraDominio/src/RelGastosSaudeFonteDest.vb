' Links a health-spending item to a destination source for one validity year; the three values are
' set only by the constructors, exposed read-only, and must all be informed to pass validation.
Imports GARMETIX.Financeira.Dominio.Core

Imports FluentValidation

Public Class RelGastosSaudeFonteDest
    Inherits EntidadeBase(Of RelGastosSaudeFonteDest)

    Private _idGastosSaude As Int16
    Private _idFonteDestinacao As String
    Private _anoVigencia As Short

    ''' <summary>
    ''' CInt narrows the Long Id to Integer and throws OverflowException for values outside the
    ''' Integer range, such as 3000000000.
    ''' </summary>
    Public Sub New(Id As Long, idGastosSaude As Int16, idFonteDestinacao As String, anoVigencia As Short)
        Me.Id = CInt(Id)
        _idGastosSaude = idGastosSaude
        _idFonteDestinacao = idFonteDestinacao
        _anoVigencia = anoVigencia
    End Sub

    ''' <summary>
    ''' Does not assign Id, so Id keeps whatever value it already has.
    ''' </summary>
    Public Sub New(idGastosSaude As Int16, idFonteDestinacao As String, anoVigencia As Short)
        _idGastosSaude = idGastosSaude
        _idFonteDestinacao = idFonteDestinacao
        _anoVigencia = anoVigencia
    End Sub

    Public ReadOnly Property idGastosSaude() As Int16
        Get
            Return _idGastosSaude
        End Get
    End Property

    Public ReadOnly Property idFonteDestinacao() As String
        Get
            Return _idFonteDestinacao
        End Get
    End Property

    Public ReadOnly Property anoVigencia() As Short
        Get
            Return _anoVigencia
        End Get
    End Property

    ''' <summary>
    ''' NotEmpty rejects the type's default value, so an idGastosSaude of 0 fails with this message.
    ''' </summary>
    Private Sub ValidaIdGastosSaude()
        RuleFor(Function(x) x.idGastosSaude).NotNull.WithMessage("Id dos gastos com saúde deve ser informado.")
        RuleFor(Function(x) x.idGastosSaude).NotEmpty.WithMessage("Id dos gastos com saúde deve ser informado.")
    End Sub

    ''' <summary>
    ''' NotEmpty fails for an empty or whitespace-only string, such as " ".
    ''' </summary>
    Private Sub ValidaIdFonteDestinacao()
        RuleFor(Function(x) x.idFonteDestinacao).NotNull.WithMessage("Id da fonte destinação deve ser informado.")
        RuleFor(Function(x) x.idFonteDestinacao).NotEmpty.WithMessage("Id da fonte destinação deve deve ser informado.")
    End Sub

    ''' <summary>
    ''' An anoVigencia of 0 fails NotEmpty, because 0 is the Short default.
    ''' </summary>
    Private Sub ValidaAnoVigencia()
        RuleFor(Function(x) x.anoVigencia).NotNull.WithMessage("O ano de vigência deve ser informado.")
        RuleFor(Function(x) x.anoVigencia).NotEmpty.WithMessage("O ano de vigência deve ser informado.")
    End Sub

    ''' <summary>
    ''' The three field rules are registered before Validate so they take part in this run; the
    ''' result goes to ValidationResult, whose IsValid EhValido returns.
    ''' </summary>
    Private Sub Validar()
        ValidaIdGastosSaude()
        ValidaIdFonteDestinacao()
        ValidaAnoVigencia()

        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
