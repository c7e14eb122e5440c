' Validates a legal text attachment record: Validar adds a FluentValidation rule chain for each
' serializable field, then runs Validate on the instance itself. EhValido returns whether the
' stored ValidationResult holds no errors. The rules' lambdas read values from Me, which matches
' the validated object only because Validate receives Me.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Public Class TextoJuridicoArquivo
    Inherits EntidadeBase(Of TextoJuridicoArquivo)

    <DataMember(Name:="ID_TEXTO_JURIDICO")>
    Public Property idTextoJuridico() As Integer
    <DataMember(Name:="NOME")>
    Public Property Nome() As String
    <DataMember(Name:="NATUREZA")>
    Public Property Natureza() As NaturezaTextoJuridicoArquivoEnum
    <DataMember(Name:="ID_ARQUIVO_ANEXADO")>
    Public Property idArquivoAnexado() As Integer


    Private Sub ValidaridTextoJuridico()
        ' An id of 0 fails NotEmpty, which rejects an Integer's default, even though
        ' GreaterThanOrEqualTo(0) accepts it.
        RuleFor(Function(x) Me.idTextoJuridico) _
            .NotNull().WithMessage("O id do texto jurídico deve ser informado.") _
            .NotEmpty().WithMessage("O id do texto jurídico deve ser informado.") _
            .GreaterThanOrEqualTo(0).WithMessage("O id do texto jurídico deve ser informado.")
    End Sub
    Private Sub ValidarNome()
        ' Length(1, 100) makes a 101-character name fail; a name of only spaces passes Length but
        ' fails NotEmpty.
        RuleFor(Function(x) Me.Nome) _
            .NotEmpty().WithMessage("O Nome do Arquivo deve ser informado.") _
            .NotNull().WithMessage("O Nome do Arquivo deve ser informado.") _
            .Length(1, 100).WithMessage("O 'Nome do Arquivo' precisa ter entre 1 e 100 caracteres.")
    End Sub
    Private Sub ValidarNatureza()
        RuleFor(Function(x) Me.Natureza) _
            .NotNull().WithMessage("A Natureza do Arquivo deve ser informada.") _
            .NotEmpty().WithMessage("A Natureza do Arquivo deve ser informada.")
    End Sub
    Private Sub ValidaridArquivoAnexado()
        ' As with the text id, 0 is rejected by NotEmpty and negative values by
        ' GreaterThanOrEqualTo.
        RuleFor(Function(x) Me.idArquivoAnexado) _
            .NotEmpty().WithMessage("O id do Arquivo Anexado deve ser informado.") _
            .NotNull().WithMessage("O id do Arquivo Anexado deve ser informado.") _
            .GreaterThanOrEqualTo(0).WithMessage("O id do arquivo deve ser informado.")
    End Sub


    Private Sub Validar()
        ValidaridTextoJuridico()
        ValidarNome()
        ValidarNatureza()
        ValidaridArquivoAnexado()
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
End Class
