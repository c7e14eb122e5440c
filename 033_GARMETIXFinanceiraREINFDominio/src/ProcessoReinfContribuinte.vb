' Links one creditor, with its management unit code, to a process by IdProcesso. Equality is by
' Id. EhValido registers the process-id and creditor rules and then validates this instance.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation
Imports System.Runtime.Serialization


Public Class ProcessoReinfContribuinte
    Inherits EntidadeBase(Of ProcessoReinfContribuinte)

    <DataMember(Name:="ID_PROCESSO")>
    Public Property IdProcesso As Integer

    <DataMember(Name:="CD_CREDOR")>
    Public Property CodigoCredor As Integer

    <DataMember(Name:="UG_CREDOR")>
    Public Property CodigoUnidadeGestoraCredor As Integer

    Public Overrides Function Equals(obj As Object) As Boolean
        ' A cast from a different type throws; Nothing leads to False below.
        Dim outro As ProcessoReinfContribuinte = DirectCast(obj, ProcessoReinfContribuinte)
        If outro Is Nothing Then
            Return False
        End If

        If Object.ReferenceEquals(Me, outro) Then
            Return True
        End If

        ' Identity is the base Id, not the process and creditor pair.
        Return Me.Id.Equals(outro.Id)
    End Function

#Region "Métodos"

    Private Sub ValidarIdProcesso()
        ' The default 0 fails, so a process id must be set before validating.
        RuleFor(Function(x) x.IdProcesso).GreaterThan(0).WithMessage("O processo deve ser informado.")
    End Sub 'ValidarIdProcesso

    Private Sub ValidarCodigoCredor()
        RuleFor(Function(x) x.CodigoCredor).NotNull.WithMessage("O código do credor deve ser informado.")
    End Sub 'ValidarCodigoCredor

    ''' <summary>
    ''' Rules are registered first and Validate runs last on the same instance.
    ''' </summary>
    Private Sub Validar()
        ValidarIdProcesso()
        ValidarCodigoCredor()
        ValidationResult = Validate(Me) ' Isso deve permanecer no final do conjunto de validações
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
#End Region
End Class
