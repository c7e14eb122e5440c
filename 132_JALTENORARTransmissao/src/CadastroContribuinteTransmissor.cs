using System.Collections.Generic;
using JALTENOR.AR.Transmissao.CadastroContribuinteWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends taxpayer registrations to the court's CadastroContribuinte service.
    /// </summary>
    public class CadastroContribuinteTransmissor : TransmissorTCE
    {
        public CadastroContribuinteTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<CadastroContribuinteDadosEnvio> dados)
        {
            cadastroContribuinte[] registros = Mapeador.Map<IEnumerable<CadastroContribuinteDadosEnvio>, cadastroContribuinte[]>(dados);
            return Transmitir("cadastroContribuinteWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                CadastroContribuinte_alfaClient cliente = new CadastroContribuinte_alfaClient(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
