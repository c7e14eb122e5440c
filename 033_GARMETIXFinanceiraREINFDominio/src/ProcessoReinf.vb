' Describes a REINF process with its number, type, creditor, authorship, location, court code and
' a registration date range, plus display text and a creditor list. Equality is by Id. EhValido
' first registers the FluentValidation rules through the Validar* helpers, then runs Validate on
' this same instance and returns IsValid.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation
Imports System.Runtime.Serialization


Public Class ProcessoReinf
    Inherits EntidadeBase(Of ProcessoReinf)


    <DataMember(Name:="NR_PROCESSO")>
    Public Property NrProcesso As String

    <DataMember(Name:="TIPO_PROCESSO")>
    Public Property TipoProcesso As Integer

    <DataMember(Name:="CD_CREDOR")>
    Public Property cdCredor As Integer

    <DataMember(Name:="UG_CREDOR")>
    Public Property CodigoUnidadeGestoraCredor As Integer

    <DataMember(Name:="DATA_CADASTRO")>
    Public Property DataCadastro As DateTime

    <DataMember(Name:="DATA_CADASTRO_FINAL")>
    Public Property DataCadastroFinal As DateTime

    <DataMember(Name:="ID_AUTORIA")>
    Public Property IdAutoria As Integer

    <DataMember(Name:="ID_UF")>
    Public Property IdUF As String

    <DataMember(Name:="CD_MUNICIPIO")>
    Public Property CdMunicipio As Integer

    <DataMember(Name:="CD_VARA")>
    Public Property cdVara As String

    ''' <summary>
    ''' These three have no DataMember and carry display text and the related creditors.
    ''' </summary>
    Public Property dsAutoria As String
    Public Property dsTipoProcesso As String
    Public Property listaCredores As List(Of ProcessoReinfContribuinte)

    ''' <summary>
    ''' DirectCast throws if obj is another type; Nothing casts to Nothing and returns False.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim outro As ProcessoReinf = DirectCast(obj, ProcessoReinf)
        If outro Is Nothing Then
            Return False
        End If

        If Object.ReferenceEquals(Me, outro) Then
            Return True
        End If

        ' Two different instances are equal when their Id values match.
        Return Me.Id.Equals(outro.Id)
    End Function

#Region "Métodos"

    Private Sub ValidarNrProcesso()
        ' The number must be present, at most 21 characters and digits only; "12.345" fails the
        ' pattern because of the dot.
        RuleFor(Function(x) x.NrProcesso).NotNull.WithMessage("O número do processo deve ser informado.")
        RuleFor(Function(x) x.NrProcesso).MaximumLength(21).WithMessage("O número do processo pode ter no máximo 21 caracteres.")
        RuleFor(Function(x) x.NrProcesso).Matches("^\d+$").WithMessage("O número do processo não é permitido inserir caracteres alfabéticos, somente numéricos.")
    End Sub 'ValidarNrProcesso

    Private Sub ValidarCodCredor()
        RuleFor(Function(x) x.cdCredor).NotNull.WithMessage("O código do credor deve ser informado.")
    End Sub 'ValidarCodCredor

    Private Sub ValidarTipoprocesso()
        RuleFor(Function(x) x.TipoProcesso).NotNull.WithMessage("O código do tipo do processo deve ser informado.")
        ' An unset TipoProcesso is 0 and falls outside 1 to 2, so it fails.
        RuleFor(Function(x) x.TipoProcesso).InclusiveBetween(1, 2).WithMessage("O código do tipo do processo deve ser 1 ou 2")
    End Sub 'ValidarTipoprocesso

    Private Sub ValidarAutoria()
        RuleFor(Function(x) x.IdAutoria).NotNull.WithMessage("O código da autoria de ser informado")
        ' Same 1 to 2 range as the process type, so the default 0 fails.
        RuleFor(Function(x) x.IdAutoria).InclusiveBetween(1, 2).WithMessage("O código da autoria deve ser 1 ou 2")
    End Sub 'ValidarAutoria

    Private Sub ValidarDataCadastroFinal()
        ' DataCadastro is read from this instance when the rule is built, which matches the
        ' validated object because Validate(Me) is used. An unset final date (Date.MinValue) skips
        ' the check. Example: DataCadastro of 10 March and a final date of 9 March fails.
        RuleFor(Function(x) x.DataCadastroFinal).GreaterThanOrEqualTo(DataCadastro).When(Function(x) x.DataCadastroFinal > Date.MinValue).WithMessage("A data de cadastro final deve ser maior ou igual a data de cadastro.")
    End Sub

    ''' <summary>
    ''' The rule helpers must run before Validate, or nothing is checked.
    ''' </summary>
    Private Sub Validar()
        ValidarNrProcesso()
        ValidarCodCredor()
        ValidarTipoprocesso()
        ValidarAutoria()
        ValidarDataCadastroFinal()
        ValidationResult = Validate(Me) ' Isso deve permanecer no final do conjunto de validações
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
#End Region
End Class
