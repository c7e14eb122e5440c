using GARMETIX.Extrator.DAL;
using GARMETIX.GP.Utils;
using System;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.Extrator;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    /// <summary>
    /// Versão de layout S_01_00_00 - Handler para o evento S-1005.
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Preenche o FAP para inclusão.
        /// </summary>
        /// <param name="eventoProcessar">O evento a ser processado.</param>
        /// <param name="s1005">O controle do evento S-1005.</param>
        private void PreencherFAPInclusao(dynamic eventoProcessar, ref GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.S1005 s1005)
        {
            // The flag is set before the value so the FAP element is written to the XML; without
            // it the serializer leaves fap out even when a value is assigned.
            s1005.evtTabEstab.infoEstab.inclusao.dadosEstab.HeParaSerializarFAP = true;
            // The dynamic value goes through Convert.ToDecimal, so a null source becomes 0 and a
            // non-numeric string throws FormatException, failing the event.
            s1005.evtTabEstab.infoEstab.inclusao.dadosEstab.aliqGilrat.fap = Convert.ToDecimal(eventoProcessar.infoEstab.aliqGilrat.fap);
        }
        /// <summary>
        /// Preenche o FAP para alteração.
        /// </summary>
        /// <param name="eventoProcessar">O evento a ser processado.</param>
        /// <param name="s1005">O controle do evento S-1005.</param>
        private void PreencherFAPAlteracao(dynamic eventoProcessar, ref GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.S1005 s1005)
        {
            // Same rule as inclusion, but on the alteracao branch; that branch must already exist,
            // or this line throws on null.
            s1005.evtTabEstab.infoEstab.alteracao.dadosEstab.HeParaSerializarFAP = true;
            // Same conversion rule as inclusion: null becomes 0, non-numeric text throws.
            s1005.evtTabEstab.infoEstab.alteracao.dadosEstab.aliqGilrat.fap = Convert.ToDecimal(eventoProcessar.infoEstab.aliqGilrat.fap);
        }
        /// <summary>
        /// Verifica se é necessário gerar o FAP sem processo.
        /// </summary>
        /// <param name="eventoProcessar">O evento a ser processado.</param>
        /// <returns><c>true</c> se é necessário gerar o FAP sem processo, caso contrário, <c>false</c>.</returns>
        private bool HeNecessarioGerarFapSemProcesso(dynamic eventoProcessar) => eventoProcessar?.infoEstab?.GerarFAPSemProcesso ?? false;
    }
}
