/*
 * Declares the S2200 contract data as settable properties. The codes are strings, dtIngrCarr is a
 * non-nullable DateTime that reads as DateTime.MinValue when unset, filiacaoSindical and
 * observacoes are lists, and the nested blocks use T types rather than the ITDadosContrato*
 * interfaces beside this one.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITDadosContrato
    {
        TDadosContratoAlvaraJudicial alvaraJudicial { get; set; }
        string codCargo { get; set; }
        string codCarreira { get; set; }
        string codCateg { get; set; }
        string codFuncao { get; set; }
        DateTime dtIngrCarr { get; set; }
        TDadosContratoDuracao duracao { get; set; }
        List<TDadosContratoFiliacaoSindical> filiacaoSindical { get; set; }
        TDadosContratoHorContratual horContratual { get; set; }
        TDadosContratoLocalTrabalho localTrabalho { get; set; }
        List<TDadosContratoObservacoes> observacoes { get; set; }
        TRemun remuneracao { get; set; }
    }
}
