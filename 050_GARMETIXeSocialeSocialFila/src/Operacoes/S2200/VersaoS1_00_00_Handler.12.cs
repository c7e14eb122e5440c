using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.BusCadastroServidor;
using GARMETIX.eSocial.eSocial.Helpers;
using GARMETIX.eSocial.eSocialFila.Operacoes.Helper;
using GARMETIX.eSocial.Model.Baixar;
using GARMETIX.eSocial.Model.Enviar;
using GARMETIX.eSocial.Model.Response.Consulta;
using GARMETIX.eSocial.Model.Tipos;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Utils.Classes;
using GARMETIX.eSocial.Utils.Class;
using GARMETIX.eSocial.Utils.Enums.Configuracao;
using GARMETIX.Extrator.DAL.AbrindoServentias;
using GARMETIX.Extrator.DAL.BancoDados;
using GARMETIX.Extrator.DAL.ServidorPublico.Afastamento;
using GARMETIX.Extrator.DAL.ServidorPublico.Inicio;
using GARMETIX.GP.DAL.Entidades;
using GARMETIX.GP.DAL.Servidor;
using GARMETIX.GP.DAL.Servidor.Afastamento;
using GARMETIX.GP.DAL.Servidor.AtuacaoPeloMinisterioPublico;
using GARMETIX.GP.DAL.Servidor.Funcao;
using GARMETIX.GP.DAL.Servidor.Inicio;
using GARMETIX.GP.DAL.Servidor.Lotacao;
using GARMETIX.GP.DAL.Servidor.Pagamento;
using GARMETIX.GP.DAL.Servidor.Remuneracao.Online;
using GARMETIX.GP.DAL.Servidor.Retorno;
using GARMETIX.GP.DAL.Servidor.Suspensao;
using GARMETIX.GP.DAL.Servidor.Vacancia;
using GARMETIX.GP.DAL.ServidorPublico.InfoProcJudTrab;
using GARMETIX.GP.DAL.ServidorPublico.Infoopsindical;
using SFP.Entity.Tabelas.Servidor.Dependente;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Métodos Auxiliares

        /// <summary>
        /// Maps a numeric flag to the layout's yes/no code. The value must be a type the runtime
        /// binder can compare with int 0; a string or bool throws at run time.
        /// </summary>
        private string RetornaBooleanoParaString(dynamic value)
        {
            // An empty Nullable boxes to null, so it also gets "INVALIDO" here.
            if (value != null)
            {
                // The comparison is numeric, so 0, 0.0 and 0m all give "N", while -1 or 0.5 give
                // "S".
                if (value == 0)
                {
                    return "N";
                }
                return "S";
            }
            return "INVALIDO";
        }

        #endregion Métodos Auxiliares

    }
}
