using System.Collections.Generic;
using JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Sends the links between properties and taxpayers to the court's CadastroPropriedadeImobiliaria service.
    /// </summary>
    public class CadastroPropriedadeImobiliariaTransmissor : TransmissorTCE
    {
        public CadastroPropriedadeImobiliariaTransmissor(string codigoUg, string usuario, string senha, string enderecoWS = null)
            : base(codigoUg, usuario, senha, enderecoWS)
        {
        }

        /// <summary>
        /// Sends the records of the period in one request and returns the court's answer, one
        /// Dados entry per record keyed by its Id.
        /// </summary>
        public RetornoTCE Transmitir(short ano, short bimestre, IEnumerable<CadastroPropriedadeImobiliariaDadosEnvio> dados)
        {
            cadastroPropriedadeImobiliaria[] registros = Mapeador.Map<IEnumerable<CadastroPropriedadeImobiliariaDadosEnvio>, cadastroPropriedadeImobiliaria[]>(dados);
            return Transmitir("cadastroPropriedadeImobiliariaWS", ano, bimestre, (binding, endereco, chaveToken, competencia) =>
            {
                CadastroPropriedadeImobiliaria1Client cliente = new CadastroPropriedadeImobiliaria1Client(binding, endereco);
                return Enviar(cliente, chaveToken, () => Mapeador.Map<RetornoTCE>(cliente.enviar(chaveToken, competencia, registros)));
            });
        }
    }
}
