/*
 * Base font and alignment settings that every style starts from: Arial, 6 point, regular. Setting
 * the font name, size or style rebuilds the Font at once, so Fonte reflects the latest of these
 * changes unless Fonte itself was assigned afterwards.
 */
using System.Drawing;
using Stimulsoft.Base.Drawing;

namespace GeradorStimulsoft.Estilos
{
    public class EstiloPadrao : IEstilo
    {
        string _fonteNome;
        int _fonteTamanho;
        FontStyle _fonteEstilo;
        Font _fonte;

        public EstiloPadrao()
        {
            _fonteNome = "Arial";
            _fonteEstilo = FontStyle.Regular;
            _fonteTamanho = 6;
            AtualizaFonte();
        }

        #region PROPRIEDADES
        public Font Fonte
        {
            get { return _fonte; }
            // A font assigned directly is kept only until the next name, size or style change
            // replaces it.
            set { _fonte = value; }
        }

        public StiVertAlignment AlinhamentoVertical { get; set; }
        public StiTextHorAlignment AlinhamentoHorizontal { get; set; }

        public string FonteNome
        {
            set
            {
                _fonteNome = value;
                AtualizaFonte();
            }
            get { return _fonteNome; }
        }

        public int FonteTamanho
        {
            set
            {
                _fonteTamanho = value;
                AtualizaFonte();
            }
            get { return _fonteTamanho; }
        }

        public FontStyle FonteEstilo
        {
            set
            {
                _fonteEstilo = value;
                AtualizaFonte();
            }
            get { return _fonteEstilo; }
        }
        #endregion

        protected void AtualizaFonte()
        {
            // The int size goes through the float overload, which measures in points, so 6 gives a
            // 6-point font.
            _fonte = new Font(_fonteNome, _fonteTamanho, _fonteEstilo);
        }
    }
}
