/*
 * Feeds one hand-built admission through the queue chain and checks values in the XML that comes
 * out. Admissao fills ExpandoCustom dynamic objects with GP-side values, such as GP codes and
 * separate state and city numbers. Processar runs the chain for an S-2200 inclusion in layout
 * S-1.0. The first test reads tags by name from the serialized event, and the second shows that a
 * missing eSocial registration stops the chain with an ExtratorException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using GARMETIX.eSocial.eSocialFila.Operacoes;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.eSocialFila.Critica;
using GARMETIX.GP.Utils;
using Xunit;

namespace Testes.eSocialFila
{
    // The queue's layout chain (ChainGeracaoLayoutFactory) turning an admission, as the GP DAO
    // DAOS2200 gives it (the worker's row under "trabalhador", with the event's id and headers),
    // into the S-2200 of layout S-1.0 and the XML that the queue stores (XMLHelper.Serialize).
    public class GARMETIXeSocialeSocialFilaTests
    {
        /// <summary>
        /// Only the eSocial registration varies between tests, and passing null drives the refusal
        /// case.
        /// </summary>
        static dynamic Admissao(string cdMatriculaESocial)
        {
            dynamic t = new ExpandoCustom();
            t.cdEmpresa = 1; t.cdMatricula = 12345; t.sqContrato = 1; t.cdMatriculaESocial = cdMatriculaESocial;
            t.cpfTrab = "52998224725"; t.nmTrab = "MARIA DA SILVA"; t.sexo = "F"; t.racaCor = "8"; t.grauInstr = "07";
            t.dtNascto = new DateTime(1990, 5, 17); t.codUFNascto = 41; t.codMunicNascto = 6902; t.paisNascto = 105; t.paisNac = 105;
            t.tpLogradEnd = "R"; t.dscLogradEnd = "DAS FLORES"; t.bairroEnd = "CENTRO"; t.cepEnd = "80010000"; t.nrLograd = "100";
            t.paisResid = 105; t.codUFEnd = 41; t.codMunicEnd = 6902; t.ufEnd = "PR";
            t.tpRegTrab = "E"; t.tpRegPrev = "E"; t.cadIni = "N"; t.dtAdm = new DateTime(2024, 3, 1); t.dtPosse = new DateTime(2024, 3, 1);
            t.dtExercicio = new DateTime(2024, 3, 1); t.tpProv = "1"; t.tpPlanRP = 1; t.tpCargo = 1; t.nmCargo = "PROFESSOR"; t.cboCargo = "231105";
            t.codCateg = 301; t.undSalFixo = "M"; t.vrSalFx = 4500.55m; t.qtdHrsSem = 40m; t.tpJornada = 2; t.dscJorn = "Segunda-feira (08:00-17:00); ";
            t.nrInscFil = 191; t.inSitFunc = 1; t.horNoturno = 0;
            // These members are set but empty, so the worker has no absence, dependants or
            // schedules to map.
            t.afastamento = new ExpandoCustom(); t.Dependentes = new List<object>(); t.Horarios = new List<object>();

            dynamic ideEvento = new TIdeEveTrab { indRetif = 1, tpAmb = 2, procEmi = 1, verProc = "5190101" };
            dynamic evento = new ExpandoCustom();
            evento.Id = "ID1765432100000020240301120000" + "00001";
            evento.ideEvento = ideEvento;
            evento.ideEmpregador = new TEmpregador { tpInsc = 1, nrInsc = "76543210" };
            evento.trabalhador = t;
            evento.Cessao = new ExpandoCustom();
            evento.Cessao.dtIniCessao = DateTime.MinValue;
            return evento;
        }

        static List<IEventoEsocial> Processar(dynamic admissao)
        {
            // One input object goes in, as an inclusion of S-2200 in layout S-1.0.
            return ChainGeracaoLayoutFactory.BuildChain().Processar(new List<object> { admissao }, EnumOperacaoEvento.Inclusao,
                                                                    EnumEvento.S2200, EnumVersaoLayout.v_S_01_00_00);
        }

        [Fact]
        public void S2200_DaAdmissaoDoGP_GeraOXmlDaFila()
        {
            List<IEventoEsocial> eventos = Processar(Admissao("00012345"));

            // Assert.Single also checks that the chain produced exactly one event for the single
            // admission.
            var xml = XDocument.Parse(XMLHelper.Serialize(Assert.Single(eventos)));
            Func<string, string> tag = nome => XMLHelper.RecuperarValorTagXml(xml.ToString(), nome);
            Assert.Equal("52998224725", tag("cpfTrab"));
            Assert.Equal("MARIA DA SILVA", tag("nmTrab"));
            Assert.Equal("3", tag("racaCor"));          // GP's 8 (parda) is eSocial's 3
            Assert.Equal("00012345", tag("matricula"));
            // The state code 41 and the city 6902 padded to five digits join into 4106902. Birth
            // and address use the same pair here.
            Assert.Equal("4106902", tag("codMunic"));
            Assert.Equal("PROFESSOR", tag("nmCargo"));
            var localTrab = xml.Descendants().First(e => e.Name.LocalName == "localTrabGeral");
            Assert.Equal("76543210000191", localTrab.Elements().Last().Value);  // employer's root + branch
            // GP's numeric 0 for night work becomes the letter N.
            Assert.Equal("N", tag("horNoturno"));
        }

        [Fact]
        public void S2200_SemMatriculaESocial_RecusaNomeandoOFuncionario()
        {
            var erro = Assert.Throws<ExtratorException>(() => Processar(Admissao(null)));

            // The message identifies the worker by cdMatricula 12345 and sqContrato 1, since there
            // is no eSocial registration to name.
            Assert.Contains("matrícula 12345 sequência 1", erro.Message);
        }
    }
}
