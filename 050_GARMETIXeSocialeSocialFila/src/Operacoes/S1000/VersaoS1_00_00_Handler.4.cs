/*
 * Builds the registration block of an employer table event from a dynamically typed source,
 * copying only fields that carry a value. Text fields are copied when not blank, and integer
 * fields when IntExtensions.IsNullOrMinValue says they are set; any other field keeps the default
 * of a new TInfoEmpregador.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        private static TInfoEmpregador PreencherInfoCadastro(dynamic eventoProcessar)
        {
            TInfoEmpregador retorno = new TInfoEmpregador();

            // When infoEmpregador or infoCadastro is null, no field is read and an empty
            // TInfoEmpregador is returned instead of throwing.
            if (eventoProcessar.infoEmpregador?.infoCadastro != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.classTrib))
                    retorno.classTrib = eventoProcessar.infoEmpregador.infoCadastro.classTrib;

                // The same check guards each integer field, so unset source values are skipped
                // rather than copied.
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indCoop))
                    retorno.indCoop = (int)eventoProcessar.infoEmpregador.infoCadastro.indCoop;

                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indConstr))
                    retorno.indConstr = (int)eventoProcessar.infoEmpregador.infoCadastro.indConstr;

                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indDesFolha))
                    retorno.indDesFolha = (int)eventoProcessar.infoEmpregador.infoCadastro.indDesFolha;

                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indOptRegEletron))
                    retorno.indOptRegEletron = (int)eventoProcessar.infoEmpregador.infoCadastro.indOptRegEletron;

                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.cnpjEFR))
                    retorno.cnpjEFR = eventoProcessar.infoEmpregador.infoCadastro.cnpjEFR;
            }
            // The returned object is never null.
            return retorno;
        }
    }
}
