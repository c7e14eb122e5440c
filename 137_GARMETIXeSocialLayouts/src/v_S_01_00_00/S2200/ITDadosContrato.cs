/*
 * Declares codCateg, the DateTime dtIngrCargo and seven nested members, two of which are lists.
 * remuneracao is the only member written with a Comuns-qualified type name, which resolves through
 * the enclosing GARMETIX.eSocial.Layouts namespace.
 */
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITDadosContrato
    {
        TDadosContratoAlvaraJudicial alvaraJudicial { get; set; }
        string codCateg { get; set; }
        DateTime dtIngrCargo { get; set; }
        TDadosContratoDuracao duracao { get; set; }
        List<TDadosContratoFiliacaoSindical> filiacaoSindical { get; set; }
        TDadosContratoHorContratual horContratual { get; set; }
		TDadosContratoLocalTrabalho localTrabalho { get; set; }
        List<TDadosContratoObservacoes> observacoes { get; set; }
        Comuns.TRemun remuneracao { get; set; }
    }
}
