using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace Torravo.GP.PrestacaoContas.Utils
{
    /// <summary>
    /// Packs generated files into zip files. Entries take the file's own name, and an entry that
    /// already exists in the zip is replaced.
    /// </summary>
    public class Zip : IZip
    {
        /// <summary>
        /// Each file of the directory with the extension gets its own zip beside it, with the same
        /// name, e.g. Folha.csv goes into Folha.zip.
        /// </summary>
        public void Compress(string diretorio, string extensao)
        {
            foreach (string arquivo in Directory.GetFiles(diretorio, "*" + extensao))
            {
                string zip = Path.Combine(Path.GetDirectoryName(arquivo), Path.GetFileNameWithoutExtension(arquivo) + ".zip");
                AddFiles(zip, arquivo);
            }
        }

        /// <summary>
        /// Creates an empty zip, replacing any file with that name.
        /// </summary>
        public void CreateZipFile(string pathWithName)
        {
            using (FileStream arquivo = new FileStream(pathWithName, FileMode.Create))
            using (ZipArchive zip = new ZipArchive(arquivo, ZipArchiveMode.Create))
            {
            }
        }

        public void CreateZipFile(string pathWithName, string[] filePathAndNames)
        {
            CreateZipFile(pathWithName);
            AddFiles(pathWithName, filePathAndNames);
        }

        /// <summary>
        /// Adds to the zip, creating it when it does not exist yet.
        /// </summary>
        public void AddFiles(string zipPathAndName, params string[] filePathAndNames)
        {
            using (ZipArchive zip = ZipFile.Open(zipPathAndName, ZipArchiveMode.Update))
            {
                foreach (string arquivo in filePathAndNames)
                {
                    string nomeEntrada = Path.GetFileName(arquivo);
                    RemoveEntrada(zip, nomeEntrada);
                    zip.CreateEntryFromFile(arquivo, nomeEntrada);
                }
            }
        }

        public void AddFile(string zipPathAndName, string filePathAndName)
        {
            AddFiles(zipPathAndName, new[] { filePathAndName });
        }

        /// <summary>
        /// The text is written in the pt-BR ANSI code page, as the generated files are saved.
        /// </summary>
        public void AddEntry(string zipPathAndName, string nomeArquivo, string conteudoArquivo)
        {
            Encoding encoding = Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage);

            using (ZipArchive zip = ZipFile.Open(zipPathAndName, ZipArchiveMode.Update))
            {
                RemoveEntrada(zip, nomeArquivo);
                using (StreamWriter writer = new StreamWriter(zip.CreateEntry(nomeArquivo).Open(), encoding))
                {
                    writer.Write(conteudoArquivo);
                }
            }
        }

        private static void RemoveEntrada(ZipArchive zip, string nomeEntrada)
        {
            ZipArchiveEntry existente = zip.GetEntry(nomeEntrada);
            if (existente != null)
            {
                existente.Delete();
            }
        }
    }
}
