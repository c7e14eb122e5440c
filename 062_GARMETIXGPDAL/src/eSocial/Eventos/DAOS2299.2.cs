/*
 * Builds the dismissal event data for transferring an employee's contract to another company, as
 * nested dynamic objects. The event header and employer data come from the base DAO, and the
 * transfer data read for the employee supplies the link and dismissal fields and the destination
 * company, whose registration number completes the succession block.
 */
using System;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {

        /// <summary>
        /// Montar os dados do evento S2299 para a transferência do funcionário
        /// </summary>
        /// <param name="chave"></param>
        /// <returns></returns>
        public virtual Object ObterDadosEventoParaTransferencia(ChaveFuncionario chave)
        {
            dynamic dados = new ExpandoCustom();

            dados.Id = ObterIdEvento(chave.CdEmpresa);
            dados.cdEmpresa = chave.CdEmpresa;
            dados.ideEvento = ObterIdeEvento(chave.CdEmpresa);
            // Overrides whatever indRetif value ObterIdeEvento returned.
            dados.ideEvento.indRetif = 1;
            dados.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);

            // Supplies the CPF, eSocial registration, dismissal reason and date, and the
            // destination company code used below.
            dynamic evento = ObterDadosTransferencia(chave);
            dados.ideVinculo = new ExpandoCustom();
            dados.ideVinculo.cdEmpresa = chave.CdEmpresa;
            dados.ideVinculo.cpfTrab = evento.ideVinculo.cpfTrab;
            dados.ideVinculo.cdMatricula = chave.CdMatricula;
            dados.ideVinculo.sqContrato = chave.SqContrato;
            dados.ideVinculo.cdMatriculaESocial = evento.ideVinculo.cdMatriculaESocial;

            dados.infoDeslig = new ExpandoCustom();
            dados.infoDeslig.mtvDeslig = evento.infoDeslig.mtvDeslig;
            dados.infoDeslig.dtDeslig = evento.infoDeslig.dtDeslig;
            // Fixed to "N" whatever the transfer data holds.
            dados.infoDeslig.indPagtoAPI = "N";
            dados.infoDeslig.SucessaoVinc = new ExpandoCustom();

            //Buscar CNPJ Empresa Sucessora
            DAOEmpresa dao = new DAOEmpresa(Conexoes);
            // The destination company is looked up with the same connections.
            var empresa = (GARMETIX.eSocial.Model.Empresa)dao.ObterDadosEmpresa(evento.cdEmpresaDestino);
            
            // Only the registration number is copied into the succession block.
            dados.infoDeslig.SucessaoVinc.CNPJSucessora = empresa.NrInsc;

            return dados;

        }

    }
}
