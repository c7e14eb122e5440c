/*
 * Builds the education-institution block for this event from a dynamic data record. CNPJ and name
 * are always copied. The address is either copied field by field from the record or, when the
 * record carries a street code, filled from a street-position lookup.
 */
namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306 : GARMETIX.eSocial.GP.DAL.DAOEventosNaoPeriodicosGP
    {
        private dynamic ObterInstEnsino(dynamic dados)
        {
            dynamic retorno = new GARMETIX.GP.Utils.ExpandoCustom();
            retorno.cnpjInstEnsino = dados.cnpjInstEnsino;
            retorno.nmRazao = dados.nmRazaoInstEnsino;
            // A street code of zero means the address is taken as typed in the record.
            if (dados.CdLogradouroInstEnsino == 0)
            {
                retorno.dscLograd = dados.dscLogradInstEnsino;
                retorno.nrLograd = dados.nrLogradInstEnsino;
                retorno.bairro = dados.bairroInstEnsino;
                retorno.cep = dados.cepInstEnsino;
                retorno.codMunic = dados.codMunicInstEnsino;
                retorno.uf = dados.sgUFInstEnsino;
                retorno.cdUF = dados.cdUFInstEnsino;
            }
            else
            {
                int CdEmpresa = _empresa.CdEmpresa;
                // These explicit int casts need each dynamic value to convert to int, so a null
                // value fails at runtime.
                int CdLogradouroInstEnsino = (int)dados.CdLogradouroInstEnsino;
                int CodMunicInstEnsino = (int)dados.codMunicInstEnsino;
                int CdUFInstEnsino = (int)dados.cdUFInstEnsino;
                int CdPaisInstEnsino = (int)dados.cdPaisInstEnsino;
                int NrSegmentoInstEnsino = (int)dados.NrSegmentoInstEnsino;
                var posicao = ObterPosicaoLogradouro(CdEmpresa, CdLogradouroInstEnsino, CodMunicInstEnsino, CdUFInstEnsino, CdPaisInstEnsino, NrSegmentoInstEnsino);
                // When no position is found, the result carries only CNPJ and name, with no
                // address fields.
                if (posicao != null)
                {
                    AtualizarEnderecoPosicaoLogradouro(retorno, posicao);
                }
            }
            return retorno;
        }
    }
}
