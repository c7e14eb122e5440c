using System;
using System.Collections.Generic;
using System.Data.Odbc;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo;

namespace Torravo.GP.PrestacaoContas.PR.BaixaLogica
{
    /// <summary>
    /// Write-off of a Paraná layout over TCE_BAIXA_LOGICA: the month is kept on day 1 under the
    /// layout's TCPR_TIPO_LAYOUT id, every line of the month is recorded with its key and content,
    /// and only the lines that are new or changed since the previous month go into the file.
    /// </summary>
    public abstract class ProcessarBaixaLogica<T> : IProcessarBaixaLogica<T>
    {
        private readonly IParametrosParana _configuracao;
        private readonly int _idTipoLayout;
        private readonly TipoDadoBaixaLogicaDados _tipoDado;

        protected ProcessarBaixaLogica(IParametrosParana configuracao, int idTipoLayout, TipoDadoBaixaLogicaDados tipoDado)
        {
            _configuracao = configuracao;
            _idTipoLayout = idTipoLayout;
            _tipoDado = tipoDado;
        }

        public BaixaLogicaDTO PodeGerarArquivo(DateTime dataCompetencia)
        {
            using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
            {
                conexao.Open();
                var baixaLogica = new Utils.BaixaLogica.BaixaLogica(conexao);
                return baixaLogica.PodeGerarArquivo(PrimeiroDiaMes(dataCompetencia), _idTipoLayout);
            }
        }

        /// <summary>
        /// Records the month's lines (replacing what an earlier generation of the same month
        /// recorded) and returns those to send. A key repeated in the list is recorded once.
        /// </summary>
        public List<T> GerarBaixaLogica(IEnumerable<T> lstLayout, DateTime dataCompetencia)
        {
            var competencia = PrimeiroDiaMes(dataCompetencia);
            var enviar = new List<T>();
            IniciarCompetencia();

            using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
            {
                conexao.Open();
                using (var transacao = conexao.BeginTransaction())
                {
                    var baixaLogica = new Utils.BaixaLogica.BaixaLogica(conexao, transacao);
                    var modelo = new BaixaLogicaModelo
                    {
                        DataCompetencia = competencia,
                        FKTipoLayoutModelo = new TipoLayoutModelo { ID = _idTipoLayout },
                        InEnviado = false
                    };

                    baixaLogica.SetarDadosCompetenciaAnterior(modelo, _tipoDado);

                    if (baixaLogica.ExisteCompetenciaAtual(competencia, _idTipoLayout))
                        baixaLogica.DeletaBaixaLogicaDados();
                    else
                        baixaLogica.InsertBaixaLogica(modelo);

                    var chavesGravadas = new HashSet<string>();
                    foreach (var layout in lstLayout)
                    {
                        var dados = new BaixaLogicaDadosModelo
                        {
                            TipoDado = _tipoDado,
                            DsChave = CamposBaixaLogica.BuscarChave(layout),
                            DsConteudo = CamposBaixaLogica.BuscarConteudo(layout)
                        };

                        if (baixaLogica.PodeEnviarDadoParaArquivo(dados))
                        {
                            enviar.Add(layout);
                            RegistrarEnvio(layout, baixaLogica.RegistroExisteNaCompetenciaAnterior(dados));
                        }

                        if (chavesGravadas.Add(dados.DsChave))
                            baixaLogica.InsertBaixaLogicaDados(dados);
                    }

                    transacao.Commit();
                }
            }

            return enviar;
        }

        /// <summary>
        /// Called before the lines of a month are processed.
        /// </summary>
        protected virtual void IniciarCompetencia()
        {
        }

        /// <summary>
        /// Called for each line that goes into the file; jaEnviado tells a changed line (its key
        /// was in the previous month) from a new one.
        /// </summary>
        protected virtual void RegistrarEnvio(T layout, bool jaEnviado)
        {
        }

        private static DateTime PrimeiroDiaMes(DateTime data)
        {
            return new DateTime(data.Year, data.Month, 1);
        }
    }
}
