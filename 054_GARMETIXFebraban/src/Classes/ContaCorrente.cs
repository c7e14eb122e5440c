/*
 * Groups an Agencia, a Conta and a combined agency/account check digit. The constructor creates
 * both nested objects so callers can set their fields straight away.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class ContaCorrente
    {
        public ContaCorrente()
        {
            Agencia = new Agencia();
            Conta = new Conta();
        }

        #region "Propriedades"

        public Agencia Agencia { get; set; }
        public Conta Conta { get; set; }
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 1)]
        public string DigitoVerificadorAgenciaConta { get; set; }

        #endregion
    }
}
