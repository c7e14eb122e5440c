/*
 * Part of the handler for S2230 leave events. It looks up a company's event id through a
 * non-periodic events DAO, and sends each leave record to one of two processors by its reason
 * code. Any failure during that processing is rethrown with the employee's matricula and contract
 * sequence, keeping the original exception as the inner one.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq.Expressions;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private static string ObterIdEvento(int cdEmpresa)
        {
            DAOEventosBaseGP daoEvt = new DAOEventosNaoPeriodicosGP(ConnectionFactory.ConexoesGP);
            return daoEvt.ObterIdEvento(cdEmpresa);
        }

        private static List<dynamic> TrataRegrasDeAfastamento(dynamic item)
        {
            int cdMatricula = 0;
            int cdSeq = 0;

            // These are read before the try so the error message can cite them; a failure while
            // reading them escapes without that wrapping.
            cdMatricula = item.ideVinculo.cdMatricula;
            cdSeq = item.ideVinculo.sqContrato;

            try
            {
                //Férias
                if (item.iniAfastamento.codMotAfast == 15)
                {
                    // Only reason code 15 takes this path; every other code goes through
                    // date-based processing.
                    return ProcessarFerias(item);
                }
                else
                {
                    //Outros
                    return ProcessarPorDataAfastamento(item);
                }
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("Não foi possível processar funcionário matrícula {0} sequência {1} ", cdMatricula, cdSeq), ex);
            }
        }

    }
}
