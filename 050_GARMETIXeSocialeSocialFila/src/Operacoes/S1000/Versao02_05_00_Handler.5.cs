/*
 * Copies the exemption certificate data of an S1000 employer event, read from a dynamically typed
 * source object, into the typed layout class for version 02_05_00. Each value is copied only when
 * it holds real content, so fields that are absent, blank or hold a sentinel value stay unassigned
 * in the result.
 */
using System;
using AutoMapper;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.ver02_05_00;
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {

        /// <summary>
        /// Always returns a new instance. When infoEmpregador, infoCadastro or dadosIsencao is
        /// null, the instance is returned with none of its fields assigned.
        /// </summary>
        private static GARMETIX.eSocial.Layouts.ver02_05_00.S1000.TInfoEmpregadorDadosIsencao PreencherDadosIsencao(dynamic eventoProcessar)
        {

            // retorno

            GARMETIX.eSocial.Layouts.ver02_05_00.S1000.TInfoEmpregadorDadosIsencao dados = new GARMETIX.eSocial.Layouts.ver02_05_00.S1000.TInfoEmpregadorDadosIsencao();

            // The && checks run left to right and stop at the first false one, so deeper members
            // are read only once their parents are known to be non-null.
            if (eventoProcessar.infoEmpregador != null
                                && eventoProcessar.infoEmpregador.infoCadastro != null
                                && eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao != null)
            {
                // Empty or whitespace-only text counts as absent. For example, "  " leaves
                // ideMinLei unassigned.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.ideMinLei))
                {
                    dados.ideMinLei = (string)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.ideMinLei;
                }

                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrCertif))
                {
                    dados.nrCertif = (string)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrCertif;
                }

                // Dates are copied only when they are both non-null and not DateTime.MinValue, so
                // the minimum date also counts as missing. The explicit cast turns the dynamic
                // value into the DateTime the layout field expects.
                if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtEmisCertif != null)
                {
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtEmisCertif != DateTime.MinValue)
                    {
                        dados.dtEmisCertif = (DateTime)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtEmisCertif;
                    }
                }

                if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtVencCertif != null)
                {
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtVencCertif != DateTime.MinValue)
                    {
                        dados.dtVencCertif = (DateTime)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtVencCertif;
                    }
                }

                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrProtRenov))
                {
                    dados.nrProtRenov = (string)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrProtRenov;
                }

                if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.dtProtRenov != null)
                {
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtProtRenov != DateTime.MinValue)
                    {
                        dados.dtProtRenov = (DateTime)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtProtRenov;
                    }
                }

                // dtDou follows the same null and DateTime.MinValue rule as the other dates.
                if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.dtDou != null)
                {
                    if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.dtDou != DateTime.MinValue)
                    {
                        dados.dtDou = (System.DateTime)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtDou;
                    }
                }

                if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.pagDou != null)
                {
                    // Only a positive page number is kept, stored as text. For example, 12 becomes
                    // "12", while 0 or a negative number leaves pagDou unassigned.
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.pagDou > 0)
                    {
                        dados.pagDou = (string)eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.pagDou.ToString();
                    }
                }
            }

            return dados;
        }
    }
}
