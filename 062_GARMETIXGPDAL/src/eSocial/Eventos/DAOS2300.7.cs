/*
 * Copies seven address fields from a dynamic source onto a dynamic item, overwriting what the item
 * held.
 */
using GARMETIX.eSocial.Model;
using System.Data.SqlClient;
using GARMETIX.eSocial.DAL;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : GARMETIX.eSocial.GP.DAL.DAOEventosNaoPeriodicosGP
    {

        /// <summary>
        /// Members are bound at runtime, so a name missing on either object throws at runtime.
        /// </summary>
        private void AtualizarEnderecoPosicaoLogradouro(dynamic item, dynamic posicaoLogradouro)
        {
            item.dscLograd = posicaoLogradouro.dscLograd;
            item.nrLograd = posicaoLogradouro.nrLograd;
            item.bairro = posicaoLogradouro.bairro;
            item.cep = posicaoLogradouro.cep;
            item.codMunic = posicaoLogradouro.codMunic;
            // The source member is UF, but the item's member is lowercase uf.
            item.uf = posicaoLogradouro.UF;
            item.cdUF = posicaoLogradouro.cdUF;
        }
    }
}
