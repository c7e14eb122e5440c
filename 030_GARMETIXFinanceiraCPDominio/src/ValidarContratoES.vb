' Adds field-level rules for Contrato on top of the shared rules that the base constructor
' registers. They cover identification, process numbers, funding codes and the order of the
' signature, validity, rescission and movement dates. The constructor only forwards its arguments,
' so these extra rules exist only after ObterRegras is called. Calling it a second time would
' register every rule twice, and each failure would then be reported twice.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio

Public Class ValidarContratoES
    Inherits ValidarContratoBase

#Region " Construtores "

    ''' <summary>
    ''' This registers only the base rules; ObterRegras must still be called to add the ones below.
    ''' </summary>
    Public Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

#End Region

#Region " Métodos "

    Public Overrides Sub ObterRegras()

        RuleFor(Function(x) x.CodigoUnidadeGestora).
                    GreaterThanOrEqualTo(0).
                    WithMessage("A Unidade Gestora é obrigatória.")

        RuleFor(Function(x) x.Ano).
            GreaterThan(0).
            WithMessage("O Ano do Contrato é obrigatório.")

        RuleFor(Function(x) x.Numero).
            NotEmpty().
            WithMessage("O Número do Contrato é obrigatório.")

        RuleFor(Function(x) x.CodigoTipoContratacao).
            GreaterThan(0).
            WithMessage("O Tipo de Contratação é obrigatório.")


        ' Only the value zero is rejected here.
        RuleFor(Function(x) x.CodigoFornecedor).
           NotEqual(0).
           WithMessage("O Fornecedor é obrigatório.")

        ' With Ano 2020, an AnoProcesso of 2021 passes the first check and fails the second, while
        ' 0 fails the first.
        RuleFor(Function(x) x.AnoProcesso).
            GreaterThan(0).
            WithMessage("O Ano do Processo é obrigatório.").
            LessThanOrEqualTo(Function(x) x.Ano).
            WithMessage("O Ano do Processo não pode ser maior que o Ano do Contrato.")

        ' NotEmpty catches empty strings, which the pattern alone would accept. A value such as
        ' 2020/01 fails because of the slash.
        RuleFor(Function(x) x.NumeroProcesso).
            NotEmpty().
            WithMessage("O Número do Processo é obrigatório.").
            Matches("^[a-zA-Z0-9]*$").
            WithMessage("O Número do Processo poderá ser formado apenas por letras ou números.")

        RuleFor(Function(x) x.DescricaoObjeto).
            NotEmpty().
            WithMessage("A Descrição é obrigatória.").
            MinimumLength(10).
            WithMessage("A Descrição deve possuir no mínimo 10 caracteres.")

        ' An unset date equals Date.MinValue and fails NotEmpty.
        RuleFor(Function(x) x.DataAssinatura).
            NotEmpty().
            WithMessage("A Data de Assinatura é obrigatória").
            InclusiveBetween(New Date(1950, 1, 1), New Date(2050, 12, 31)).WithMessage("A Data de Assinatura deverá estar entre 01/01/1950 e 31/12/2050.")

        ' A signature on 15/03/2021 with Ano 2020 fails here even when every other date rule
        ' passes.
        RuleFor(Function(x) x.DataAssinatura.Year).
            Equal(Function(x) x.Ano).
            WithMessage("O Ano da Data de Assinatura do Contrato não pode ser diferente do Ano do Contrato.")

        RuleFor(Function(x) x.AnoProcessoAdministrativo).
            NotEmpty().
            WithMessage("O Ano do Processo Administrativo é obrigatório.").
            LessThanOrEqualTo(Function(x) x.Ano).
            When(Function(x) x.AnoProcessoAdministrativo > 0). 'ESTA QUESTÃO CONDICIONAL TEM QUE SER ANTES DO WithMessage. 
            WithMessage("O Ano do Processo não pode ser maior que o Ano do Contrato.")

        RuleFor(Function(x) x.NumeroProcessoAdministrativo).
            NotEmpty().
            WithMessage("O Número do Processo Administrativo é obrigatório.").
            Matches("^[a-zA-Z0-9]*$").
            WithMessage("O Número do Processo Administrativo poderá ser formado apenas por letras ou números.")

        RuleFor(Function(x) x.CodigoFonteRecurso).
            NotEmpty().
            WithMessage("A Fonte de Recurso é obrigatória.")

        RuleFor(Function(x) x.CodigoAplicacao).
            NotEmpty().
            WithMessage("O Código de Aplicação é obrigatório.")

        ' Together with the DataTermino rule below, a start date after the end date is reported
        ' under both properties.
        RuleFor(Function(x) x.DataInicioVigencia).
            NotEmpty().
            WithMessage("A Data de Início da Vigência é obrigatória.").
            LessThanOrEqualTo(Function(x) x.DataTermino).
            WithMessage("A Data de Início da Vigência não pode ser maior que a Data de Término da Vigência do contrato.")

        RuleFor(Function(x) x.DataTermino).
            NotEmpty().
            WithMessage("A Data de Término é obrigatória.").
            GreaterThanOrEqualTo(Function(x) x.DataAssinatura).
            WithMessage("A Data de Término não pode ser menor que a Data de Assinatura.").
            GreaterThanOrEqualTo(Function(x) x.DataInicioVigencia).
            WithMessage("A Data de Término não pode ser menor que a Data de Início da Vigência.").
            InclusiveBetween(New Date(1950, 1, 1), New Date(2050, 12, 31)).
            WithMessage("A Data de Término deverá estar entre 01/01/1950 e 31/12/2050.")

        ' The When covers only the comparison before it. An unset DataRescisao still reaches
        ' LessThanOrEqualTo and passes, since Date.MinValue is never later than DataTermino.
        RuleFor(Function(x) x.DataRescisao).
            GreaterThanOrEqualTo(Function(x) x.DataInicioVigencia).
            When(Function(x) Not x.DataRescisao.Equals(Date.MinValue)).
            WithMessage("A Data de Rescisão não pode ser menor que a Data de Início do Contrato.").
            LessThanOrEqualTo(Function(x) x.DataTermino).
            WithMessage("A Data de Rescisão não pode ser maior que a Data de Término do Contrato.")

        ' The latest movement date is found by sorting in descending order and taking the first
        ' entry. The Any guard keeps First from throwing on an empty list, and Movimento itself
        ' must not be Nothing. For example, movements on 10/02 and 20/03 require DataTermino on or
        ' after 20/03.
        RuleFor(Function(x) x.DataTermino).
            GreaterThanOrEqualTo(Function(x) x.Movimento.OrderByDescending(Function(t) t.DataMovimento).First.DataMovimento).
            When(Function(x) x.Movimento.Any).
            WithMessage(Function(x) $"Data do término inferior a data do último movimento do contrato ({x.Movimento.OrderByDescending(Function(t) t.DataMovimento).First.DataMovimento})!")

    End Sub

#End Region

End Class
