/*
 * Loads payroll line items for the configured payroll type. BuscarDados reads TipoFolha from the
 * parameters, picks the matching generator and copies whatever that generator returns into a new
 * list.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Folha;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Inscritos
{
    public class FolhaVerbasRepositorio : IRepositorio<FolhaVerbasDominio>
    {
        public FolhaVerbasRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        private readonly IParametrosParana _configuracao;

        /// <summary>
        /// Maps the payroll type code to a generator: "1" gives FolhaNormalGeral, "2"
        /// FolhaComplementar and "3" FolhaNormalEspecifica. Any other code, null included, returns
        /// null. A new generator is built on each call.
        /// </summary>
        private IFolhaVerbaRepositorio ObterGerador(string tpFolha)
        {
            IFolhaVerbaRepositorio retorno = null;
            switch (tpFolha)
            {
                case "1":
                    retorno = new FolhaNormalGeral();
                    break;
                case "2":
                    retorno = new FolhaComplementar();
                    break;
                case "3":
                    retorno = new FolhaNormalEspecifica();
                    break;
            }
            return retorno;
        }

        public List<FolhaVerbasDominio> BuscarDados()
        {
            var listRetorno = new List<FolhaVerbasDominio>();
            var tpFolha = _configuracao.ObjetosParametros.FolhaParametros.TipoFolha;
            var geradorFolha = ObterGerador(tpFolha);
            listRetorno.AddRange(geradorFolha.BuscarDados(_configuracao));
            return listRetorno;
        }
    }
}
