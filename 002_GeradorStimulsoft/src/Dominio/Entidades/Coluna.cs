/*
 * Describes one report column: its caption, width, alignment, the data field it shows, a display
 * condition and a format mask. The shortest constructor sets the string fields to empty. The
 * longer constructors chain to it, then fill in the field, condition and mask, translating the
 * mask from the Mascara enum into a .NET format string. Estilo stays null here;
 * Agrupamento.AdicionarColuna assigns a header style when it is still null.
 */
using GeradorStimulsoft.Dominio.Contratos;
using GeradorStimulsoft.Dominio.Entidades;
using GeradorStimulsoft.Estilos;
using GeradorStimulsoft.Dominio.Enums;
using Stimulsoft.Report.Components;

namespace GeradorStimulsoft.Dominio.Entidades
{
    public class Coluna : IColuna
    {
        public Coluna(int index, string descricao, double largura, AlinhamentoHorizontal alinhamento = AlinhamentoHorizontal.Esquerda)
        {
            this.Index = index;
            this.Descricao = descricao;
            this.Largura = largura;
            this.Alinhamento = alinhamento;
            // Empty strings let Relatorio test Campo with string.IsNullOrEmpty and skip columns
            // that have no data field.
            this.Campo = string.Empty;
            this.Mascara = string.Empty;
            this.Condicao = string.Empty;
        }

        public Coluna(int index, string descricao, double largura, string campo, Mascara mascara, string parFormatoPersonalizado, AlinhamentoHorizontal alinhamento = AlinhamentoHorizontal.Esquerda) : this(index, descricao, largura, alinhamento)
        {
            this.Campo = campo;
            this.Mascara = MontarMascara(mascara, parFormatoPersonalizado);
        }

        public Coluna(int index, string descricao, double largura, string campo, string condicao, Mascara mascara, string parFormatoPersonalizado, AlinhamentoHorizontal alinhamento = AlinhamentoHorizontal.Esquerda) : this(index, descricao, largura, alinhamento)
        {
            this.Campo = campo;
            this.Mascara = MontarMascara(mascara, parFormatoPersonalizado);
            this.Condicao = condicao;
        }

        public Coluna(int index, string descricao, double largura, string campo, string condicao, AlinhamentoHorizontal alinhamento = AlinhamentoHorizontal.Esquerda) : this(index, descricao, largura, alinhamento)
        {
            this.Campo = campo;
            this.Condicao = condicao;
        }

        public int Index { get; set; }
        public string Descricao { get; protected set; }
        public double Largura { get; protected set; }
        public IEstiloColuna Estilo { get; set; }
        public AlinhamentoHorizontal Alinhamento { get; set; }
        public string Campo { get; set; }
        public string Mascara { get; set; }
        public string Condicao { get; set; }

        /// <summary>
        /// Translates the mask choice into a format pattern. Texto, Booleano and any other value
        /// fall through to the empty string, which means no formatting.
        /// </summary>
        private string MontarMascara(Mascara parFormato, string parFormatoPersonalizado)
        {
            if (parFormato == Enums.Mascara.Data)
            {
                return "dd/MM/yyyy";
            }
            else if (parFormato == Enums.Mascara.Moeda)
            {
                return "#,##0.00";
            }
            else if (parFormato == Enums.Mascara.ContaContabil)
            {
                // The backslashes escape the dots so they print as literal separators between
                // digit groups.
                return @"0\.0\.0\.0\.0\.00\.00";
            }
            else if (parFormato == Enums.Mascara.FormatoPersonalizado)
            {
                // Two date patterns are matched without regard to case, so "dd/mm/yyyy hh:nn"
                // becomes "dd/MM/yyyy HH:mm". Any other text is returned unchanged, and a null
                // text throws at ToUpper.
                if (parFormatoPersonalizado.ToUpper() == "DD/MM/YYYY")
                    return "dd/MM/yyyy";
                else if (parFormatoPersonalizado.ToUpper() == "DD/MM/YYYY HH:NN")
                    return "dd/MM/yyyy HH:mm";

                return parFormatoPersonalizado;
            }
            else
            {
                return "";
            }
        }
    }
}

namespace GeradorStimulsoft.Dominio.Enums
{
    public enum Mascara { Data, Moeda, Texto, ContaContabil, FormatoPersonalizado, Booleano };
}
