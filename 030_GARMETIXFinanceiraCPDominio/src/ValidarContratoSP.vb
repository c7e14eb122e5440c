''' <summary>
''' Validates a Contrato with FluentValidation rules on top of the base contract validator. The
''' constructor passes the fiscal year and movement parameters to the base and keeps the year as
''' well, because the two supplier checks read it so they apply only from 2022 on. ObterRegras
''' registers field, date-range and cross-field rules, plus checks that tie contracting type 14 to
''' supplier types 1, 2, 6 and 7 in both directions. EhTipoContratacaoValidaIntegracao limits which
''' contracting types count for integration.
''' </summary>
Public Class ValidarContratoSP
    Inherits ValidarContratoBase

    ''' <summary>
    ''' Read only by the two supplier checks, which it switches on from 2022.
    ''' </summary>
    Private Property Exercicio As Integer

    Public Sub New(parExercicio As Integer, parametroMovimento As GARMETIX.Financeira.Dominio.ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
        Me.Exercicio = parExercicio
    End Sub

    Public Overrides Sub ObterRegras()

        RuleFor(Function(x) x.CodigoUnidadeGestora).GreaterThanOrEqualTo(0).WithMessage("A Unidade Gestora é obrigatória.")
        RuleFor(Function(x) x.Ano).GreaterThan(0).WithMessage("O Ano do Contrato é obrigatório.")
        RuleFor(Function(x) x.Numero).NotEmpty.WithMessage("O Número do Contrato é obrigatório.")
        RuleFor(Function(x) x.CodigoTipoContratacao).GreaterThan(0).WithMessage("O Tipo de Contratação é obrigatório.")
        ' NotEqual(0) rejects only zero, whereas the type and year rules demand positive values.
        RuleFor(Function(x) x.CodigoFornecedor).NotEqual(0).WithMessage("O Fornecedor é obrigatório.")

        'NumeroProcesso
        RuleFor(Function(x) x.AnoProcesso).GreaterThan(0).WithMessage("O Ano do Processo é obrigatório.").LessThanOrEqualTo(Function(x) x.Ano).WithMessage("O Ano do Processo não pode ser maior que o Ano do contrato.")
        ' Only ASCII letters and digits pass: "123ABC" is accepted, "123/2022" fails on the slash,
        ' and accented letters fail too.
        RuleFor(Function(x) x.NumeroProcesso).NotEmpty.WithMessage("O número do processo é obrigatório.").Matches("^[a-zA-Z0-9]*$").WithMessage("O Número do Processo poderá ser formado apenas por letras ou números.")


        'DescricaoObjeto
        RuleFor(Function(x) x.DescricaoObjeto).NotEmpty.WithMessage("A Descrição é obrigatória.").MinimumLength(10).WithMessage("A Descrição deve possuir no mínimo 10 caracteres.")

        'DataAssinatura
        RuleFor(Function(x) x.DataAssinatura).NotEmpty.WithMessage("A Data de Assinatura é obrigatória.").InclusiveBetween(New DateTime(1950, 1, 1), New DateTime(2050, 12, 31)).WithMessage("A Data de Assinatura deverá estar entre 01/01/1950 e 31/12/2050.")
        ' A signature in any month of 2023 passes only when Ano is 2023.
        RuleFor(Function(x) x.DataAssinatura.Year).Equal(Function(x) x.Ano).WithMessage("O Ano da Data de Assinatura do Contrato não pode ser diferente do Ano do Contrato.")

        'DataInicioVigencia
        RuleFor(Function(x) x.DataInicioVigencia).NotEmpty.WithMessage("A Data de Início da Vigência é obrigatória.").LessThanOrEqualTo(Function(x) x.DataTermino).WithMessage("A Data de Início da Vigência não pode ser maior que a Data de Término da Vigência do contrato.")

        'DataTermino
        RuleFor(Function(x) x.DataTermino).NotEmpty.WithMessage("A Data de Término é obrigatória.").InclusiveBetween(New DateTime(1950, 1, 1), New DateTime(2050, 12, 31)).WithMessage("A Data de Término deverá estar entre 01/01/1950 e 31/12/2050.").
            GreaterThanOrEqualTo(Function(x) x.DataAssinatura).WithMessage("A Data de Término não pode ser menor que a Data de Assinatura.").
            GreaterThanOrEqualTo(Function(x) x.DataInicioVigencia).WithMessage("A Data de Término não pode ser menor que a Data de Início da Vigência.")

        ' The When condition skips the lower-bound check when no rescission date is set, that is,
        ' when it holds DateTime.MinValue.
        RuleFor(Function(x) x.DataRescisao).GreaterThanOrEqualTo(Function(x) x.DataInicioVigencia).When(Function(x) Not x.DataRescisao.Equals(DateTime.MinValue)).WithMessage("A Data de Rescisão não pode ser menor que a Data de Início do Contrato.").LessThanOrEqualTo(Function(x) x.DataTermino).WithMessage("A Data de Rescisão não pode ser maior que a Data de Término do Contrato.")

        ' This is a whole-object rule, because the check needs both the contracting type and the
        ' supplier. With Exercicio 2023 and type 14, supplier type 2 passes and supplier type 3
        ' fails.
        RuleFor(Function(x) x).Must(AddressOf ValidarTipoContracaoInternacionalEhValidaParaFornecedor).WithMessage("De acordo com o comunicado Audesp 007/2022, para o Tipo da Contratação 14-Internacional, o tipo de credor deve ser obrigatoriamente 1-Física, 2-Jurídica, 5-Identificação Internacional - Empresas ou 6-Pessoa Física - Estrangeiro.")
        ' This is the converse of the rule above. From 2022, a supplier of type 6 or 7 with
        ' contracting type 1 fails here, while the rule above passes it because the type is not
        ' 14.
        RuleFor(Function(x) x).Must(AddressOf ValidarTipoContracaoEhValidaParaFornecedorEstrangeiro).WithMessage("De acordo com o comunicado Audesp 007/2022, credores do tipo '5-Identificação Internacional - Empresas' ou '6-Pessoa Física - Estrangeiro' só podem ser cadastrados com o tipo da contratação igual a 14-Internacional.")

    End Sub

    ''' <summary>
    ''' Only contracting codes 1, 2, 3, 4 and 11 count as valid for integration; any other code
    ''' returns False.
    ''' </summary>
    Protected Overrides Function EhTipoContratacaoValidaIntegracao(tipoContratacao As GARMETIX.Financeira.Dominio.TipoContratacao) As Boolean
        Dim listaTipoContratacaoCp As New List(Of Integer)({1, 2, 3, 4, 11})
        Return listaTipoContratacaoCp.Contains(tipoContratacao.Codigo)
    End Function


    Private Function ValidarTipoContracaoInternacionalEhValidaParaFornecedor(contrato As Contrato) As Boolean

        ' Because of AndAlso, TipoContratacao is read only from 2022. Before that year, or for any
        ' type other than 14, the check passes.
        If ((Exercicio >= 2022) AndAlso contrato.TipoContratacao.Codigo = 14) Then
            Return contrato.Fornecedor.idTipoFornecedor = 1 OrElse contrato.Fornecedor.idTipoFornecedor = 2 OrElse contrato.Fornecedor.idTipoFornecedor = 7 OrElse contrato.Fornecedor.idTipoFornecedor = 6
        End If

        Return True
    End Function

    Private Function ValidarTipoContracaoEhValidaParaFornecedorEstrangeiro(contrato As Contrato) As Boolean

        ' Likewise, Fornecedor is read only from 2022, and suppliers of other types pass whatever
        ' the contracting type.
        If ((Exercicio >= 2022) AndAlso (contrato.Fornecedor.idTipoFornecedor = 7 OrElse contrato.Fornecedor.idTipoFornecedor = 6)) Then
            Return contrato.TipoContratacao.Codigo = 14
        End If

        Return True
    End Function

End Class
