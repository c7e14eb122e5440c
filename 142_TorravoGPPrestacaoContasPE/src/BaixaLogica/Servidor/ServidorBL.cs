/*
 * Implements baixa logica processing for ServidorLayout records. Both database methods open a new
 * ODBC connection from the configured connection string, pass it to Utils.BaixaLogica.BaixaLogica
 * and return that object's result. The using block disposes the connection once the call returns
 * or throws. Key and content building are handed to CamposBaixaLogica.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;

using Dapper;

using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo;

namespace Torravo.GP.PrestacaoContas.PE.BaixaLogica.Servidor
{
    using Utils = Torravo.GP.PrestacaoContas.Utils;

    public class ServidorBL : IProcessarBaixaLogica<ServidorLayout>
    {
        private IParametrosPernambuco _configuracao { get; set; }
        public ServidorBL(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Returns every input record unchanged, in input order, as a new list, and does not read
        /// dataCompetencia. A null lstLayout makes ToList throw ArgumentNullException.
        /// </summary>
        public List<ServidorLayout> GerarBaixaLogica(IEnumerable<ServidorLayout> lstLayout, DateTime dataCompetencia)
        {
            return lstLayout.ToList();
        }

        public BaixaLogicaModelo ObterBaixaLogicaPorCompetencia(DateTime dataCompetencia)
        {
            // The connection is opened before BaixaLogica receives it. The using block closes it
            // even if the lookup throws.
            using (var connection = new OdbcConnection(_configuracao.ConnectionString))
            {
                connection.Open();
                var baixaLogica = new Utils.BaixaLogica.BaixaLogica(connection);
                // The field kind EstruturaArquivo is passed as its int value, and Servidor selects
                // the data type to look up.
                var register = baixaLogica.ObterBaixaLogicaPorCompetencia(dataCompetencia, (int)TipoCampoBaixaLogica.EstruturaArquivo, TipoDadoBaixaLogicaDados.Servidor);

                return register;
            }
        }

        public BaixaLogicaDTO PodeGerarArquivo(DateTime dataCompetencia)
        {
            using (var connection = new OdbcConnection(_configuracao.ConnectionString))
            {
                connection.Open();
                var baixaLogica = new Utils.BaixaLogica.BaixaLogica(connection);
                // Unlike ObterBaixaLogicaPorCompetencia, this call passes only the competence and
                // the EstruturaArquivo field kind, with no TipoDadoBaixaLogicaDados argument.
                var register = baixaLogica.PodeGerarArquivo(dataCompetencia, (int) TipoCampoBaixaLogica.EstruturaArquivo);

                return register;
            }
        }

        /// <summary>
        /// The key that follows the server from one month to the next: the CampoChave fields.
        /// </summary>
        public string BuscarChave(ServidorLayout layout)
        {
            return CamposBaixaLogica.BuscarChave(layout);
        }

        /// <summary>
        /// Every field of the record, so any change shows in the content.
        /// </summary>
        public string BuscarConteudo(ServidorLayout layout)
        {
            return CamposBaixaLogica.BuscarConteudo(layout);
        }
    }
}
