/*
 * Passes the S2299 event structures from the base non-periodic event flow to the S2299 data-access
 * layer. The constructor rejects null dependencies and builds its own DAOS2299 from the GP and
 * extractor connections. When the base class calls the override, the event's list entries are
 * handed to that DAO's PreencheLayout.
 */
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial.Eventos;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.GP.BLL.eSocial.Eventos
{
    public class BLLS2299 : BLLEventoNaoPeriodicoGP
    {
        private readonly IConexoesGP conexoes;
        private readonly IConexoesExtrator conexoesExtrator;
        private readonly DAOS2299 daoS2299;
        private readonly IConfiguracoesgovbreSocial configuracoesGovbreSocial;
        private readonly IIdentificadorIntegracaoBLL identificadorIntegracaoBLL;
        private readonly IClassificacaoTributariaBLL classificacaoTributariaBLL;

        /// <summary>
        /// Each dependency is checked before any field is assigned, so a null argument fails
        /// construction with ArgumentNullException and leaves no half-built object.
        /// </summary>
        public BLLS2299(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator, IConfiguracoesgovbreSocial configuracoesGovbreSocial, IIdentificadorIntegracaoBLL identificadorIntegracaoBLL, IClassificacaoTributariaBLL classificacaoTributariaBLL)
        {
            if (conexoes == null)
                throw new ArgumentNullException("conexoes");
            if (conexoesExtrator == null)
                throw new ArgumentNullException("conexoesExtrator");
            if (configuracoesGovbreSocial == null)
                throw new ArgumentNullException("configuracoes");
            if (identificadorIntegracaoBLL == null)
                throw new ArgumentNullException("identificadorIntegracaoBLL");
            if (classificacaoTributariaBLL == null)
                throw new ArgumentNullException("classificacaoTributariaBLL");
            this.conexoes = conexoes;
            this.conexoesExtrator = conexoesExtrator;
            this.daoS2299 = new DAOS2299(conexoes, conexoesExtrator);
            this.configuracoesGovbreSocial = configuracoesGovbreSocial;
            this.identificadorIntegracaoBLL = identificadorIntegracaoBLL;
            this.classificacaoTributariaBLL = classificacaoTributariaBLL;
        }

        /// <summary>
        /// Expects evento to be a List&lt;RegistroASec&gt;; any other type makes the cast throw
        /// InvalidCastException.
        /// </summary>
        protected override void TratamentoPersonalizadoEvento(object evento, string nmEvento)
        {
            List<GARMETIX.eSocial.Leiautes.RegistroASec> registro = (List<GARMETIX.eSocial.Leiautes.RegistroASec>)evento;
            // Takes the first record holding any event named nmEvento. For example, with records
            // [A: S1200] and [B: S2299, S2299] and nmEvento "S2299", record B is chosen and both
            // of its events go to PreencheLayout.
            GARMETIX.eSocial.Leiautes.RegistroASec estruturasS2299 = registro.Where(r => r.Eventos.Any(e => e.NomeEvento == nmEvento)).FirstOrDefault();
            List<GARMETIX.eSocial.Leiautes.Evento> eventos = estruturasS2299.Eventos;
            this.daoS2299.PreencheLayout(eventos);
        }
    }
}
