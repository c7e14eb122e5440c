/*
 * Part of the handler: it reads an event ID for a company from the database, and routes each leave
 * item to ProcessarFerias or ProcessarPorDataAfastamento, rewrapping any failure with the
 * employee's identifiers.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    /// <summary>
    /// Classe que implementa o handler do evento S2230 do eSocial
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Métodos Privados
        /// <summary>
        /// Obtém o ID do evento a partir do banco de dados
        /// </summary>
        private static string ObterIdEvento(int cdEmpresa)
        {
            // A new DAO is built on the GP connections for each call, and its result is returned
            // unchanged.
            DAOEventosNaoPeriodicosGP dao = new DAOEventosNaoPeriodicosGP(ConnectionFactory.ConexoesGP);
            return dao.ObterIdEvento(cdEmpresa);
        }

        private List<object> TrataRegrasDeAfastamento(dynamic item)
        {
            // These are set before the try block so the catch message can report them.
            cdMatricula = item.ideVinculo.cdMatricula;
            sqContrato = item.ideVinculo.sqContrato;
            try
            {
                // Reason code 15 goes to ProcessarFerias, and any other code goes to date-based
                // processing.
                if (item.iniAfastamento.codMotAfast == 15)
                    return ProcessarFerias(item);
                else
                    return ProcessarPorDataAfastamento(item);
            }
            catch (Exception ex)
            {
                // The original exception is kept as the inner exception.
                throw new Exception($"Não foi possível processar funcionário matrícula {cdMatricula} sequência {sqContrato} ", ex);
            }
        }
        #endregion
    }
}
