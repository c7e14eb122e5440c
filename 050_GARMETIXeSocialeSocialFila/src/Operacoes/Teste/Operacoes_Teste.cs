/*
 * Test operation that returns its input parameter inside a single blocking critique message.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL;
using GARMETIX.GP.DAL.eSocial.Eventos;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.Teste
{
    public class Operacoes_Teste : Operacoes_Base
    {
        /// <summary>
        /// Each read of this property, and of DAOemp below, builds a new DAO on the GP connections.
        /// </summary>
        private DAOS1000 DAO
        {
            get { return new DAOS1000(ConnectionFactory.ConexoesGP); }
        }

        private DAOEmpresa DAOemp
        {
            get { return new DAOEmpresa(ConnectionFactory.ConexoesGP); }
        }

        public Operacoes_Teste() : base()
        {
        }

        public void Inicializar()
        {
        }

        /// <summary>
        /// The returned list holds exactly one entry, whose message places the parameter between a
        /// fixed prefix and a closing period.
        /// </summary>
        public List<CamposCritica> TestarChamada(string parametro)
        {
            List<CamposCritica> criticasTeste = new List<CamposCritica>();

            var r = DAOemp.ObterDadosEmpresa(1);

            criticasTeste.Add(new CamposCritica() { Mensagem = "Passou como parametro: " + parametro + ".", EhImpeditiva = true });

            return criticasTeste;
        }
    }
}
