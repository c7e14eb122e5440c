using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using Hangfire.Common;
using Hangfire.States;
using System;
using System.Linq;
using System.Security.Cryptography.X509Certificates;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// The date is written into the caller's contract object. Each early return leaves
        /// dtIngrCargo as the caller already set it.
        /// </summary>
        private void PreencherDataInicioCargo(dynamic eventoProcessar, ref GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.TDadosContrato objeto, int tpRegTrab, int tpProv)
        {
            // dtIngrCargo é o INICIO do Trabalho do Servidor (Ele pode mudar de funçao durante o tempo)
            // o campo dtPosseCargo é o que deve ser onde a data máxima de  dtIngrCargo pode ser ate o dia de hoje
            // Preenchido para automático para RGPS

            // Preencher a data para RPPS
            // Somente para CLT e Servidor
            if (!(new int[] { 5, 8, 10 }).Contains(tpProv)) return;
            // The trabalhador member is reached dynamically, so a missing member fails at run time
            // rather than at compile time.
            if (eventoProcessar.trabalhador.dtPosseCargo == null) return;
            // Regime 1 is RGPS, where the date is filled elsewhere. Only other regimes take the
            // appointment date.
            if (tpRegTrab == 1) return; // Regime RGPS
            // An empty CBOCargo means no position was found for the worker, so no start date is
            // set.
            if (String.IsNullOrEmpty(objeto.CBOCargo)) return; // Caso o funcionário não esteja ativo no no tcadmpes na data

            // This overwrites any dtIngrCargo value that is already there.
            objeto.dtIngrCargo = eventoProcessar.trabalhador.dtPosseCargo;
        }

        private DateTime DtIniImigrante = new DateTime(2021, 7, 19);

        private string DateFormat = "yyyy-mm-dd";
        private readonly string COD_CATEGORIA_CORTE_FGTS = "104";
        private readonly DateTime DATA_CORTE_FGTS_UM = new DateTime(1988, 10, 5);
        private readonly DateTime DATA_CORTE_FGTS_DOIS = new DateTime(2015, 10, 1);

        /// <summary>
        /// Tratar complemento de endereço [máximo de 30]
        /// </summary>
        /// <param name="complemento"></param>
        /// <returns></returns>
        public string PreencherComplementoEndereco(dynamic complemento)
        {
            string _complemento = string.Empty;
            
            // Null, empty or whitespace-only input returns an empty string, never null.
            if (string.IsNullOrWhiteSpace(complemento)) return _complemento;
            _complemento = complemento.Trim();

            // A complement of 30 or more characters containing " CU" (case-insensitive) keeps its
            // first 26 characters plus " C.", giving 29. Example: a 35-character text becomes 26 +
            // 3 = 29 characters.
            if (_complemento.Length >= 30 && _complemento.ToUpper().PadRight(3).Contains(" CU")) return _complemento.Substring(0, 26) + " C.";
            // Only texts over 30 are cut, to 29 characters. A text of exactly 30 without " CU" is
            // returned unchanged.
            if (_complemento.Length > 30) _complemento = _complemento.Substring(0, 29);
            return _complemento;
        }
    }
}
