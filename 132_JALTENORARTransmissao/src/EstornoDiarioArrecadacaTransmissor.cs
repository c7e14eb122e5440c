using System.Collections.Generic;
using JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS;
using JALTENOR.AR.Transmissao.Entidades;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends reversals of daily collection entries to the court's EstornoDiarioArrecadacao service.
    /// </summary>
    public class EstornoDiarioArrecadacaTransmissor : TransmissorTCE
    {
        public EstornoDiarioArrecadacaTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<EstornoDiarioArrecadacaoDadosEnvio> dados)
        {
            estornoDiarioArrecadacao[] registros = Mapeador.Map<IEnumerable<EstornoDiarioArrecadacaoDadosEnvio>, estornoDiarioArrecadacao[]>(dados);
            return Transmitir("estornoDiarioArrecadacaoWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                EstornoDiarioArrecadacao_alfaClient cliente = new EstornoDiarioArrecadacao_alfaClient(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
