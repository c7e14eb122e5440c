' Holds the nature description of an expense together with its CodigoOrgao, CodigoUnidade and
' CodigoProgamaTrabalho values, exposed only through read-only properties. The constructor is the
' only place these values are written, so an instance does not change after it is built. EhValido
' is the inherited validation hook, and here it accepts every instance.
Imports GARMETIX.Financeira.Dominio

Public Class ContabilizacaoDespesa
    Inherits Core.EntidadeBase(Of ContabilizacaoDespesa)

#Region "Properties"
    ''' <summary>
    ''' No constructor argument feeds _CodigoDespesa, so CodigoDespesa returns the Short default of
    ''' 0 on any instance built through New.
    ''' </summary>
    Private _CodigoDespesa As Short
    Public ReadOnly Property CodigoDespesa() As Short
        Get
            Return _CodigoDespesa
        End Get

    End Property

    Private ReadOnly _DescricaoNaturezaDespesa As String
    Public ReadOnly Property DescricaoNaturezaDespesa() As String
        Get
            Return _DescricaoNaturezaDespesa
        End Get
    End Property

    Private _CodigoOrgao As Short
    Public ReadOnly Property CodigoOrgao() As Short
        Get
            Return _CodigoOrgao
        End Get
    End Property

    Private _CodigoUnidade As Short
    Public ReadOnly Property CodigoUnidade() As Short
        Get
            Return _CodigoUnidade
        End Get
    End Property

    Private _CodigoProgamaTrabalho As String
    Public ReadOnly Property CodigoProgamaTrabalho() As String
        Get
            Return _CodigoProgamaTrabalho
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Copies the four arguments into the backing fields unchecked, so Nothing strings and zero
    ''' codes are stored as given.
    ''' </summary>
    Public Sub New(dsNaturezaDespesa As String, cdOrgao As Short, cdUnidade As Short, cdProgramaTrabalho As String)
        _DescricaoNaturezaDespesa = dsNaturezaDespesa
        _CodigoOrgao = cdOrgao
        _CodigoUnidade = cdUnidade
        _CodigoProgamaTrabalho = cdProgramaTrabalho
    End Sub

#End Region


#Region "Methods"
    ''' <summary>
    ''' Returns True whatever the field values are, so callers that branch on EhValido never reject
    ''' this entity.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
#End Region

End Class
