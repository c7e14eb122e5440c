/*
 * Static helpers that copy a GP person's columns from a dynamic row into the eSocial address and
 * document groups. ResideNoBrasil chooses between the Brazilian and the foreign address builders.
 * Each builder trims text, turns empty optional values into null, and writes "S/N" for a missing
 * or zero street number. PreencherDocumentos fills groups that the caller has already created.
 */
using System;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    /// <summary>
    /// The address of a worker or beneficiary, from the columns that the GP DAOs read for it: the
    /// street of the registered segment (…End) or, without one, the address typed for the person
    /// (…Pes); number, complement, municipality and state; country of residence (paisResid,
    /// 105 is Brazil).
    /// </summary>
    public abstract partial class HandlerLayoutNaoPeriodico
    {
        private const int CodigoPaisBrasil = 105;

        protected static bool ResideNoBrasil(dynamic dados)
        {
            // A null or zero country counts as Brazil, as does 105; any other code selects the
            // foreign address. Convert.ToInt32 throws for text that is not a number.
            return dados.paisResid == null || Convert.ToInt32(dados.paisResid) == 0 || Convert.ToInt32(dados.paisResid) == CodigoPaisBrasil;
        }

        protected static TEnderecoBrasil ObterEnderecoBrasil(dynamic dados)
        {
            var brasil = new TEnderecoBrasil();
            // The street name decides the source of the street type, name, district and ZIP code
            // together, so these four never mix the registered address with the typed one. The
            // number, complement, municipality and state come from the same columns either way.
            bool temLogradouro = !string.IsNullOrWhiteSpace(Convert.ToString(dados.dscLogradEnd));
            brasil.tpLograd = Convert.ToString(temLogradouro ? dados.tpLogradEnd : dados.tpLogradPes)?.Trim();
            brasil.dscLograd = Convert.ToString(temLogradouro ? dados.dscLogradEnd : dados.logradPes)?.Trim();
            string numero = Convert.ToString(dados.nrLograd)?.Trim();
            // For example, " 0 " trims to "0" and becomes "S/N", and so do null and blank; "12A"
            // is kept as it is.
            brasil.nrLograd = string.IsNullOrEmpty(numero) || numero == "0" ? "S/N" : numero;
            string complemento = Convert.ToString(dados.complemento)?.Trim();
            brasil.complemento = string.IsNullOrEmpty(complemento) ? null : complemento;
            string bairro = Convert.ToString(temLogradouro ? dados.bairroEnd : dados.bairroPes)?.Trim();
            brasil.bairro = string.IsNullOrEmpty(bairro) ? null : bairro;
            brasil.cep = Convert.ToString(temLogradouro ? dados.cepEnd : dados.cepPes)?.Trim();
            // The municipality code is the state code followed by the municipality number padded
            // to five digits. For example, state "12" and municipality 345 give "1200345". Unless
            // both columns are present, codMunic stays unset.
            if (dados.codUFEnd != null && dados.codMunicEnd != null)
                brasil.codMunic = Convert.ToString(dados.codUFEnd) + Convert.ToInt32(dados.codMunicEnd).ToString("00000");
            brasil.uf = Convert.ToString(dados.ufEnd)?.Trim();
            return brasil;
        }

        protected static TEnderecoExterior ObterEnderecoExterior(dynamic dados)
        {
            var exterior = new TEnderecoExterior();
            // The country is padded to three digits, for example 63 becomes "063".
            exterior.paisResid = Convert.ToInt32(dados.paisResid).ToString("000");
            // The typed address comes first; the registered street is used only when logradPes is
            // null.
            exterior.dscLograd = Convert.ToString(dados.logradPes ?? dados.dscLogradEnd)?.Trim();
            string numero = Convert.ToString(dados.nrLograd)?.Trim();
            exterior.nrLograd = string.IsNullOrEmpty(numero) || numero == "0" ? "S/N" : numero;
            string complemento = Convert.ToString(dados.complemento)?.Trim();
            exterior.complemento = string.IsNullOrEmpty(complemento) ? null : complemento;
            exterior.nmCid = Convert.ToString(dados.nmCid)?.Trim();
            return exterior;
        }

        /// <summary>
        /// The worker's documents (CTPS, RG, RNE, class body and driving licence) from the GP
        /// person's columns, into the groups the layout created; a document without a number stays
        /// empty and is not written.
        /// </summary>
        protected static void PreencherDocumentos(dynamic dados, TCtps ctps, TRg rg, TRne rne, TOc oc, TCnh cnh)
        {
            // Text fields are written trimmed even when empty, and a null column gives null. Dates
            // are assigned only when their column is not null, so an absent date leaves the
            // group's default. A present date column must hold a DateTime for the cast to succeed.
            ctps.nrCtps = Convert.ToString(dados.nrCtps)?.Trim();
            ctps.serieCtps = Convert.ToString(dados.serieCtps)?.Trim();
            ctps.ufCtps = Convert.ToString(dados.ufCtps)?.Trim();
            rg.nrRg = Convert.ToString(dados.nrRg)?.Trim();
            rg.orgaoEmissor = Convert.ToString(dados.orgaoEmissorRg)?.Trim();
            if (dados.dtExpedRg != null) rg.dtExped = (DateTime)dados.dtExpedRg;
            rne.nrRne = Convert.ToString(dados.nrRne)?.Trim();
            rne.orgaoEmissor = Convert.ToString(dados.orgaoEmissorRne)?.Trim();
            if (dados.dtExpedRne != null) rne.dtExped = (DateTime)dados.dtExpedRne;
            oc.nrOc = Convert.ToString(dados.nrOc)?.Trim();
            oc.orgaoEmissor = Convert.ToString(dados.orgaoEmissorOc)?.Trim();
            if (dados.dtExpedOc != null) oc.dtExped = (DateTime)dados.dtExpedOc;
            if (dados.dtValidOc != null) oc.dtValid = (DateTime)dados.dtValidOc;
            cnh.nrRegCnh = Convert.ToString(dados.nrRegCnh)?.Trim();
            if (dados.dtExpedCnh != null) cnh.dtExped = (DateTime)dados.dtExpedCnh;
            cnh.ufCnh = Convert.ToString(dados.ufCnh)?.Trim();
            if (dados.dtValidCnh != null) cnh.dtValid = (DateTime)dados.dtValidCnh;
            if (dados.dtPriHabCnh != null) cnh.dtPriHab = (DateTime)dados.dtPriHabCnh;
            cnh.categoriaCnh = Convert.ToString(dados.categoriaCnh)?.Trim();
        }
    }
}
