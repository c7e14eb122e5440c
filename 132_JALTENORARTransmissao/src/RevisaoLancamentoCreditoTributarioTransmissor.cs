using System.Collections.Generic;
using JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends revisions of tax credit assessments to the court's RevisaoLancamentoCreditoTributario service.
    /// </summary>
    public class RevisaoLancamentoCreditoTributarioTransmissor : TransmissorTCE
    {
        public RevisaoLancamentoCreditoTributarioTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<RevisaoLancamentoCreditoTributarioEnvio> dados)
        {
            revisaoLancamentoCreditoTributario[] registros = Mapeador.Map<IEnumerable<RevisaoLancamentoCreditoTributarioEnvio>, revisaoLancamentoCreditoTributario[]>(dados);
            return Transmitir("revisaoLancamentoCreditoTributarioWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                RevisaoLancamentoCreditoTributario_alfaClient cliente = new RevisaoLancamentoCreditoTributario_alfaClient(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
