Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Entidade que representa o bloqueio do Fornecedor
''' </summary>
Public Class BloqueioFornecedor
    Inherits EntidadeBase(Of BloqueioFornecedor)

#Region " Propriedades "

    ''' <summary>
    ''' Retorna ou define o código do fornecedor
    ''' </summary>
    <DataMember(Name:="CD_FORNECEDOR")>
    Public Property CodigoFornecedor As Integer

    ''' <summary>
    ''' Retorna ou define o código da unidade gestora
    ''' </summary>
    <DataMember(Name:="CD_UNIDADE_GESTORA")>
    Public Property CodigoUnidadeGestora As Short

    ''' <summary>
    ''' Retorna ou define um valor que indica o Status do bloqueio de fornecedor
    ''' </summary>
    Public Property Status As StatusBloqueioFornecedor

    ''' <summary>
    ''' Retorna ou define a descrição do bloqueio
    ''' </summary>
    <DataMember(Name:="DESCRICAO_BLOQUEIO")>
    Public Property DescricaoBloqueio As String = ""

    ''' <summary>
    ''' Retorna ou define a descrição do desbloqueio
    ''' </summary>
    <DataMember(Name:="DESCRICAO_DESBLOQUEIO")>
    Public Property DescricaoDesbloqueio As String = ""

    ''' <summary>
    ''' Retorna ou define o código do usuário que efetivou o bloqueio
    ''' </summary>
    <DataMember(Name:="CD_USUARIO_BLOQUEIO")>
    Public Property CodigoUsuarioBloqueio As Short

    ''' <summary>
    ''' Retorna ou define o código do usuário que efetivou o desbloqueio
    ''' </summary>
    <DataMember(Name:="CD_USUARIO_DESBLOQUEIO")>
    Public Property CodigoUsuarioDesbloqueio As Short

    ''' <summary>
    ''' Retorna ou define a data do bloqueio
    ''' </summary>
    <DataMember(Name:="DT_BLOQUEIO")>
    Public Property DataBloqueio As DateTime

    ''' <summary>
    ''' Retorna ou define a data do desbloqueio
    ''' </summary>
    <DataMember(Name:="DT_DESBLOQUEIO")>
    Public Property DataDesbloqueio As DateTime

#End Region

#Region " Métodos "

    ''' <summary>
    ''' Valida o status do bloqueio
    ''' </summary>
    Private Sub ValidarStatus()
        ' IsInEnum rejects any integer cast to the enum that matches no declared member; an unset
        ' Status passes only if some member equals 0.
        RuleFor(Function(x) x.Status).IsInEnum.WithMessage("O 'Status' deve ser informado.")
    End Sub

    ''' <summary>
    ''' Valida a descrição do bloqueio
    ''' </summary>
    Private Sub ValidarDescricaoBloqueio()
        ' WithMessage applies only to NotEmpty, so a null fails with FluentValidation's default
        ' message; whitespace-only text also fails NotEmpty.
        RuleFor(Function(x) x.DescricaoBloqueio).NotNull().NotEmpty().WithMessage("A 'Descrição do Bloqueio' deve ser informada.")

        ' Length skips null, which the rule above catches; an empty string fails both rules and
        ' yields two errors.
        RuleFor(Function(x) x.DescricaoBloqueio).Length(1, 200).WithMessage("A 'Descrição do Bloqueio' precisa ter entre 1 e 200 caracteres.")
    End Sub

    ''' <summary>
    ''' Valida a descrição do desbloqueio
    ''' </summary>
    Private Sub ValidarDescricaoDesbloqueio()
        ' When covers the whole chain, so for any status other than Finalizado this text is not
        ' checked.
        RuleFor(Function(x) x.DescricaoDesbloqueio).NotNull().NotEmpty().When(Function(x) x.Status = StatusBloqueioFornecedor.Finalizado).WithMessage("A 'Descrição do Desbloqueio' deve ser informada.")

        RuleFor(Function(x) x.DescricaoDesbloqueio).Length(1, 200).When(Function(x) x.Status = StatusBloqueioFornecedor.Finalizado).WithMessage("A 'Descrição do Desbloqueio' precisa ter entre 1 e 200 caracteres.")
    End Sub

    ''' <summary>
    ''' Valida o código do usuário que efetivou o bloqueio
    ''' </summary>
    Private Sub ValidarCodigoUsuarioBloqueio()
        RuleFor(Function(x) x.CodigoUsuarioBloqueio).GreaterThan(CShort(0)).WithMessage("O 'Usuário do Bloqueio' deve ser informado.")
    End Sub

    ''' <summary>
    ''' Valida o código do usuário que efetivou o desbloqueio
    ''' </summary>
    Private Sub ValidarCodigoUsuarioDesbloqueio()
        ' An open block must have no unblocking user and a finished one a positive code; other
        ' statuses meet neither rule.
        RuleFor(Function(x) x.CodigoUsuarioDesbloqueio).Equal(CShort(0)).When(Function(x) x.Status = StatusBloqueioFornecedor.EmAberto).WithMessage("O 'Usuário do Desbloqueio' não deve ser informado para o 'Status' em aberto.")

        RuleFor(Function(x) x.CodigoUsuarioDesbloqueio).GreaterThan(CShort(0)).When(Function(x) x.Status = StatusBloqueioFornecedor.Finalizado).WithMessage("O 'Usuário do Desbloqueio' deve ser informado.")
    End Sub

    ''' <summary>
    ''' Valida a data de bloqueio
    ''' </summary>
    Private Sub ValidarDataBloqueio()
        ' DateTime.MinValue, the value of an unset DateTime, stands for "not informed".
        RuleFor(Function(x) x.DataBloqueio).NotEqual(DateTime.MinValue).WithMessage("A 'Data de Bloqueio' deve ser informada.")
    End Sub

    ''' <summary>
    ''' Valida a data do desbloqueio
    ''' </summary>
    Private Sub ValidarDataDesbloqueio()
        ' Same pairing as the unblocking user: no date while open, a real date once finished.
        RuleFor(Function(x) x.DataDesbloqueio).Equal(DateTime.MinValue).When(Function(x) x.Status = StatusBloqueioFornecedor.EmAberto).WithMessage("A 'Data de Desbloqueio' não deve ser informada não deve ser informada para o 'Status' em aberto.")

        RuleFor(Function(x) x.DataDesbloqueio).NotEqual(DateTime.MinValue).When(Function(x) x.Status = StatusBloqueioFornecedor.Finalizado).WithMessage("A 'Data de Desbloqueio' deve ser informada.")
    End Sub

    ''' <summary>
    ''' Executa as regras de validação
    ''' </summary>
    Private Sub Validar()
        ValidarStatus()
        ValidarDescricaoBloqueio()
        ValidarDescricaoDesbloqueio()
        ValidarCodigoUsuarioBloqueio()
        ValidarCodigoUsuarioDesbloqueio()
        ValidarDataBloqueio()
        ValidarDataDesbloqueio()

        ' Validate runs every rule registered so far; the result stays in ValidationResult so
        ' callers can read the messages.
        ValidationResult = Validate(Me)
    End Sub

    ''' <summary>
    ''' Executa as regras de validação para determinar se o objeto é válido
    ''' </summary>
    ''' <returns>Retorna um valor que indica se o objeto é válido</returns>
    Public Overrides Function EhValido() As Boolean
        ' Validation runs again on each call, so the result reflects the current property values.
        Validar()

        Return ValidationResult.IsValid
    End Function

#End Region

End Class
