/*
 * Builds the dynamic payload of a termination event for a worker without an employment link when
 * the worker is transferred, overriding the base-class method. It fills the event and employer
 * identifiers from the key's company code, then reads the transfer data and category for the key's
 * worker. It copies CPF, NIS, category and contract identifiers, and takes the end date from the
 * dismissal date. Finally it records the destination company's registration number as the
 * successor.
 */
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.Utils;
using System.Collections.Generic;
using Dapper;
using GARMETIX.eSocial.Model;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2399 : DAOS2299
    {
        public override object ObterDadosEventoParaTransferencia(ChaveFuncionario chave)
        {
            dynamic descTsv = new ExpandoCustom();
            descTsv.Id = ObterIdEvento(chave.CdEmpresa);
            descTsv.cdEmpresa = chave.CdEmpresa;
            descTsv.ideEvento = ObterIdeEvento(chave.CdEmpresa);
            // The block returned by ObterIdeEvento is changed in place, so this event always
            // carries indRetif 1.
            descTsv.ideEvento.indRetif = 1;
            descTsv.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);

            dynamic dadosTransferencia;
            // The transfer data supplies the CPF, NIS, dismissal date and destination company code
            // used below.
            dadosTransferencia = ObterDadosTransferencia(chave);
            descTsv.ideTrabSemVinculo = new ExpandoCustom();
            descTsv.ideTrabSemVinculo.cpfTrab = dadosTransferencia.cpfTrab;
            descTsv.ideTrabSemVinculo.nisTrab = dadosTransferencia.nisTrab;

            dynamic dadosCategoria;
            dadosCategoria = ObterDadosCategoria(chave);
            descTsv.ideTrabSemVinculo.codCateg = dadosCategoria.codCateg;

            // Matricula and contract sequence come straight from the key, not from the queried
            // data.
            descTsv.ideTrabSemVinculo.cdMatricula = chave.CdMatricula;
            descTsv.ideTrabSemVinculo.sqContrato = chave.SqContrato;

            descTsv.infoTSVTermino = new ExpandoCustom();
            descTsv.infoTSVTermino.dtTerm = dadosTransferencia.dtDeslig;
            descTsv.infoTSVTermino.verbasResc = new ExpandoCustom();
            descTsv.infoTSVTermino.verbasResc.dmDev = new ExpandoCustom();
            List<dynamic> infoDeslig = new List<dynamic>();
            descTsv.infoTSVTermino.verbasResc.dmDev = infoDeslig;
            descTsv.infoDeslig.indPagtoAPI = "N";
            descTsv.infoDeslig.indCumprParc = TipoAvisoPrevio.AusenteDispensado;
            descTsv.infoDeslig.SucessaoVinc = new ExpandoCustom();

            DAOEmpresa daoEmpregador = new DAOEmpresa(Conexoes);
            Empresa empresaDestinoOrigem;

            // The destination company is looked up through a new DAOEmpresa on the same
            // connections.
            empresaDestinoOrigem = daoEmpregador.ObterDadosEmpresa(dadosTransferencia.cdEmpresaDestino);
            descTsv.infoDeslig.SucessaoVinc.CNPJSucessora = empresaDestinoOrigem.NrInsc;

            return descTsv;
        }
    }
}
