/*
 * Contracts for report parts: a column exposes only its caption, while a report holds a data
 * source, column groups and columns, and can show itself on a given control.
 */
using GeradorStimulsoft.Dominio.Entidades;

namespace GeradorStimulsoft.Dominio.Contratos
{
    public interface IColuna
    {
        string Descricao { get; }
    }

    public interface IRelatorio
    {
        IFonteDados FonteDados { get; set; }
        System.Collections.Generic.List<GeradorStimulsoft.Dominio.Entidades.Agrupamento> Agrupamentos { get; set; }
        System.Collections.Generic.List<GeradorStimulsoft.Dominio.Entidades.Coluna> Colunas { get; set; }

        void Exibir(object controle);
    }

}
