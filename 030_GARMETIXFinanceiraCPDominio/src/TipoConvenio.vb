Imports FluentValidation
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Define um Tipo de Convênio
''' </summary>
Public Class TipoConvenio
	Inherits EntidadeBase(Of TipoConvenio)

#Region " Parâmetros "
	''' <summary>
	''' Código
	''' </summary>
	''' <value>Código do tipo de convênio</value>
	<DataMember(Name:="cdTipoConvenio")>
	Public Property Codigo As TipoConvenioEnumerador
	''' <summary>
	''' Descrição
	''' </summary>
	''' <value>Descrição do tipo de convênio</value>
	<DataMember(Name:="nmTipoConvenio")>
	Public Property Descricao As String
	''' <summary>
	''' DataVigencia
	''' </summary>
	''' <value>Data de vigência do tipo de convênio</value>
	<DataMember(Name:="dtVigencia")>
	Public Property DataVigencia As Date
	''' <summary>
	''' Situação
	''' </summary>
	''' <value>Situação do tipo de convênio</value>
	<DataMember(Name:="idSituacao")>
	Public Property Situacao As Short
       ''' <summary>
       ''' Indica se transferencia ou nao
       ''' </summary>
       ''' <value>Indica se transferencia ou nao</value>

       <DataMember(Name:="inTipoConvenio")>
       Public Property InTipoConvenio As Int16


#End Region

#Region " Métodos de Estado "

#Region " Atribuição de Regras de Validação "
       Private Sub ValidarCodigo()
           ' Selecione is a defined enum member, so IsInEnum alone would accept it; this rule
           ' rejects it as the unchosen value.
           RuleFor(Function(x) x.Codigo).NotEqual(TipoConvenioEnumerador.Selecione).WithMessage("O Código é obrigatório.")
           ' Rejects numeric values cast into the enum that match no defined member.
           RuleFor(Function(x) x.Codigo).IsInEnum().WithMessage("O Código não é válido.")
       End Sub

       Private Sub ValidarDescricao()
           ' NotEmpty rejects Nothing, empty and whitespace-only text; MaximumLength lets Nothing
           ' through, so both rules are needed.
           RuleFor(Function(x) x.Descricao).NotEmpty().WithMessage("Não foi informado a descrição.")
           RuleFor(Function(x) x.Descricao).MaximumLength(40).WithMessage("A descrição deve ter tamanho máximo de 40 caracteres.")
       End Sub

       Private Sub ValidarVigencia()
           ' Nothing for a Date is DateTime.MinValue, so this rejects a vigência left at its
           ' default.
           RuleFor(Function(x) x.DataVigencia).GreaterThan(Date.MinValue).WithMessage("Não foi informada a vigência.")
       End Sub

#End Region

       ''' <summary>
       ''' Executa todas as validações da entidade.
       ''' </summary>
       Private Sub Validar()

           ValidarCodigo()
           ValidarDescricao()
           ValidarVigencia()

           ' Rules must be registered before this call; ValidationResult keeps the messages for
           ' the caller.
           ValidationResult = Validate(Me)
       End Sub

       ''' <summary>
       ''' Valida todas as propriedades.
       ''' </summary>
       ''' <returns>Devolve um valor booleano(Falso/Verdadeiro) sobre a validação.</returns>
       Public Overrides Function EhValido() As Boolean

           Validar()

           Return ValidationResult.IsValid
       End Function

#End Region

   End Class
