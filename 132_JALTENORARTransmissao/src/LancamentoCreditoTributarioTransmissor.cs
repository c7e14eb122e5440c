using System.Collections.Generic;
using JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends tax credit assessments to the court's LancamentoCreditoTributario service.
    /// </summary>
    public class LancamentoCreditoTributarioTransmissor : TransmissorTCE
    {
        public LancamentoCreditoTributarioTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<LancamentoCreditoTributarioDadosEnvio> dados)
        {
            lancamentoCreditoTributario[] registros = Mapeador.Map<IEnumerable<LancamentoCreditoTributarioDadosEnvio>, lancamentoCreditoTributario[]>(dados);
            return Transmitir("lancamentoCreditoTributarioWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                LancamentoCreditoTributario_alfaClient cliente = new LancamentoCreditoTributario_alfaClient(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
