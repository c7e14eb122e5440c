using System.Collections.Generic;
using JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends tax credit write-offs to the court's BaixaCreditoTributario service.
    /// </summary>
    public class BaixaCreditosTributariosTransmissor : TransmissorTCE
    {
        public BaixaCreditosTributariosTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<BaixaCreditosTributariosDadosEnvio> dados)
        {
            baixaCreditoTributario[] registros = Mapeador.Map<IEnumerable<BaixaCreditosTributariosDadosEnvio>, baixaCreditoTributario[]>(dados);
            return Transmitir("baixaCreditoTributarioWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                BaixaCreditoTributario_alfaClient cliente = new BaixaCreditoTributario_alfaClient(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
