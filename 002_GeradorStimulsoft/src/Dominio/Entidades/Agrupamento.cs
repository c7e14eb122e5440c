/*
 * Groups columns under one caption. Columns that arrive without a style get a default header
 * style, and the group tracks its smallest column index so that groups can be sorted by position.
 */
using System.Collections.ObjectModel;
using GeradorStimulsoft.Dominio.Contratos;
using GeradorStimulsoft.Dominio.Entidades;
using GeradorStimulsoft.Estilos;
using System.Collections.Generic;
using System.Linq;

namespace GeradorStimulsoft.Dominio.Entidades
{
    public class Agrupamento : IColuna
    {
        private List<Coluna> _colunas;
        public Agrupamento(string descricao = "")
        {
            _colunas = new List<Coluna>();
            Descricao = descricao;
        }

        public int Index { get; set; }
        public string Descricao { get; set; }

        public ReadOnlyCollection<Coluna> Colunas
        {
            get { return _colunas.AsReadOnly(); }
        }

        public void AdicionarColuna(Coluna coluna)
        {
            if (coluna.Estilo == null)
            {
                coluna.Estilo = new EstiloColunaCabecalho(coluna.Largura, coluna.Alinhamento);
            }

            // Zero counts as unset, so from the default of zero the first column sets Index. For
            // example, adding columns with indexes 3, 1 and 5 gives 3, then 1, then stays at 1.
            if (coluna.Index < Index || Index == 0)
            {
                Index = coluna.Index;
            }

            _colunas.Add(coluna);
        }

    }
}
