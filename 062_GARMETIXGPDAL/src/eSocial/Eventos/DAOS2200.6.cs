using System;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Returns true only for admission types 2, 3 or 4. A missing item or a null tpAdmissao
        /// yields false, and so does any other type value.
        /// </summary>
        public Boolean DeveGerarDadosDeSucessaoVinculoTrabalhista(dynamic item) {
            Boolean bRetorno = false;
            if (item?.tpAdmissao != null)
            {
                if (item.tpAdmissao == 2 || item.tpAdmissao == 3 || item.tpAdmissao == 4)  //admissao de sucessao vinculo trabalhista
                {
                    bRetorno = true;
                }
            }

            return bRetorno;
        }
        public Boolean EhCadIni(dynamic item, EnumAmbienteESocial ambienteESocial)
        {
            Boolean bRetorno = false;
            // The start date depends on the environment, so the same admission can be classified
            // differently in each environment.
            DateTime dataInicioNaoPeriodicosPadrao = daoESocialParametrosExtrator.ObterDataInicioNaoPeriodicos(ambienteESocial);
            if (item.dtAdm < dataInicioNaoPeriodicosPadrao)
            {
                bRetorno = true;
            }
            else
            {
                //se chegou aqui, a data de admissao é posterior a data de inicio parametrizada no sistema
                bRetorno = false;
            }
            //se possui admissao de sucessao e data admissao de sucesso é menor que dtinicio gestao sistema senao continua no fluxo normla
            if (item.sucessaoVinc != null && item.sucessaoVinc.dtTransf != null)
            {
                // When a succession transfer date is present, it overrides the admission-date
                // result, so a transfer before the start date counts as initial load even if dtAdm
                // is later. The reverse also holds: a later transfer date clears a true result.
                if (item.sucessaoVinc.dtTransf < dataInicioNaoPeriodicosPadrao)
                {
                    bRetorno = true;
                }
                else
                {
                    //se chegou aqui, a data de admissao de sucessao é posterior a data de inicio parametrizada no sistema
                    bRetorno = false;
                }
            }

            return bRetorno;

        }
    }
}
