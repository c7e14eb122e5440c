using System;
using System.Xml.Serialization;
using NLog;
using System.ComponentModel.DataAnnotations;
using System.Xml.Schema;


using TlrembtoSubCnt = GARMETIX.eSocial.Layouts.ver02_05_00.S1200.eSocialEvtRemunPerApurTlrembtoSubCnt;
using IdeEstab = GARMETIX.eSocial.Layouts.ver02_05_00.S1200.eSocialEvtRemunPerApurRemunOrgIdeEstab;
using Remuneracoes = GARMETIX.eSocial.Layouts.ver02_05_00.S1200.eSocialEvtRemunPerApurRemunOrgIdeEstabIdeLotacRemuneracoes;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.Servidor.DadosTrabalho.Atividades;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.Servidor;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.Contratante;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.InfoSolicEmpregador;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.Empregador;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.ResponsavelRetFonte;

using GARMETIX.eSocial.Layouts.ver02_05_00.S2400;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2400.InfoCessao;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2400.CedenteRemuneracao;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2400.CedenteRetPerRec;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2400.CedenteInfoProcRetPrelim;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1070.InfoProcesso;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1070.InfoProcesso.evtTabProcesso;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1070.InfoProcesso.evtTabProcesso.DadosProcJud;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.Servidor;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.InfoTSVInicio;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.Empregador;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.DadosComplementares;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.InfoCeletistaInicio;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.Servidor.Trabalho;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.RegimePrevidenciario;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300.EnderecoExterior;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299.InfoDeslig;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306.InfoTSVTermino;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306.InfoTSVTermino.Termino;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2405.Servidor;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2405.Servidor.Dependente;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2405.Servidor.Beneficio.BeneficioPensao;

using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Beneficio;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Servidor;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Cat;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Cat.InfoCat;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Emitente;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Trabalhador;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.AgNoCID;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Observacao;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Atestado;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Atestado.InfoAtestado;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Atestado.InfoAtestado.InfoMV;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2500.ideProcProc;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2500.infoProcesso.dmDev;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2500.evtServTom;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2500.verbasResc;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299.InfoDeslig.verbasResc;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2501.Order;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2555.InstFechamento;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1012.InfoProcesso.EvtTabProcesso.DadosProcJud;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1001;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1001.InfoCorrecao;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2298;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2309;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1202;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1202.IdeEstab;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299.InfoUCInicio;

using GARMETIX.eSocial.Layouts.ver02_05_00.S1200;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2206;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2500;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1299;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1080;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1070;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.PagtosBenef;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.PagtosBenef.IdePgto;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000.InfoEmpregador.InfoCadastro;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000.InfoEmpregador;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2240.FatoGeradorComSO;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2245.FamiliarFalecido;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2245;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1260.IdeEstabAtiv.InfoAtiv;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1260;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1260.IdeEstabAtiv;

using GARMETIX.eSocial.eSocialFila.Utils;


using GARMETIX.eSocial.Layouts.ver02_05_00.S2250;

using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2220;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1020;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.IdeEstab.IdeLotacao.InfoPagtos;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2298.InfoTerm;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2260;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2260.Trabalhador.Aleitamento;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Atestado.Emitente;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.AgNoCID.AgNoc;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2410.Atestado.Emitente.Entidade;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2210.Aciacidentados;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2210;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2216;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2555.InfoAtualizacao;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2555.ResultConsolidado.IdeEstab;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2555.ResultConsolidado.IdeEstab.IdeLotacao;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299.InfoDeslig.Observacoes;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299.InfoDeslig.sucessaoVinc;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.Servidor.DadosTrabalho;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.Servidor.Redes;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5003.BasesIR;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5003.BasesIR.InfoContr;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5003.AquisProvFer;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.BasesTrab;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.InfoContrib;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.InfoTrabSubstFGTS;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.InfoTrabSubstFGTS.InfoComplSubstFGTS;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.InfoTrabSubstFGTS.InfoComplSubstFGTS.TpAquis;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.InfoTrabSubstFGTS.InfoComplSubstFGTS.PostoFiscalAquisic;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.InfoTrabSubstFGTS.InfoComplSubstFGTS.InfoSubstFGTS.DevSubstFGTS.InfoCredPosteriorSubst;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001.InfoTrabSubstFGTS.InfoCessao;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5002.IdeBenef.InfoFGTS;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5002.IdeBenef;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5002.IdeTomador.BasesFGTS;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5002.IdeTomador;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299.InfoDeslig.evtTabProcesso;

using GARMETIX.eSocial.Layouts.ver02_05_00.S5011.IdePeriodo;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5011.BasesTrab;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5011.InfoCRDelig;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.PagtosBenef.IdePgto.IdeBenef.IdeDmDev;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.PagtosBenef.IdePgto.IdeBenef.IdeDmDev.InfoPgto.InfoTributInfoTrabInfoTrabBenefPens;

using GARMETIX.eSocial.Layouts.ver02_05_00.S1050;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5003.BasesIR.InfoCompl.InfoRRA;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5003.AquisProvFer.InfoAquis;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5021.BasesIrrf;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5021.InfoCSLRetido;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5021.AquisProvFer;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5021.AquisProvFer.InfoAquis;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1050.InfoEntEduc;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1050.CNPJEntEd;



using GARMETIX.eSocial.Layouts.ver02_05_00.S1299.RetornoProcessamento;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1299.RetornoProcessamento.IdeEmpregador;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1299.RetornoProcessamento.IdeEmpregador.IdePeriodo;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1299.RetornoProcessamento.IdeEmpregador.IdePeriodo.Retorno;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1299.RetornoProcessamento.IdeEmpregador.IdePeriodo.Retorno.Cat;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1299.RetornoProcessamento.FechaEvPer;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1299.RetornoProcessamento.FechaEvPer.Dm;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399.Servidor.Redes.Social;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5013.InfoBspm;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5011.InfoCRContrib;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5011.InfoFGTS;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5002.IdeTomador.BasesFGTS.BasePerRef;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5003.AquisProvFer.InfoAquis.OpPortuario;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.PagtosBenef.IdePgto.IdeBenef.IdeDmDev.InfoPgto.InfoTributInfoTrabInfoTrabBenefPens.DetPgtoFl;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5003;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1295;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.PagtosBenef.IdePgto.IdeBenef.IdeDmDev.InfoPgto;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5011;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5002;
using GARMETIX.eSocial.Layouts.ver02_05_00.S5001;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.IdeEstab.IdeLotacao.InfoPagtos.Pagto;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1210.PagtosBenef.IdePgto.IdeBenef;
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        /// <summary>
        /// Builds the termination section from a dynamic source, so member names and types below
        /// are resolved only at run time; a misspelt or mistyped member throws a runtime binder
        /// exception instead of failing the build. Each optional group is copied only when its
        /// source value exists, and the payments are always filled.
        /// </summary>
        private eSocialEvtDesligInfoDeslig PreencherInfoDesligamento(dynamic eventoProcessar)
        {
            eSocialEvtDesligInfoDeslig infoDeslig = new eSocialEvtDesligInfoDeslig();
            // Everything after this line works on the object returned here, so the optional groups
            // below are layered onto that result.
            infoDeslig = PreenchereSocialDesligamento(eventoProcessar);

            // The null-conditional chain skips observations when the source, its infoDeslig or its
            // observacoes is missing, and no exception is raised for any of those cases.
            if (eventoProcessar?.infoDeslig?.observacoes != null)
            {
                // Must run after the object above exists, because the current infoDeslig is passed
                // in alongside the source.
                infoDeslig.observacoes = PreencherObservacoes(eventoProcessar, infoDeslig);
            }

            // Only a present successor number triggers this block. When it is absent, neither the
            // inscription type nor the number is written here.
            if (eventoProcessar?.infoDeslig?.SucessaoVinc?.CNPJSucessora != null)
            {
                // The inscription type is set together with the number, so the two are always
                // written as a pair by this block.
                infoDeslig.sucessaoVinc.tpInscSuc = 1;
                infoDeslig.sucessaoVinc.cnpjSucessora = string.Format("{0,14}", eventoProcessar.infoDeslig.SucessaoVinc.CNPJSucessora);

                // The value on this line is the one kept. Surrounding spaces are trimmed, then
                // zeros are added on the left up to 14 characters, e.g. " 123 " becomes
                // "00000000000123". A value already 14 or more characters long after trimming is
                // left at that length. Because the source is dynamic, Trim and PadLeft bind at run
                // time and need the value to be a string.
                infoDeslig.sucessaoVinc.cnpjSucessora = eventoProcessar.infoDeslig.SucessaoVinc.CNPJSucessora.Trim().PadLeft(14, '0');
            }

            // Both the substitute's tax number and the birth date must be present. If only one
            // exists, neither is copied, so a half-filled pair is never written by this block.
            if (eventoProcessar?.infoDeslig?.transfTit?.cpfSubstituto != null && eventoProcessar?.infoDeslig?.transfTit?.dtNascto != null)
            {
                // Copied as given, with no trimming or padding, unlike the successor number above.
                infoDeslig.transfTit.cpfSubstituto = eventoProcessar.infoDeslig.transfTit.cpfSubstituto;
                // The birth date is assigned in whatever form the source holds, so the source type
                // must be assignable to the target property at run time.
                infoDeslig.transfTit.dtNascto = eventoProcessar.infoDeslig.transfTit.dtNascto;
            }

            // Runs unconditionally and last, so the payments are set whatever happened to the
            // optional groups above.
            infoDeslig.verbasResc = PreencherVerbasResc(eventoProcessar);

            return infoDeslig;
        }

    }
}
