/*
 * Builds the integration agency block for a DAOS2300 record. The identification fields are always
 * copied. When the street code is zero, the address is copied straight from the record; otherwise
 * a stored street position is looked up and handed to AtualizarEnderecoPosicaoLogradouro to fill
 * the address.
 */
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.DAL;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : GARMETIX.eSocial.GP.DAL.DAOEventosNaoPeriodicosGP
    {
        private dynamic ObterAgeIntegracao(dynamic dados)
        {
            dynamic formTrab = new GARMETIX.GP.Utils.ExpandoCustom();

            formTrab.cnpjAgnInteg = dados.cnpjAgeIntegracao;
            formTrab.nmRazao = dados.nmRazaoAgeIntegracao;

            //endereco
            if (dados.CdLogradouroAgeIntegracao == 0)
            {
                // A zero street code means the address is taken as written in the record, with no
                // lookup.
                formTrab.dscLograd = dados.dscLogradAgeIntegracao;
                formTrab.nrLograd = dados.nrLogradAgeIntegracao;
                formTrab.bairro = dados.bairroAgeIntegracao;
                formTrab.cep = dados.cepAgeIntegracao;
                formTrab.codMunic = dados.codMunicAgeIntegracao;
                formTrab.uf = dados.sgUFAgeIntegracao;
                formTrab.cdUF = dados.cdUFAgeIntegracao;
            }
            else
            {
                int CdEmpresa = _empresa.CdEmpresa;
                // These casts throw if a dynamic value is null or cannot be converted to int.
                int cdLogradouro = (int)dados.CdLogradouroAgeIntegracao;
                int cdmunic = (int)dados.codMunicAgeIntegracao;
                int cdUF = (int)dados.cdUFAgeIntegracao;
                int cdPais = (int)dados.cdPaisAgeIntegracao;
                int nrSegmento = (int)dados.NrSegmentoAgeIntegracao;

                // The company code from _empresa is combined with the record's street, city,
                // state, country and segment codes to locate the position.
                var posicaoLogradouro = ObterPosicaoLogradouro(CdEmpresa, cdLogradouro, cdmunic, cdUF, cdPais, nrSegmento);

                // If no position is found, the result holds only the CNPJ and company name, with
                // no address fields.
                if (posicaoLogradouro != null)
                {
                    AtualizarEnderecoPosicaoLogradouro(formTrab, posicaoLogradouro);
                }
            }
            return formTrab;
        }
    }
}
