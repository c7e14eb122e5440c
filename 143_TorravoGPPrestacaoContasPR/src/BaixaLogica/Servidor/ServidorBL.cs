using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;

namespace Torravo.GP.PrestacaoContas.PR.BaixaLogica.Servidor
{
    /// <summary>
    /// Write-off of the staff file: layout 2 ('Servidor' in TCPR_TIPO_LAYOUT). The servants sent
    /// are split into those new in the month (InclusaoServidor) and those whose data changed
    /// (AlteracaoServidor).
    /// </summary>
    public class ServidorBL : ProcessarBaixaLogica<Layout.Servidor.Servidor>
    {
        public const int IdTipoLayoutServidor = 2;

        public ServidorBL(IParametrosParana configuracao)
            : base(configuracao, IdTipoLayoutServidor, TipoDadoBaixaLogicaDados.Servidor)
        {
        }

        public List<Layout.Servidor.Servidor> ServidoresIncluidosNestaCompetencia { get; private set; } = new List<Layout.Servidor.Servidor>();

        public List<Layout.Servidor.Servidor> ServidoresAlteradosNestaCompetencia { get; private set; } = new List<Layout.Servidor.Servidor>();

        protected override void IniciarCompetencia()
        {
            ServidoresIncluidosNestaCompetencia = new List<Layout.Servidor.Servidor>();
            ServidoresAlteradosNestaCompetencia = new List<Layout.Servidor.Servidor>();
        }

        protected override void RegistrarEnvio(Layout.Servidor.Servidor layout, bool jaEnviado)
        {
            if (jaEnviado)
                ServidoresAlteradosNestaCompetencia.Add(layout);
            else
                ServidoresIncluidosNestaCompetencia.Add(layout);
        }
    }
}
