' Holds a bank branch's editable data for the application layer, including its neighbourhood and
' bank as nested view models and a FluentValidation result slot. It can display the branch code
' with its check digit and be copied through ICloneable.
Imports FluentValidation
Imports FluentValidation.Results

Imports GARMETIX.Financeira.Dominio

Public Class AgenciaViewModel : Implements ICloneable
    Public Property Id As Integer
    Public Property Codigo As Integer
    Public Property Digito As String = ""
    Public Property Nome As String = ""
    Public Property AnoCriacao As Short
    Public Property Ativo As Boolean
    Public Property Bairro As BairroViewModel
    Public Property Banco As BancoViewModel
    Public Property IdAgenciaBacen As Integer 'veio da antiga
    Public Property IdPostoAtendimentoBacen As Integer
    Public Property Tipo As TipoAgenciaBancaria
    Public Property cdAgenciaTC As String = "" 'veio da antiga
    Public Property idOperacao As String = "" 'veio da antiga
    Public Property Operacao As OperacaoAgenciaEnum

#Region "IDataErrorInfo"
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
#End Region 'IDataErrorInfo

    ''' <summary>
    ''' With Codigo 1234 and Digito "5" this yields "1234-5". If Digito is empty or whitespace it
    ''' yields just "1234", so no trailing dash appears.
    ''' </summary>
    Public ReadOnly Property AgenciaFormatada As String
        Get
            If String.IsNullOrWhiteSpace(Me.Digito) Then
                Return CStr(Me.Codigo)
            Else
                Return Me.Codigo.ToString + "-" + Me.Digito
            End If
        End Get
    End Property

    ''' <summary>
    ''' Banco is a class, so the copy refers to the same BancoViewModel instance as the original
    ''' rather than to a separate one.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New AgenciaViewModel With {.Id = Me.Id, .Bairro = Me.Bairro, .Codigo = Me.Codigo,
        .Nome = Me.Nome, .Banco = Me.Banco, .cdAgenciaTC = Me.cdAgenciaTC,
         .Digito = Me.Digito, .AnoCriacao = Me.AnoCriacao, .Ativo = Me.Ativo,
            .idOperacao = Me.idOperacao, .Operacao = Operacao
        }
    End Function

End Class
