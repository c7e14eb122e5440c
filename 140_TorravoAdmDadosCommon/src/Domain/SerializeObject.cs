/*
 * Loads the records of type M through the DAO returned by AdmDadosController and writes them to an
 * XML file or a fixed-width text file, then returns the loaded list. The target path comes from
 * FileName, which can append a file name taken from the FileExport attribute on M. The overloads
 * that take an EventProcess callback report progress in two phases, first while the DAO fills the
 * list and then while each record is written. The callback can cancel through the shared
 * SettingsProcess. The XML variants write into the static SerializeXML.SettingsXmlSerializer, so
 * their settings carry over to later XML exports.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torravo.AdmDados.Common.Domain
{
    public static class SerializeObject
    {
        /// <summary>
        /// Reads the first FileExport attribute on M, inherited ones included, and returns its
        /// FileName, or an empty string when M has none.
        /// </summary>
        public static string FileNameClass<M>()
        {
            object[] infos = typeof(M).GetCustomAttributes(typeof(Annotation.FileExport), true);

            if (infos.Count() > 0)
            {
                return (from c in infos.Cast<Annotation.FileExport>()
                        select (Annotation.FileExport)c).First().FileName;
            }

            return "";
        }

        /// <summary>
        /// A path that already ends in a file name is returned unchanged and the attribute is
        /// ignored. A path with no file name part gets "\" plus the class file name appended. If
        /// neither supplies a file name, the exception is thrown.
        /// </summary>
        public static string FileName<M>(string local)
        {
            string stFileNameClass = FileNameClass<M>();
            string stFileNameLocal = local;

            if ((stFileNameClass != string.Empty) && (System.IO.Path.GetFileName(local) == string.Empty))
            {
                stFileNameLocal += "\\" + stFileNameClass;
            }

            if (System.IO.Path.GetFileName(stFileNameLocal) == string.Empty)
            {
                throw new Exception("Nome do arquivo não informado corretamente. (" + stFileNameLocal + ")");
            }

            return stFileNameLocal;
        }

        public static List<M> ToXML<M>(string local, Object parameters = null)
        {
            Serialize.SettingsXmlSerializer settings = null;
            return ToXML<M>(local, settings, parameters);
        }

        public static List<M> ToXML<M>(string local, Serialize.SettingsXmlSerializer settingsXmlSerializer, Object parameters = null)
        {
            using (DAO.IAbstractDAO<M> DAO = AdmDadosController.GetDAO<M>())
            {
                List<M> contents = DAO.Open(parameters);

                // A null argument keeps whatever settings the shared serializer already holds from
                // earlier calls.
                if (settingsXmlSerializer != null)
                {
                    Serialize.SerializeXML.SettingsXmlSerializer = settingsXmlSerializer;
                }

                Serialize.SerializeXML.SettingsXmlSerializer.FileName = FileName<M>(local);

                Serialize.SerializeXML.Execute<M>(contents, null);

                return contents;
            }
        }

        public static List<M> ToXML<M>(string local, EventProcess<M> eventProcess, Object parameters = null)
        {
            Serialize.SettingsXmlSerializer settings = null;
            return ToXML<M>(local, eventProcess, settings, parameters);
        }

        public static List<M> ToXML<M>(string local, EventProcess<M> eventProcess, Serialize.SettingsXmlSerializer settingsXmlSerializer, Object parameters = null)
        {
            using (DAO.IAbstractDAO<M> DAO = AdmDadosController.GetDAO<M>())
            {
                if (settingsXmlSerializer != null)
                {
                    Serialize.SerializeXML.SettingsXmlSerializer = settingsXmlSerializer;
                }

                // The file name is resolved before the DAO opens, so a missing file name fails
                // before any data is loaded.
                Serialize.SerializeXML.SettingsXmlSerializer.FileName = FileName<M>(local);

                // Iniciando o processo de transferencia
                SettingsProcess sp = new SettingsProcess()
                {
                    Count = 100,
                    Position = 1
                };

                eventProcess(sp);

                // While loading, the DAO's position and interval are copied into sp and the
                // caller's Cancel flag is copied back so the DAO can stop. Count stays at its
                // initial 100 during this phase.
                DAO.AddingList += (SettingsProcess newSp) =>
                {
                    newSp.Cancel = sp.Cancel;
                    sp.Position = newSp.Position;
                    sp.Interval = newSp.Interval;

                    eventProcess(sp);
                };

                List<M> contents = DAO.Open(parameters);

                // If the caller cancelled during loading, nothing is written and the partial list
                // is still returned.
                if (sp.Cancel == false)
                {
                    // Count is one more than the number of records because position 1 goes to the
                    // report just below. With 10 records, the write callbacks report positions 2
                    // to 11, ending at Count.
                    sp.Count = contents.Count() + 1;
                    sp.Position = 1;
                    eventProcess(sp);

                    Serialize.SerializeXML.Execute<M>(contents, (newSp) =>
                    {
                        sp.Position = newSp.Position + 1;
                        newSp.Cancel = sp.Cancel;

                        newSp.Interval = sp.Interval;

                        eventProcess(sp);
                    });
                }

                return contents;
            }
        }

        /// <summary>
        /// This overload loads the data before it resolves the file name, so a missing file name
        /// fails only after the DAO has read the data.
        /// </summary>
        public static List<M> ToTXT<M>(string local, Object parameters = null)
        {
            using (DAO.IAbstractDAO<M> DAO = AdmDadosController.GetDAO<M>())
            {
                List<M> contents = DAO.Open(parameters);

                Serialize.SerializeTXT.Execute<M>(contents, FileName<M>(local), null);
                return contents;
            }
        }

        public static List<M> ToTXT<M>(string local, EventProcess<M> eventProcess, Object parameters = null)
        {
            using (DAO.IAbstractDAO<M> DAO = AdmDadosController.GetDAO<M>())
            {
                // Iniciando o processo de transferencia
                SettingsProcess sp = new SettingsProcess()
                {
                    Count = 100,
                    Position = 1
                };

                eventProcess(sp);

                DAO.AddingList += (SettingsProcess newSp) =>
                {
                    newSp.Cancel = sp.Cancel;
                    sp.Position = newSp.Position;
                    sp.Interval = newSp.Interval;

                    eventProcess(sp);
                };

                List<M> contents = DAO.Open(parameters);

                if (sp.Cancel == false)
                {
                    sp.Count = contents.Count() + 1;
                    sp.Position = 1;
                    eventProcess(sp);

                    Serialize.SerializeTXT.Execute<M>(contents, FileName<M>(local), (newSp) =>
                    {
                        sp.Position = newSp.Position + 1;

                        newSp.Cancel = sp.Cancel;
                        newSp.Interval = sp.Interval;

                        eventProcess(sp);
                    });
                }

                return contents;
            }
        }
    }
}
