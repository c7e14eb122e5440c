/*
 * Classifies a tax credit into a numeric type. It returns 9 when the registration-type and tribute
 * pair is in the tariff list. Otherwise it returns the key of the first natureza pattern that
 * matches, or 8 when none matches. The tariff list and the pattern list are each loaded into a
 * static field on first use and are not reloaded by this code.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace JALTENOR.AR.Dominio
{
    public static class TipoCredito
    {
        /// <summary>
        /// Order matters here, because ConverteNatureza returns the key of the first pattern that
        /// matches.
        /// </summary>
        static IList<KeyValuePair<byte, Regex>> _listaRegra = null;

        /// <summary>
        /// Holds the result of TarifaTributoServico.ListarDados. It stays null until the first call
        /// to TemTarifaTributo.
        /// </summary>
        static IEnumerable<Aplicacao.TarifaTributoDTO> listaTarifaTributo = null;

        const byte TP_CREDITO_TARIFA = 9;

        // Credit types beyond the nine that ObterTipoCredito yields; the competence of their
        // launches follows its own rule (LancamentoCreditoTributarioServico.ObterAnoMesCompetencia).
        public const byte ManadosDebitoDividaAtiva = 10;
        public const byte AcordosDivida = 11;
        public const byte ManadosLiquidacao = 12;

        /// <summary>
        /// The tariff check runs first, so a listed pair yields 9 even when natureza would match a
        /// pattern.
        /// </summary>
        public static byte ObterTipoCredito(short codTipoCadastro, short tributo, string natureza)
        {
            if(TemTarifaTributo(codTipoCadastro, tributo))
            {
                return TP_CREDITO_TARIFA;
            }

            return ConverteNatureza(natureza);
        }

        static bool TemTarifaTributo(short codTipoCadastro, short tributo)
        {
            if(listaTarifaTributo == null)
            {
                listaTarifaTributo = Aplicacao.TarifaTributoServico.ListarDados();
            }

            // The short arguments widen to int to compare with the DTO's int properties.
            return listaTarifaTributo.Any(w => w.CODIGO_TIPO_CADASTRO == codTipoCadastro && w.CODIGO_TRIBUTO == tributo);
        }

        static void CarregaTipoCreditoRegra()
        {
            if (_listaRegra == null)
            {
                _listaRegra = new List<KeyValuePair<byte, Regex>>();

                _listaRegra = new List<KeyValuePair<byte, Regex>>();
                // Each pattern needs a leading 1 or 7, then a fixed prefix, then at least one more
                // digit. For example, "1130" fails rules 1 to 3 and matches rule 4, so the result
                // is 4.
                _listaRegra.Add(new KeyValuePair<byte, Regex>(1, new Regex(@"^[17]118011[0-9]{1,}$")));
                _listaRegra.Add(new KeyValuePair<byte, Regex>(2, new Regex(@"^[17]118014[0-9]{1,}$")));
                _listaRegra.Add(new KeyValuePair<byte, Regex>(3, new Regex(@"^[17]118023[0-9]{1,}$")));
                _listaRegra.Add(new KeyValuePair<byte, Regex>(4, new Regex(@"^[17]13[0-9]{1,}$")));
                _listaRegra.Add(new KeyValuePair<byte, Regex>(5, new Regex(@"^[17]12[128][0-9]{1,}$")));
                _listaRegra.Add(new KeyValuePair<byte, Regex>(6, new Regex(@"^[17]24[0-9]{1,}$")));//NATUREZA DE CONTAS CONTRÁRIAS
                _listaRegra.Add(new KeyValuePair<byte, Regex>(7, new Regex(@"^[17]91007[0-9]{1,}$")));//CORREÇÃO MONETÁRIA
            }
        }

        static byte ConverteNatureza(string natureza)
        {
            CarregaTipoCreditoRegra();
            foreach (var item in _listaRegra)
            {
                if (item.Value.IsMatch(natureza))
                {
                    return item.Key;
                }
            }

            // Reached when no pattern matches, which includes an empty natureza. A null natureza
            // makes IsMatch throw before this point.
            return 8;
        }
    }
}
