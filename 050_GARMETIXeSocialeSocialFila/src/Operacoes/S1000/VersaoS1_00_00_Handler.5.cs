/*
 * Builds the exemption-data part of an S1000 employer record from a dynamically typed source
 * event, copying only the fields that carry a real value and leaving the rest at their defaults.
 * Because the source is `dynamic`, member lookups and comparisons are resolved at runtime against
 * whatever object the caller passes in.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000;
using GARMETIX.eSocial.Utils;
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Takes the event as `dynamic`, so a missing member fails at runtime rather than at
        /// compile time; only the null-conditional checks guard against null intermediate objects.
        /// </summary>
        static private TInfoEmpregadorDadosIsencao PreencherDadosIsencao(dynamic eventoProcessar)
        {
            // Always returned, even when the source has no exemption data, in which case every
            // field keeps its default value.
            var tDados_ = new TInfoEmpregadorDadosIsencao();
            //Verifica se é um evento que contenha os dados de Dados de isenção
            if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao != null)
            {
                //ideMinLei
                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.ideMinLei))
                    tDados_.ideMinLei = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.ideMinLei;

                //nrCertif
                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrCertif))
                {
                    // Strings that are empty or only whitespace are skipped rather than copied, so
                    // the target field keeps its default.
                    tDados_.nrCertif = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrCertif;
                }
                //dtEmisCertif
                if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtEmisCertif != null)
                {
                    // `DateTime.MinValue` is treated as "no date", so a default-initialised date
                    // is not copied even though it is not null.
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtEmisCertif != DateTime.MinValue)
                    {
                        tDados_.dtEmisCertif = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtEmisCertif;
                    }
                }
                //dtVencCertif
                if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtVencCertif != null)
                {
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtVencCertif != DateTime.MinValue)
                    {
                        tDados_.dtVencCertif = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtVencCertif;
                    }
                }
                //nrProtRenov
                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrProtRenov))
                {
                    tDados_.nrProtRenov = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.nrProtRenov;
                }
                //dtProtRenov 
                if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.dtProtRenov != null)
                {
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtProtRenov != DateTime.MinValue)
                    {
                        tDados_.dtProtRenov = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtProtRenov;
                    }
                }
                //dtDou
                if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.dtDou != null)
                {
                    if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.dtDou != DateTime.MinValue)
                    {
                        tDados_.dtDou = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.dtDou;
                    }
                }
                //pagDou 
                if (eventoProcessar.infoEmpregador?.infoCadastro?.dadosIsencao?.pagDou != null)
                {
                    // Only positive page numbers are copied; 0 or a negative value leaves the
                    // field at its default.
                    if (eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.pagDou > 0)
                    {
                        // The numeric source is converted to text for the target field, e.g. 12
                        // becomes "12".
                        tDados_.pagDou = eventoProcessar.infoEmpregador.infoCadastro.dadosIsencao.pagDou.ToString();
                    }
                }
            }

            return tDados_;
        }
    }
}
