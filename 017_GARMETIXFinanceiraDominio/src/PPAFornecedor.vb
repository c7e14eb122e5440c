Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
'''  Classe de Domínio Fornecedor
''' </summary>
Public Class PPAFornecedor
    Inherits EntidadeBase(Of PPAFornecedor)


    ''' <summary>
    ''' Checked together with cdFornecedor in ValidarChave; zero is accepted and only negative
    ''' values fail.
    ''' </summary>
    Public Property cdUnidadeGestora As Short

    ''' <summary>
    ''' Obtém ou define o código de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' o código do fornecedor a ser definido.
    ''' </value>
    Public Property cdFornecedor As Integer

    ''' <summary>
    ''' Obtém ou define o nome de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nome do fornecedor a ser definido.
    ''' </value>
    Public Property nmFornecedor As String

    ''' <summary>
    ''' Obtém ou define o nome de fantasia de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' o nome de fantasia do fornecedor a ser definido.
    ''' </value>
    Public Property nmFantasia As String

    Public Property idTipoFornecedor As Short

    ''' <summary>
    ''' Obtém ou define o cgc_cpf de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cgc_cpf do fornecedor a ser definido.
    ''' </value>
    Public Property nrCgcCpf As Decimal

    ''' <summary>
    ''' Obtém ou define o nrInscricaoEstadual de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nrInscricaoEstadual do fornecedor a ser definido.
    ''' </value>
    Public Property nrInscricaoEstadual As String

    ''' <summary>
    ''' Obtém ou define o nrInscricaoMunicipal de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nrInscricaoMunicipal do fornecedor a ser definido.
    ''' </value>
    Public Property nrInscricaoMunicipal As String

    ''' <summary>
    ''' Obtém ou define o cd_atividade de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cd_atividade do fornecedor a ser definido.
    ''' </value>
    Public Property cdAtividade As Short

    ''' <summary>
    ''' Obtém ou define o nrTelefone de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nrTelefone do fornecedor a ser definido.
    ''' </value>
    Public Property nrTelefone As String

    ''' <summary>
    ''' Obtém ou define o nrFaxTelex de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nrFaxTelex do fornecedor a ser definido.
    ''' </value>
    Public Property nrFaxTelex As String

    ''' <summary>
    ''' Obtém ou define o edInternet de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O edInternet do fornecedor a ser definido.
    ''' </value>
    Public Property edInternet As String

    ''' <summary>
    ''' Obtém ou define o nmContato de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nmContato do fornecedor a ser definido.
    ''' </value>
    Public Property nmContato As String

    ''' <summary>
    ''' Obtém ou define o cd_logradouro de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cd_logradouro do fornecedor a ser definido.
    ''' </value>
    Public Property cdLogradouro As Integer

    ''' <summary>
    ''' Obtém ou define o nrSegmento de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nrSegmento do fornecedor a ser definido.
    ''' </value>
    Public Property nrSegmento As Short

    ''' <summary>
    ''' Obtém ou define o nrLogradouro de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nrLogradouro do fornecedor a ser definido.
    ''' </value>
    Public Property nrLogradouro As String

    ''' <summary>
    ''' Obtém ou define o dt_ano_criacao de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O dt_ano_criacao do fornecedor a ser definido.
    ''' </value>
    Public Property dtAnoCriacao As Short

    ''' <summary>
    ''' Obtém ou define o nr_pis de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O nr_pis do fornecedor a ser definido.
    ''' </value>
    Public Property nrPIS As Decimal

    ''' <summary>
    ''' Obtém ou define o cd_ci de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cd_ci do fornecedor a ser definido.
    ''' </value>
    Public Property cdCI As Decimal

    ''' <summary>
    ''' Obtém ou define o cd_grupo_cbo_cargo de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cd_grupo_cbo_cargo do fornecedor a ser definido.
    ''' </value>
    Public Property cdGrupoCboCargo As Integer

    ''' <summary>
    ''' Obtém ou define o cd_cbo_cargo de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cd_cbo_cargo do fornecedor a ser definido.
    ''' </value>
    Public Property cdCboCargo As Short

    ''' <summary>
    ''' Obtém ou define o cd_conta_contabil_compensado de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cd_conta_contabil_compensado do fornecedor a ser definido.
    ''' </value>
    Public Property cdContaContabilCompensado As Integer

    ''' <summary>
    ''' Obtém ou define o cdNaturezaCredito do fornecedor.
    ''' </summary>
    ''' <value>
    ''' O cdNaturezaCredito do fornecedor.
    ''' </value>
    Public Property cdNaturezaCredito As Short

    ''' <summary>
    ''' Obtém ou define o id_tipo_fornecimento de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O id_tipo_fornecimento do fornecedor a ser definido.
    ''' </value>
    Public Property idTipoFornecimento As String

    ''' <summary>
    ''' Obtém ou define o id_operacao de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O id_operacao do fornecedor a ser definido.
    ''' </value>
    Public Property idOperacao As String

    ''' <summary>
    ''' Obtém ou define o id_apto_receber_recursos_antecipados de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O id_apto_receber_recursos_antecipados do fornecedor a ser definido.
    ''' </value>
    Public Property idAptoReceberRecursosAntecipados As Short

    ''' <summary>
    ''' Obtém ou define o ds_hash de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O ds_hash do fornecedor a ser definido.
    ''' </value>
    Public Property dsHASH As String

    ''' <summary>
    ''' Obtém ou define o id_tipo_instituicao_credora de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O id_tipo_instituicao_credora do fornecedor a ser definido.
    ''' </value>
    <DataMember(Name:="ID_TIPO_INSTITUICAO_CREDORA")>
    Public Property idTipoInstituicaoCredora As Short

    ''' <summary>
    ''' Obtém ou define o DtInclusao de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O DtInclusao do fornecedor a ser definido.
    ''' </value>
    <DataMember(Name:="DT_INCLUSAO")>
    Public Property dtInclusao As DateTime

    ''' <summary>
    ''' Obtém ou define o DtAlteracao de um fornecedor.
    ''' </summary>
    ''' <value>
    ''' O DtAlteracao do fornecedor a ser definido.
    ''' </value>
    <DataMember(Name:="DT_ALTERACAO")>
    Public Property dtAlteracao As DateTime

    ''' <summary>
    ''' Created with the entity, so the nested LocalExtra rules always have an object to read from,
    ''' even when no address was loaded.
    ''' </summary>
    Public Property LocalExtra As New LocalExtra

    ''' <summary>
    ''' Rules for the two key codes, registered before Validate(Me) runs in Validar.
    ''' </summary>
    Private Sub ValidarChave()
        ' Zero passes this rule; only a negative unit code, for example -1, fails.
        RuleFor(Function(x) x.cdUnidadeGestora).GreaterThanOrEqualTo(0).WithMessage("A unidade gestora é obrigatória.")
        ' NotEmpty on an Integer fails only for the default value 0; any other positive or
        ' negative code passes.
        RuleFor(Function(x) x.cdFornecedor).NotEmpty.WithMessage("O código é obrigatório.")
    End Sub

    Private Sub ValidarNome()
        ' Both validators run on every call. Nothing, empty or blank text fails only NotEmpty,
        ' because the length check lets Nothing through. A 51-character name fails only the length
        ' check.
        RuleFor(Function(x) x.nmFornecedor).NotEmpty.WithMessage("O nome do fornecedor é obrigatório.").MaximumLength(50).WithMessage("O nome pode ter no máximo 50 caracteres")
        ' The trade name is optional: Nothing or empty passes, and only text longer than 30
        ' characters fails.
        RuleFor(Function(x) x.nmFantasia).MaximumLength(30).WithMessage("O nome fantasia pode ter no máximo 30 caracteres")
    End Sub

    ''' <summary>
    ''' Address limits are read through LocalExtra; each field is optional and only its length is
    ''' checked, so Nothing passes.
    ''' </summary>
    Private Sub ValidarTamanhosMaximosLocalExtra()
        RuleFor(Function(x) x.LocalExtra.Logradouro).MaximumLength(40).WithMessage("O logradouro pode ter no máximo 40 caracteres")
        RuleFor(Function(x) x.LocalExtra.Bairro).MaximumLength(30).WithMessage("O bairro pode ter no máximo 30 caracteres")
        RuleFor(Function(x) x.LocalExtra.Cidade).MaximumLength(45).WithMessage("A cidade pode ter no máximo 45 caracteres")
        ' A three-character value fails; Nothing, an empty value or a two-letter value passes.
        RuleFor(Function(x) x.LocalExtra.UF).MaximumLength(2).WithMessage("A UF pode ter no máximo 2 caracteres")
    End Sub

    ''' <summary>
    ''' Every rule must be registered before Validate(Me) runs, or the entity is checked against an
    ''' incomplete set. Errors appear in ValidationResult in the order the rules were added: key,
    ''' name, type, then address.
    ''' </summary>
    Private Sub Validar()
        ValidarChave()
        ValidarNome()
        RuleFor(Function(x) x.idTipoFornecedor).IsInEnum.WithMessage("Tipo de fornecedor inválido")
        ValidarTamanhosMaximosLocalExtra()
        ' The outcome is kept in ValidationResult, so callers can read the messages after EhValido
        ' returns.
        ValidationResult = Validate(Me)
    End Sub

    ''' <summary>
    ''' Runs the whole validation on each call, so the answer reflects the property values at call
    ''' time and not an earlier check.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
