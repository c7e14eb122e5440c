using System.Collections.Generic;
using JALTENOR.AR.Transmissao.DiarioArrecadacaoWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends daily collection entries to the court's DiarioArrecadacao service.
    /// </summary>
    public class DiarioArrecadacaoTransmissor : TransmissorTCE
    {
        public DiarioArrecadacaoTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<DiarioArrecadacaoDadosEnvio> dados)
        {
            diarioArrecadacao[] registros = Mapeador.Map<IEnumerable<DiarioArrecadacaoDadosEnvio>, diarioArrecadacao[]>(dados);
            return Transmitir("diarioArrecadacaoWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                DiarioArrecadacao_alfaClient cliente = new DiarioArrecadacao_alfaClient(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
