' Validates the functional data of active public agents using FluentValidation. The item validator
' checks one record: required identifiers, dates, codes and workload, plus extra fields that apply
' only for certain link or movement codes. The root validator runs the item validator on every
' entry in Items, on top of the rules it inherits from EventoDtoValidator.
Imports FluentValidation

Public Class DadosFuncionaisAgentePublicoAtivoItemDtoValidator
    Inherits AbstractValidator(Of DadosFuncionaisAgentePublicoAtivoJSonItemDto)

    Public Sub New()
        ' The failure message names the employee through NomeServidor, since the registration
        ' number itself is missing.
        RuleFor(Function(p) p.NumerodaMatricula).NotEmpty _
          .WithMessage(Function(c, p) _
                           String.Format("Funcionário: {0} - Número da matrícula na Unidade não informado.", c.NomeServidor))

        ' Both checks report the same message, so an empty CPF and one made of eleven zeros look
        ' identical to the user.
        RuleFor(Function(p) p.NumeroCPF).NotEmpty _
          .WithMessage(Function(c, p) _
                           String.Format("Matrícula/Contrato: {0}/{1} - Código de identificação do contribuinte na Receita Federal não informado.", c.CdMatricula, c.SqContrato)) _
          .NotEqual("00000000000") _
          .WithMessage(Function(c, p) _
                           String.Format("Matrícula/Contrato: {0}/{1} - Código de identificação do contribuinte na Receita Federal não informado.", c.CdMatricula, c.SqContrato))

        ' Date.MinValue is the default of an unset Date, so a date that was never filled in fails
        ' here.
        RuleFor(Function(p) p.DataInicioVigenciaVinculo).GreaterThan(Date.MinValue) _
          .WithMessage("Data de vigência da nova situação de vínculo ou movimentação do agente público não informada.")

        ' This check is skipped when CodigoTipoVinculo is 14; the cargo check below uses the same
        ' exemption.
        RuleFor(Function(p) p.CodigoTipoQuadroPessoal).GreaterThan(0) _
          .WithMessage("Tipo de quadro de pessoal não informado.") _
          .When(Function(w) Not w.CodigoTipoVinculo = 14)

        RuleFor(Function(p) p.CodigoCargo).NotEmpty _
          .WithMessage(Function(c, p) _
                           String.Format("Funcionário: {0} - Código de cargo não informado.", c.NomeServidor)) _
          .When(Function(w) Not w.CodigoTipoVinculo = 14)

        RuleFor(Function(p) p.DataInicioVigenciaCargo).GreaterThan(Date.MinValue) _
           .WithMessage("Data de início de vigência do cargo não informada.")

        RuleFor(Function(p) p.DescricaoLotacao).NotEmpty _
            .WithMessage("Descrição da lotação não informada.")

        ' Zero, the default of an unset integer code, fails like any negative value.
        RuleFor(Function(p) p.CodigoTipoVinculo).GreaterThan(0) _
                .WithMessage("Tipo de vínculo não informado")

        RuleFor(Function(p) p.CodigoTipoMovimentacao).GreaterThan(0) _
                .WithMessage("Tipo de movimentação não informada")

        RuleFor(Function(p) p.JornadaTrabalhoSemanal_I).GreaterThan(0) _
                .WithMessage("Jornada de trabalho Semanal não informada")

        ' This rule applies when either code matches. For example, link 1 with movement 13 still
        ' requires the destination/origin entity.
        RuleFor(Function(p) p.CodigoEnteDestinoOrigem).GreaterThan(0) _
                .WithMessage("Código do Ente do Destino/Origem não informado") _
                .When(Function(w) {9, 14}.Contains(w.CodigoTipoVinculo) OrElse {8, 9, 13, 14}.Contains(w.CodigoTipoMovimentacao))

        RuleFor(Function(p) p.TipoUnidadeGestoraDestinoOrigem).GreaterThan(0) _
                .WithMessage("Tipo de Unidade Gestora do Destino/Origem não informado") _
                .When(Function(w) {9, 14}.Contains(w.CodigoTipoVinculo) OrElse {8, 9, 13, 14}.Contains(w.CodigoTipoMovimentacao))


        ' The same condition is repeated in all three destination/origin rules, so a change to one
        ' must be copied to the others.
        RuleFor(Function(p) p.CodigoTipoOnus).GreaterThan(0) _
                .WithMessage("Tipo de Ônus não informado") _
                .When(Function(w) {9, 14}.Contains(w.CodigoTipoVinculo) OrElse {8, 9, 13, 14}.Contains(w.CodigoTipoMovimentacao))


    End Sub
End Class

Public Class DadosFuncionaisAgentePublicoAtivoValidator
    Inherits EventoDtoValidator(Of DadosFuncionaisAgentePublicoAtivoJSonRootDto)

    Public Sub New()
        ' Each failure's property path includes the item's index, such as Items[0].NumeroCPF.
        RuleForEach(Function(p) p.Items).SetValidator(New DadosFuncionaisAgentePublicoAtivoItemDtoValidator)
    End Sub


End Class
