/*
 * Assembles a dynamic event object for a worker without an employment link, using a company code,
 * a registration number and a contract sequence. ObterDadosEvento loads the company, runs the
 * worker query and then fills the event sections from the first row returned. The _empresa field
 * is set there and read again inside ObterDadosTrabalhador, so that query depends on
 * ObterDadosEvento having run first. The extractor connection is used only to read the start date
 * for non-periodic events.
 */
using Dapper;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Utils;
using System.Data;
using Model = GARMETIX.eSocial.Model;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Set per call by ObterDadosEvento; ObterDadosTrabalhador uses it for the connection and
        /// the dtFolha parameter.
        /// </summary>
        Model.Empresa _empresa { get; set; }

        DAOESocialParametrosExtrator daoESocialParametrosExtrator;
        IConexoesExtrator conexoesExtrator;

        public DAOS2306(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator)
            : base(conexoes)
        {
            // Parameters are read from the extractor database, not the GP connections passed to
            // the base class.
            daoESocialParametrosExtrator = new DAOESocialParametrosExtrator((BancoBase)conexoesExtrator.BancoExtrator);
            this.conexoesExtrator = conexoesExtrator;
        }

        public dynamic ObterDadosEvento(ChaveS2306 chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            dynamic retorno = new ExpandoCustom();

            DAOEmpresa daoEmpresa = new DAOEmpresa(Conexoes);
            this._empresa = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);

            List<dynamic> dadosTrabalhador = ObterDadosTrabalhador(this._empresa, chave.CdMatricula, chave.SqContrato);
            // When no worker row is found, the returned object stays empty, with no Id or
            // sections.
            if (dadosTrabalhador != null && dadosTrabalhador.Any())
            {
                // Only the first row is used, even when the query returns several.
                dynamic trabalhador = dadosTrabalhador.FirstOrDefault();

                //Evento
                retorno.Id = ObterIdEvento(chave.CdEmpresa);

                //ideEvento
                retorno.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                retorno.ideEvento.indRetif = ((int)indRetif);
                if (indRetif == IndicacaoRetificacao.Retificacao)
                    retorno.ideEvento.nrRecibo = "00000000000000000000";

                //ideEmpregador
                retorno.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);

                //ideTrabSemVinculo
                retorno.ideTrabSemVinculo = ObterTrabSemVinculo(trabalhador);

                //infoTSVAlteracao
                retorno.infoTSVAlteracao = ObterInfoTSVAlteracao(chave.CdMatricula, chave.SqContrato);

                // The whole query row is attached as well, alongside the sections derived from it.
                retorno.trabalhador = trabalhador;
            }
            
            return retorno;
        }

        private dynamic ObterTrabSemVinculo(dynamic trabalhador)
        {
            dynamic retorno = new ExpandoCustom();

            //CPF
            retorno.cpfTrab = trabalhador.cpfTrab;

            //Categoria
            retorno.codCateg = trabalhador.codCateg;

            retorno.matricula = trabalhador.cdMatriculaESocial;

            return retorno;
        }

        private List<dynamic> ObterDadosTrabalhador(Model.Empresa empresa, int cdMatricula, int sqContrato)
        {
            // True only when both keys are zero or negative, which the code treats as the initial
            // load.
            bool origem = cdMatricula <= 0 && sqContrato <= 0;

            List<dynamic> retorno = new List<dynamic>();
            StringBuilder sql = ObterSQLBuscaTrabalhador(empresa.AmbienteESocial, cdMatricula, sqContrato);            
            
            DateTime dtEvento = DateTime.MinValue;
            DateTime dtInicioValidade = daoESocialParametrosExtrator.ObterDataInicioNaoPeriodicos(empresa.AmbienteESocial);

            if (origem) //Carga Inicial
                dtEvento = dtInicioValidade;
            else
                dtEvento = empresa.DtFolha.AddMonths(1).AddDays(-1);

            // The connection is chosen by _empresa, not the empresa argument, so the two must
            // match.
            using (IDbConnection conn = ((BancoBase)Conexoes.ObterConexao(_empresa.CdEmpresa)).Connection)
            {
                conn.Open();
                retorno = conn.Query<dynamic>(sql.ToString(), new { cdEmpresa = empresa.CdEmpresa, dtFolha = _empresa.DtFolha, dtEvento, cdMatricula, sqContrato, dtInicioValidade }).ToList();
            }

            return retorno; 
        }    
    }
}
