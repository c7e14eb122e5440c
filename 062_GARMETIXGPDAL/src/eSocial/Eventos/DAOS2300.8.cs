/*
 * Builds a dynamic record with an education institution's CNPJ, name and address from a dynamic
 * input row. The address is either copied from the row's own fields or, when the row holds a
 * street code, looked up by company, street, municipality, state, country and segment and then
 * applied to the record.
 */
using System.Data.SqlClient;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.GP.DAL;
using Dapper;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : DAOEventosNaoPeriodicosGP
    {
        private dynamic ObterInstEnsino(dynamic dados)
        {
            dynamic _S2300Out = new ExpandoCustom();

            _S2300Out.cnpjInstEnsino = dados.cnpjInstEnsino;
            _S2300Out.nmRazao = dados.nmRazaoInstEnsino;

            // A street code of zero means the row carries the address itself, so its fields are
            // copied as they are.
            if (dados.CdLogradouroInstEnsino == 0)
            {
                _S2300Out.dscLograd = dados.dscLogradInstEnsino;
                _S2300Out.nrLograd = dados.nrLogradInstEnsino;
                _S2300Out.bairro = dados.bairroInstEnsino;
                _S2300Out.cep = dados.cepInstEnsino;
                _S2300Out.codMunic = dados.codMunicInstEnsino;
                _S2300Out.uf = dados.sgUFInstEnsino;
                _S2300Out.cdUF = dados.cdUFInstEnsino;
            }
            else
            {
                // Each value is cast to int, so a null or non-numeric value throws at runtime;
                // _empresa must already be set.
                var _empresaCdEmpresa = (int)_empresa.CdEmpresa;
                var _logradouroBaseCdLogradouroInstEnsino = (int)dados.CdLogradouroInstEnsino;
                var _logradouroBaseCdMunicInstEnsino = (int)dados.codMunicInstEnsino;
                var _logradouroBaseCdUFInstEnsino = (int)dados.cdUFInstEnsino;
                var _logradouroBaseCdPaisInstEnsino = (int)dados.cdPaisInstEnsino;
                var NrSegmentoInstEnsino = (int)dados.NrSegmentoInstEnsino;

                var _logradouroBase = ObterPosicaoLogradouro(_empresaCdEmpresa, _logradouroBaseCdLogradouroInstEnsino,
                    _logradouroBaseCdMunicInstEnsino, _logradouroBaseCdUFInstEnsino, _logradouroBaseCdPaisInstEnsino, NrSegmentoInstEnsino);
                // If no address is found, the record keeps only the CNPJ and name.
                if (_logradouroBase != null)
                {
                    AtualizarEnderecoPosicaoLogradouro(_S2300Out, _logradouroBase);
                }
            }
            return _S2300Out;
        }
    }
}
