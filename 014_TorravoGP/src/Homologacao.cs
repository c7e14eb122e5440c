/*
 * Keeps a list of pilot-project names, seeded with one empty entry at construction, and exposes
 * the most recently added one as the current name. The check method reads the shared instance held
 * in modGlobal rather than its own list, and stops the application when a name is set.
 */
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualBasic;

namespace Torravo.GP
{
    public class Homologacao
    {

        private readonly List<string> projetosDeHomologacao;

        public Homologacao()
        {
            projetosDeHomologacao = new List<string>();
            // The list must exist before this call, because adding a name first checks the list
            // for duplicates.
            CarregarProjetosDeHomologacao();
        }

        private void CarregarProjetosDeHomologacao()
        {
            AdicionarProjetoDeHomologacao(string.Empty);
        }

        public string NomeProjetoDeHomologacao
        {
            get
            {
                // With only the seeded entry this yields an empty string, so the check below does
                // not fire.
                return projetosDeHomologacao.LastOrDefault();
            }
        }

        public bool VerificarNomeProjetoHomologacaoDefinido(bool exibirMsg = true)
        {
            // Skipping the message also skips the exit, whatever name is set.
            if (exibirMsg && !string.IsNullOrEmpty(GP.modGlobal.Homologacao.NomeProjetoDeHomologacao))
            {
                SULibrary.modSULIB.supMsgBox("Nome do projeto piloto não deve ser definido para este tipo de compilação. O sistema será finalizado.", MsgBoxStyle.Exclamation, "");
                VBLibrary.VB6Methods.ApplicationExit6();
            }
            // Reached only when no exit happened, so the result is always false.
            return false;
        }

        private void AdicionarProjetoDeHomologacao(string nomeProjeto)
        {
            // Passing false to CompareString makes the match binary and case-sensitive, so "A" and
            // "a" count as different names.
            if (projetosDeHomologacao.Exists(x => Microsoft.VisualBasic.CompilerServices.Operators.CompareString(x, nomeProjeto, false) == 0))
            {
                throw new System.Exception(string.Format("Já existe um projeto de homologação com o nome {0}.\r\n\r\nNão é permitido utilizar o mesmo nome de projetos já existentes.", nomeProjeto));
            }
            projetosDeHomologacao.Add(nomeProjeto);
        }


    }

    public static class modGlobal
    {
        public static Torravo.GP.Homologacao Homologacao = new Torravo.GP.Homologacao();

        /// <summary>The program's false flag, as the vale-transporte report reads it (GP.modGlobal.FALSO).</summary>
        public const bool FALSO = false;

    }



}
