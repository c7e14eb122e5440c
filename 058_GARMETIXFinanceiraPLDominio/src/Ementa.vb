Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.ValueObjects
Imports GARMETIX.Financeira.Dominio.Enumeradores

''' <summary>
''' Classe de Ementa
''' </summary>
Public Class Ementa
    Inherits EntidadeBase(Of Ementa)

#Region "Construtor"
    ''' <summary>
    ''' Construtor padrão de Ementa
    ''' </summary>
    Public Sub New(cdEmenta As Short, descricao As String, dtInicioVigencia As Date, dtFinalVigencia As Date, estado As String)
        ' Values are stored without checks. Invalid input is reported only when EhValido runs.
        _CdEmenta = cdEmenta
        _Descricao = descricao
        _DtInicioVigencia = dtInicioVigencia
        _DtFinalVigencia = dtFinalVigencia
        _Estado = estado
    End Sub
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Identificação única da Ementa
    ''' </summary>
    ''' <value>Int16</value>
    ''' <returns>Id da Ementa</returns>
    Private _CdEmenta As Short

    ''' <summary>
    ''' Identificação única da Ementa
    ''' </summary>
    ''' <returns>Id da Ementa</returns>
    Public ReadOnly Property CdEmenta() As Short
        Get
            Return _CdEmenta
        End Get
    End Property

    ''' <summary>
    ''' Nome da Ementa
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>Nome da Ementa</returns>
    Private _Descricao As String

    ''' <summary>
    ''' Nome da Ementa
    ''' </summary>
    ''' <returns>Nome da Ementa</returns>
    Public ReadOnly Property Descricao() As String
        Get
            Return _Descricao
        End Get
    End Property

    ''' <summary>
    ''' Data que começou a vigorar a ementa
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Data que começou a vigorar a ementa</returns>
    Private _DtInicioVigencia As Date

    ''' <summary>
    ''' Data que começou a vigorar a ementa
    ''' </summary>
    ''' <returns>Data que começou a vigorar a ementa</returns>
    Public ReadOnly Property DtInicioVigencia() As Date
        Get
            Return _DtInicioVigencia
        End Get
    End Property

    ''' <summary>
    ''' Data que deixou vigorar a ementa
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Data que deixou vigorar a ementa</returns>
    Private _DtFinalVigencia As Date

    ''' <summary>
    ''' Data que deixou vigorar a ementa
    ''' </summary>
    ''' <returns>Data que deixou vigorar a ementa</returns>
    Public ReadOnly Property DtFinalVigencia() As Date
        Get
            Return _DtFinalVigencia
        End Get
    End Property

    ''' <summary>
    ''' Estado da Ementa, se ativo, inativo ou excluído
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>Estado da Ementa, se ativo, inativo ou excluído</returns>
    Private _Estado As String
    ''' <summary>
    ''' Estado da Ementa, se ativo, inativo ou excluído
    ''' </summary>
    ''' <returns>Estado da Ementa, se ativo, inativo ou excluído</returns>
    Public ReadOnly Property Estado() As String
        Get
            Return _Estado
        End Get
    End Property
#End Region

#Region "Validação"
    ''' <summary>
    ''' Validação do ID do A ementa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarIdEmenta()
        ' This rule checks the inherited Id, not CdEmenta. The constructor never assigns Id,
        ' so Id must be set before EhValido or this rule fails.
        RuleFor(Function(x) x.Id).GreaterThan(0).WithMessage("A ementa deve ser informada.")
    End Sub

    ''' <summary>
    ''' Validação da descrição da ementa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarDescricao()
        ' A null description gets only this message, since the Length check below lets null
        ' through.
        RuleFor(Function(x) x.Descricao).NotNull().WithMessage("A descrição da ementa deve ser informada.")
        ' Counts characters inclusively: "A" fails, 2 or 250 characters pass, 251 fails.
        RuleFor(Function(x) x.Descricao).Length(2, 250).WithMessage("O nome precisa ter entre 2 e 250 caracteres.")
    End Sub

    ''' <summary>
    ''' Validação da data de inicição da vigência da ementa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarDtInicioVigencia()
        ' In Visual Basic, Nothing for a Date is its default value, 01/01/0001 00:00. So this
        ' rejects an unset date, and any other date passes.
        RuleFor(Function(x) x.DtInicioVigencia).NotEqual(Date.MinValue).WithMessage("A data de início da vigência deve ser informada.")
    End Sub

    ''' <summary>
    ''' Validação da data final da vigência da ementa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarDtFinalVigencia()
        ' No rule compares the two dates, so a final date earlier than the start date still
        ' passes.
        RuleFor(Function(x) x.DtFinalVigencia).NotEqual(Date.MinValue).WithMessage("A data final de vigência deve ser informada.")
    End Sub

    ''' <summary>
    ''' Validação da situação da ementa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidarEstado()
        ' A null Estado fails both NotNull and NotEmpty, so it yields two messages.
        RuleFor(Function(x) x.Estado).NotNull().WithMessage("O estado deve ser informado.")
        ' NotEmpty also rejects an empty string and a string of only spaces.
        RuleFor(Function(x) x.Estado).NotEmpty().WithMessage("O tipo deve ser informado.")
        ' The length must be exactly 2. "A" and "ABC" both fail.
        RuleFor(Function(x) x.Estado).Length(2, 2).WithMessage("O estado precisa ter 2 caracteres.")
    End Sub

    ''' <summary>
    ''' Valida a ementa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Validar()
        ' Rules must be registered before Validate below runs, because Validate evaluates only
        ' the rules present at that moment.
        ValidarIdEmenta()
        ValidarDescricao()
        ValidarDtInicioVigencia()
        ValidarDtFinalVigencia()
        ValidarEstado()
        Me.ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return Me.ValidationResult.IsValid
    End Function
#End Region
End Class
