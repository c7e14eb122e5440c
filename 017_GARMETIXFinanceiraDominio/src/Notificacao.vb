' Represents a user notification with its host name, type, title, text, a finalization id,
' creation date and user name. Both constructors set the read-only fields directly, and one of
' them also assigns the base Id. EhValido builds the rules in Validar and runs them through
' Validate. Which rules apply depends on inTipo: the user name is checked only for
' accounting-error notifications.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Entidade de domínio que representa a notificação.
''' </summary>
''' <remarks> 
''' U.C 265 - Visualizar Notificacoes
''' U.C 196 - Entender gestao de notificacao na balde de saida
''' </remarks>
Public Class Notificacao
    Inherits EntidadeBase(Of Notificacao)

#Region "Construtores"

    ''' <summary>
    ''' CInt raises an OverflowException if Id lies outside the Int32 range, for example 3000000000.
    ''' </summary>
    Public Sub New(Id As Long, dsHostName As String, inTipo As EToolTipType, dsTitulo As String, dsTexto As String, cdFinalizaId As Long, dtCadastroData As Date, ds_Usuario As String)
        Me.Id = CInt(Id)
        Me._dsHostName = dsHostName
        Me._inTipo = inTipo
        Me._dsTitulo = dsTitulo
        Me._dsTexto = dsTexto
        Me._cdFinalizaId = cdFinalizaId
        Me._dtCadastroData = dtCadastroData
        Me._ds_Usuario = ds_Usuario
    End Sub

    ''' <summary>
    ''' Does not assign Id, so it keeps whatever value the base class gives it.
    ''' </summary>
    Public Sub New(dsHostName As String, inTipo As EToolTipType, dsTitulo As String, dsTexto As String, cdFinalizaId As Long, dtCadastroData As Date, ds_Usuario As String)
        Me._dsHostName = dsHostName
        Me._inTipo = inTipo
        Me._dsTitulo = dsTitulo
        Me._dsTexto = dsTexto
        Me._cdFinalizaId = cdFinalizaId
        Me._dtCadastroData = dtCadastroData
        Me._ds_Usuario = ds_Usuario
    End Sub

#End Region

#Region "Propriedades"

    Private _dsHostName As String

    Public ReadOnly Property dsHostName() As String
        Get
            Return _dsHostName
        End Get
    End Property

    Private _inTipo As EToolTipType

    Public ReadOnly Property inTipo() As EToolTipType
        Get
            Return _inTipo
        End Get
    End Property

    Private _dsTitulo As String

    Public ReadOnly Property dsTitulo() As String
        Get
            Return _dsTitulo
        End Get
    End Property

    Private _dsTexto As String

    Public ReadOnly Property dsTexto() As String
        Get
            Return _dsTexto
        End Get
    End Property

    Private _cdFinalizaId As Long

    Public ReadOnly Property cdFinalizaId() As Long
        Get
            Return _cdFinalizaId
        End Get
    End Property

    Private _dtCadastroData As DateTime

    Public ReadOnly Property dtCadastroData() As DateTime
        Get
            Return _dtCadastroData
        End Get
    End Property

    Private _ds_Usuario As String

    Public ReadOnly Property ds_Usuario() As String
        Get
            Return _ds_Usuario
        End Get
    End Property

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' NotNull and NotEmpty both fail on a null host, so a missing value yields the message twice;
    ''' an empty or whitespace-only string fails NotEmpty alone.
    ''' </summary>
    Private Sub ValidaDsHostName()
        RuleFor(Function(x) x.dsHostName).NotNull().WithMessage("O host do computador deve ser informado.")
        RuleFor(Function(x) x.dsHostName).NotEmpty().WithMessage("O host do computador deve ser informado.")
    End Sub

    Private Sub ValidaDsTitulo()
        RuleFor(Function(x) x.dsTitulo).NotNull().WithMessage("O título da notificação deve ser informado.")
        RuleFor(Function(x) x.dsTitulo).NotEmpty().WithMessage("O título da notificação deve deve ser informado.")
    End Sub

    Private Sub ValidaDsTexto()
        RuleFor(Function(x) x.dsTexto).NotNull().WithMessage("O texto da notificação deve ser informado.")
        RuleFor(Function(x) x.dsTexto).NotEmpty().WithMessage("O texto da notificação deve ser informado.")
    End Sub

    Private Sub ValidaDsUsuario()
        ' Only notifications of type eErroContabilizacao must carry a user name; for every other
        ' type ds_Usuario may be null or empty.
        If (inTipo = EToolTipType.eErroContabilizacao) Then
            RuleFor(Function(x) x.ds_Usuario).NotNull().WithMessage("O nome do usuário deve ser informado.")
            RuleFor(Function(x) x.ds_Usuario).NotEmpty().WithMessage("O nome do usuário deve ser informado.")
        End If

    End Sub

    ''' <summary>
    ''' For a DateTime, NotEmpty rejects the default value, which is Date.MinValue, so an unset date
    ''' triggers both rules and the message appears twice.
    ''' </summary>
    Private Sub ValidadtCadastroData()
        RuleFor(Function(x) x.dtCadastroData).NotEqual(Date.MinValue).WithMessage("A data de cadastro deve ser informada.")
        RuleFor(Function(x) x.dtCadastroData).NotEmpty().WithMessage("A data de cadastro deve ser informada.")
    End Sub

    ''' <summary>
    ''' cdFinalizaId and inTipo get no rule; inTipo only selects whether the user name rule is
    ''' added.
    ''' </summary>
    Private Sub Validar()

        'Chamada de métodos de validação.
        ValidaDsHostName()
        ValidaDsTitulo()
        ValidaDsTexto()
        ValidaDsUsuario()
        ValidadtCadastroData()

        Me.ValidationResult = Me.Validate(Me)
    End Sub

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Returns only the rule outcome, unlike ContabilizacaoEvento, which also checks Erros.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean

        Validar()

        Return Me.ValidationResult.IsValid
    End Function

#End Region
End Class
