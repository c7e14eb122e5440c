/*
 * Builds dynamic payload objects for an establishment event identified by a ChaveS1005 key. For
 * inclusion or change, it reads raw establishment rows and wraps each one with event, employer and
 * transmitter identifiers from inherited helpers. For exclusion, it builds a single object from
 * the key alone. Any other operation returns an empty list.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS1005 : DAOEventosTabelaGP
    {
        public DAOS1005(IConexoesGP conexoes) : base(conexoes)
        {
        }
        public List<Object> ObterDadosEvento(ChaveS1005 chave, EnumOperacaoEvento operacao)
        {
            List<Object> lista = new List<object>();
            if (operacao == EnumOperacaoEvento.Inclusao || operacao == EnumOperacaoEvento.Alteracao)
            {
                var dadosBrutos = ObterDadosestabelecimento(chave);
                // Each raw row becomes its own entry, so a key matching several rows yields
                // several objects, and none yields an empty list.
                foreach (dynamic dado in dadosBrutos)
                {
                    dynamic obj = new ExpandoCustom();
                    obj.Id = ObterIdEvento(chave.CdEmpresa);
                    obj.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                    obj.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                    obj.ideTransmissor = ObterIdeTransmissor();
                    obj.infoEstab = ObtemInfoEstab(dado, chave);
                    obj.cdFilial = dado.cdFilial;
                    lista.Add(obj);
                }
            }
            else if (operacao == EnumOperacaoEvento.Exclusao)
            {
                // Exclusion does no establishment read; infoEstab carries only the identification
                // block built from the key.
                dynamic obj = new ExpandoCustom();
                obj.Id = ObterIdEvento(chave.CdEmpresa);
                obj.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                obj.ideTransmissor = ObterIdeTransmissor();
                obj.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                obj.infoEstab = new ExpandoCustom();
                obj.infoEstab.ideEstab = ObterIdEstab(chave);
                // Unlike the inclusion path, the branch code comes from the key rather than from a
                // row.
                obj.cdFilial = chave.cdCodigo;
                lista.Add(obj);
            }
            return lista;

        }
        public Object ObterIdEstab(ChaveS1005 chave)
        {
            dynamic ideEstab = new ExpandoCustom();
            string cnpj = FormatUtils.FormataCNPJ(chave.NrInsc, true);
            ideEstab.tpInsc = chave.TpInsc;
            ideEstab.nrInsc = cnpj;
            // Validity bounds are written as year-month text with the "yyyy-MM" pattern.
            ideEstab.iniValid = chave.iniValid.ToString("yyyy-MM");
            ideEstab.fimValid = null;
            // DateTime.MinValue marks an open end, which leaves fimValid null.
            if (chave.fimValid != DateTime.MinValue)
            {
                ideEstab.fimValid = chave.fimValid.ToString("yyyy-MM");
            }
            return ideEstab;
        }
    }
}
