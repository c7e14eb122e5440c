/*
 * Maps each software-house entry under infoEmpregador.infoCadastro.softwareHouse of the dynamic
 * event into an S1000 layout object, passing the phone through RetirarMascaraTelefone and copying
 * email only when it has text.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using ESocialUtils = GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using Hangfire;

using Dapper;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.eSocialFila.Operacoes;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private static List<TInfoEmpregadorSoftwareHouse> PreencherSoftwareHouse(dynamic eventoProcessar)
        {
            List<TInfoEmpregadorSoftwareHouse> listaSoftwareHouse = new List<TInfoEmpregadorSoftwareHouse>();

            // Entries keep their source order, and an empty source collection yields an empty
            // list.
            foreach (var item in eventoProcessar.infoEmpregador.infoCadastro.softwareHouse)
            {
                TInfoEmpregadorSoftwareHouse s = new TInfoEmpregadorSoftwareHouse();
                s.cnpjSoftHouse = item.cnpjSoftHouse;
                s.nmRazao = item.nmRazao;
                s.nmCont = item.nmCont;
                s.telefone = GARMETIX.GP.Utils.FormatUtils.RetirarMascaraTelefone(item.telefone);
                // A null, empty or whitespace-only email leaves s.email at its default, so blank
                // text is never copied.
                if (!string.IsNullOrWhiteSpace(item.email))
                    s.email = item.email;
                listaSoftwareHouse.Add(s);
            }

            return listaSoftwareHouse;
        }
    }
}
