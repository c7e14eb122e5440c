/*
 * Registers, enables and disables a Windows Task Scheduler task that starts the running executable
 * with the argument "NOSPLASH" when a user logs on. The task name includes an MD5 hash of the
 * executable's full path, so each install location has its own task. Enabling and disabling look
 * the task up by that name. If it is missing, they create it and then call themselves again to set
 * the flag. Creating the task first deletes a task with an older fixed name, but only when the
 * user is an administrator.
 */
using Microsoft.Win32.TaskScheduler;
using System;
using System.Diagnostics;
using System.IO;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Text;
using System.Threading.Tasks;

namespace GARMETIX.eSocial.Extrator.BLL
{
    public static class WindowsTaskSchedulerManager
    {
        /// <summary>
        /// The name is recomputed on every read, so it changes if the executable is moved and the
        /// old task is then no longer found.
        /// </summary>
        public static string TaskName
        {
            get
            {
                string hashDoCaminhoDaAplicacao = string.Empty;
                using (var md5 = MD5.Create())
                {
                    using (var stream = new MemoryStream(Encoding.UTF8.GetBytes(ObterCaminhoCompletoDaAplicacao())))
                    {
                        // BitConverter yields "0A-1B-..." for the 16 hash bytes, and removing the
                        // hyphens leaves 32 uppercase hex characters.
                        hashDoCaminhoDaAplicacao = BitConverter.ToString(md5.ComputeHash(stream))
                                                               .Replace("-", string.Empty);
                    }
                }
                return string.Format("{0} {1}", "Iniciar Extrator eSocial", hashDoCaminhoDaAplicacao);
            }
        }

        public static string ObterCaminhoCompletoDaAplicacao()
        {
            return Process.GetCurrentProcess().MainModule.FileName;
        }

        public static bool IniciarComWindowsHabilitado()
        {
            Microsoft.Win32.TaskScheduler.Task taskStart = ObterTaskParaIniciarExtratorAutomaticamente();
            // A missing task counts as disabled, the same as a task that exists but is turned off.
            return taskStart != null && taskStart.Enabled;
        }

        public static void HabilitarInicioComWindows()
        {
            // After CriarTask registers the task, the recursive call finds it and takes this
            // branch.
            if (ObterTaskParaIniciarExtratorAutomaticamente() != null)
                using (TaskService ts = new TaskService())
                    ts.GetTask(TaskName).Enabled = true;
            else
            {
                CriarTask();
                HabilitarInicioComWindows();
            }
        }

        public static void DesabilitarInicioComWindows()
        {
            if (ObterTaskParaIniciarExtratorAutomaticamente() != null)
                using (TaskService ts = new TaskService())
                    ts.GetTask(TaskName).Enabled = false;
            else
            {
                CriarTask();
                DesabilitarInicioComWindows();
            }
        }

        /// <summary>
        /// Returns null when no registered task has the current TaskName.
        /// </summary>
        private static Microsoft.Win32.TaskScheduler.Task ObterTaskParaIniciarExtratorAutomaticamente()
        {
            using (TaskService ts = new TaskService())
                return ts.GetTask(TaskName);
        }

        private static bool UsuarioEhAdmin()
        {
            return new WindowsPrincipal(WindowsIdentity.GetCurrent())
                .IsInRole(WindowsBuiltInRole.Administrator);
        }

        private static void DeleteTask(string taskName)
        {
            using (TaskService ts = new TaskService())
            {
                // Non-administrators skip the deletion, so the old task is left in place.
                if (UsuarioEhAdmin())
                    ts.RootFolder.DeleteTask(taskName, false);
            }
        }

        private static void CriarTask()
        {
            //deletando task antiga
            DeleteTask("Iniciar Extrator eSocial");

            using (TaskService ts = new TaskService())
            {
                // This check stops the task from being registered again when one with the hashed
                // name already exists.
                if (ObterTaskParaIniciarExtratorAutomaticamente() == null)
                {
                    TaskDefinition td = ts.NewTask();
                    td.RegistrationInfo.Description = string.Format("Inicia o Extrator do eSocial a partir de {0}.", ObterCaminhoCompletoDaAplicacao());
                    Trigger trigger = CriarTrigger();

                    td.Triggers.Add(trigger);
                    // Quoting keeps a path that contains spaces as a single program path.
                    var path = String.Format("\"{0}\"", ObterCaminhoCompletoDaAplicacao());
                    var argumentos = String.Format("\"{0}\"", "NOSPLASH");
                    td.Actions.Add(new ExecAction(path, argumentos, null));
                    td.Settings.Priority = ProcessPriorityClass.High;

                    ts.RootFolder.RegisterTaskDefinition(TaskName, td);
                }
            }
        }

        private static Trigger CriarTrigger()
        {
            // A LogonTrigger runs the task at user logon.
            return new LogonTrigger();
        }
    }
}
