using System.Collections.Generic;
using JALTENOR.AR.Transmissao.CadastroImobiliarioWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends property registrations to the court's CadastroImobiliario service.
    /// </summary>
    public class CadastroImobiliarioTransmissor : TransmissorTCE
    {
        public CadastroImobiliarioTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<CadastroImobiliarioDadosEnvio> dados)
        {
            cadastroImobiliario[] registros = Mapeador.Map<IEnumerable<CadastroImobiliarioDadosEnvio>, cadastroImobiliario[]>(dados);
            return Transmitir("cadastroImobiliarioWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                CadastroImobiliario_alfaClient cliente = new CadastroImobiliario_alfaClient(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
