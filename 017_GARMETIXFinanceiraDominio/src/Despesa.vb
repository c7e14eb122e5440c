Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Classe que representa uma despesa 
''' </summary>
''' <remarks></remarks>
Public Class Despesa
    Inherits EntidadeBase(Of Despesa)

#Region " Propriedades Privadas "

    ''' <summary>
    ''' Integer and Short fields default to 0 and string fields to Nothing, so an unset code reads
    ''' as 0 and cannot be told apart from a real code 0.
    ''' </summary>
    Private _CodigoDespesa As Integer
    ''' <summary>
    ''' This is held as Integer here, while PPAPessoa holds cdUnidadeGestora as Short. Converting a
    ''' value above 32767 into that Short raises an overflow.
    ''' </summary>
    Private _CodigoUnidadeGestora As Integer
    ''' <summary>
    ''' Short fields accept only -32768 to 32767. A code outside that range needs the field, the
    ''' property and every mapping that fills it widened together.
    ''' </summary>
    Private _CodigoOrgao As Short
    Private _CodigoUnidadeOrcamentaria As Short
    Private _CodigoUnidadeExecutora As Short
    Private _CodigoFonteRecurso As Integer
    Private _CodigoAplicacao As Integer
    Private _IdTipoDotacao As Short
    ''' <summary>
    ''' This code is kept as String, so leading zeros and separators survive exactly as given, and
    ''' an unset value is Nothing rather than empty.
    ''' </summary>
    Private _CodigoProgramaTrabalho As String
    Private _IdIncorporacaoPatrimonial As String
    ''' <summary>
    ''' The code is stored apart from its description in _DescricaoNaturezaDespesa, and nothing in
    ''' this class keeps the two in step.
    ''' </summary>
    Private _CodigoNaturezaDespesa As String
    Private _DescricaoNaturezaDespesa As String
    ''' <summary>
    ''' This backs TipoTransferencia, which is exchanged under the name CD_COMPLEMENTO. It is a
    ''' separate value from _CodigoComplemento.
    ''' </summary>
    Private _TipoTransferencia As Short
    Private _CodigoFuncao As Short
    Private _CodigoPrograma As Short
    Private _CodigoDestino As Short
    Private _CodigoProjetoAtividade As Short
    Private _CodigoSubProjetoSubAtividade As Short
    ''' <summary>
    ''' This backs CodigoComplemento, which is exchanged under the name cdSubPrograma.
    ''' </summary>
    Private _CodigoComplemento As Integer


#End Region

#Region " Propriedades públicas "

    ''' <summary>
    ''' Codigo da despesa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdDespesa")>
    Public Property CodigoDespesa() As Integer
        Get
            Return _CodigoDespesa
        End Get
        Set(value As Integer)
            ' Setters here store the value as given, and no range or format rule is applied on
            ' assignment.
            _CodigoDespesa = value
        End Set
    End Property

    ''' <summary>
    ''' Código da unidade gestora
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora() As Integer
        Get
            Return _CodigoUnidadeGestora
        End Get
        Set(value As Integer)
            _CodigoUnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Criando uma propriedade para o cd_orgao (código do orgão)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdOrgao")>
    Public Property CodigoOrgao() As Short
        Get
            Return _CodigoOrgao
        End Get
        Set(value As Short)
            _CodigoOrgao = Value
        End Set
    End Property

    ''' <summary>
    ''' Criando a propriedade para o cd_unidade(código da unidade orçamentaria)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    <DataMember(Name:="cdUnidade")>
    Public Property CodigoUnidadeOrcamentaria() As Short
        Get
            ' The exchanged name is cdUnidade, not the property name. Renaming the property leaves
            ' the exchange name as it is, but editing the attribute breaks peers that read
            ' cdUnidade.
            Return _CodigoUnidadeOrcamentaria
        End Get
        Set(value As Short)
            _CodigoUnidadeOrcamentaria = value
        End Set
    End Property

    ''' <summary>
    ''' Criando a propriedade para cd_departamento (código da unidade executora)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdDepartamento")>
    Public Property CodigoUnidadeExecutora() As Short
        Get
            ' This is exchanged as cdDepartamento. Keep the attribute name when renaming the
            ' property.
            Return _CodigoUnidadeExecutora
        End Get
        Set(value As Short)
            _CodigoUnidadeExecutora = value
        End Set
    End Property

    ''' <summary>
    ''' Criando a propriedade para cd_fonte_recurso(código da fonte de recurso)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdFonteRecurso")>
    Public Property CodigoFonteRecurso() As Integer
        Get
            Return _CodigoFonteRecurso
        End Get
        Set(value As Integer)
            _CodigoFonteRecurso = value
        End Set
    End Property

    ''' <summary>
    ''' Criando a propriedade para o código de aplicação
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdAplicacao")>
    Public Property CodigoAplicacao() As Integer
        Get
            Return _CodigoAplicacao
        End Get
        Set(value As Integer)
            _CodigoAplicacao = value
        End Set
    End Property

    ''' <summary>
    ''' Criando a propriedade para o id do tipo de dotação
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    <DataMember(Name:="IdTipoDotacao")>
    Public Property IdTipoDotacao() As Short
        Get
            ' The data member name starts with a capital I, unlike the other names here. Member
            ' names are matched case-sensitively, so the casing must stay as is.
            Return _IdTipoDotacao
        End Get
        Set(value As Short)
            _IdTipoDotacao = value
        End Set
    End Property

    ''' <summary>
    ''' Criando propriedade para o cod de programa de trabalho 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdProgramaTrabalho")>
    Public Property CodigoProgramaTrabalho() As String
        Get
            Return _CodigoProgramaTrabalho
        End Get
        Set(value As String)
            _CodigoProgramaTrabalho = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade para id de incorporação patrimonial
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    <DataMember(Name:="idIncorporacaoPatrimonial")>
    Public Property IdIncorporacaoPatrimonial() As String
        Get
            Return _IdIncorporacaoPatrimonial
        End Get
        Set(value As String)
            _IdIncorporacaoPatrimonial = value
        End Set
    End Property

    ''' <summary>
    ''' Codigo natureza da despesa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdNaturezaDespesa")>
    Public Property CodigoNaturezaDespesa() As String
        Get
            Return _CodigoNaturezaDespesa
        End Get
        Set(value As String)
            _CodigoNaturezaDespesa = value
        End Set
    End Property

    ''' <summary>
    ''' Descrição da natureza da despesa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="dsNaturezaDespesa")>
    Public Property DescricaoNaturezaDespesa() As String
        Get
            Return _DescricaoNaturezaDespesa
        End Get
        Set(value As String)
            _DescricaoNaturezaDespesa = value
        End Set
    End Property

    ''' <summary>
    ''' Criando uma propriedade para o cd_complemento (tipo de transferência)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="CD_COMPLEMENTO")>
    Public Property TipoTransferencia() As Short
        Get
            ' The exchanged name CD_COMPLEMENTO belongs to this property and not to
            ' CodigoComplemento. Swapping the attribute names would exchange each value under the
            ' other's key.
            Return _TipoTransferencia
        End Get
        Set(value As Short)
            _TipoTransferencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade código da função
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdFuncao")>
    Public Property CodigoFuncao() As Short
        Get
            Return _CodigoFuncao
        End Get
        Set(value As Short)
            _CodigoFuncao = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade para código de programa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdPrograma")>
    Public Property CodigoPrograma() As Short
        Get
            Return _CodigoPrograma
        End Get
        Set(value As Short)
            _CodigoPrograma = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade para código do destino
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdDestino")>
    Public Property CodigoDestino() As Short
        Get
            Return _CodigoDestino
        End Get
        Set(value As Short)
            _CodigoDestino = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade para código Projeto ou Atividade
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdProjetoAtividade")>
    Public Property CodigoProjetoAtividade() As Short
        Get
            Return _CodigoProjetoAtividade
        End Get
        Set(value As Short)
            _CodigoProjetoAtividade = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade  para código sub projeto ou atividade
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdSubProjetoSubAtividade")>
    Public Property CodigoSubProjetoSubAtividade() As Short
        Get
            Return _CodigoSubProjetoSubAtividade
        End Get
        Set(value As Short)
            _CodigoSubProjetoSubAtividade = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade para o codigo de complemento de despesa
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataMember(Name:="cdSubPrograma")>
    Public Property CodigoComplemento() As Integer
        Get
            ' This value travels under cdSubPrograma. Peers must map that key to this complement
            ' code.
            Return _CodigoComplemento
        End Get
        Set(value As Integer)
            _CodigoComplemento = value
        End Set
    End Property
#End Region

#Region " Métodos Públicos "
    ''' <summary>
    ''' Qualquer classe que herde de EntidadeBase deve obrigatoriamente implementar EhValido
    ''' Este método é o responsável por todas as verificações se classe está em seu estado integro e válido.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function EhValido() As Boolean

        ''Retornando true para permitir salvar Despesa sem dar erro inexperado no banco de dados
        Return True

    End Function
#End Region

End Class
