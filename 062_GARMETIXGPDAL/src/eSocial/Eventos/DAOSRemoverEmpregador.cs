/*
 * Reuses the inclusion-event data that DAOS1000 loads for a key and overwrites the company name,
 * tax classification and ideEvento.tpAmb on every record.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using System.Collections.Generic;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public class DAOSRemoverEmpregador : DAOEventosTabelaGP
  {

    public DAOSRemoverEmpregador(IConexoesGP conexoes)
      : base(conexoes) { }

    public List<dynamic> ObterDadosEvento(ChaveS1000 chave)
    {
      var valores = new List<dynamic>();

      var dao = new DAOS1000(Conexoes);

      valores = dao.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao);

      // The records are dynamic, so these nested member names are checked only at run time; if a
      // record lacks one of these members, the assignment fails when it runs.
      foreach (var valor in valores)
      {
        valor.infoEmpregador.infoCadastro.nmRazao = "RemoverEmpregadorDaBaseDeDadosDaProducaoRestrita";
        valor.infoEmpregador.infoCadastro.classTrib = "00";
        valor.ideEvento.tpAmb = 2;
      }
      return valores;
    }
  }
  }
