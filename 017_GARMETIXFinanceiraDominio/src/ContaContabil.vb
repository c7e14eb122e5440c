Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Entidade de representação de ContaContabil
''' </summary>
''' <remarks></remarks>
Public Class ContaContabil
    Inherits EntidadeBase(Of ContaContabil)

    ''' <summary>
    ''' Construtor padrão da entidade
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Código da conta contábil
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdContaContabil")>
    Public Property Codigo As Integer

    ''' <summary>
    ''' Descrição da conta contábil
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="dsConta")>
    Public Property Descricao As String

    ''' <summary>
    ''' Tipo da conta contábil - Orçamentária ou Extra-Orçamentária
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="idTipoConta")>
    Public Property TipoConta As Char

    ''' <summary>
    ''' Nível contábil - O seu valor varia de acordo com os níveis criados no sistema
    ''' </summary>
    ''' <remarks>Ex: CD.AG.CT, CD.CT, Agregadora, etc</remarks>
    <DataMember(Name:="cdNivelContabil")>
    Public Property NivelContabil As String

    ''' <summary>
    ''' Código da unidade gestora vinculada a conta contábil (UG ou UGO)
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdUGVinculada")>
    Public Property CodigoUnidadeGestoraVinculada As Integer

    ''' <summary>
    ''' Código da situação da conta contábil - Ativa ou Inativa 
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="idSituacao")>
    Public Property Situacao As Integer
    ''' <summary>
    ''' The wire name cdFonteRecurso binds this field to serialized data, so renaming the
    ''' DataMember breaks that binding.
    ''' </summary>
    <DataMember(Name:="cdFonteRecurso")>
    Public Property CodigoFonteRecurso As Integer

    ''' <summary>
    ''' Código da aplicação 
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdAplicacao")>
    Public Property CodigoAplicacao As Integer

    ''' <summary>
    ''' Define se a conta contábil está ativada ou não
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Ativada As Boolean
        Get
            ' Only Situacao 0 counts as active. Any other code, including an unexpected one,
            ' makes the account inactive.
            Return Situacao = 0
        End Get
    End Property

    ''' <summary>
    ''' This wire name follows a different naming style from the other members and must be kept
    ''' exactly for binding.
    ''' </summary>
    <DataMember(Name:="ID_PRODUTO_FINANCEIRO")>
    Public Property IdProdutoFinanceiro As Integer

    ''' <summary>
    ''' If it is never set, the value is DateTime.MinValue.
    ''' </summary>
    <DataMember(Name:="dtAlteracao")>
    Public Property DataAlteracao As DateTime

    ''' <summary>
    ''' Unlike most members, this has no DataMember attribute, so no wire name is fixed for it.
    ''' </summary>
    Public Property idTipoContaBancariaTCE As Integer

    Public Property idTipoContaTC As Integer

    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException
    End Function
End Class
