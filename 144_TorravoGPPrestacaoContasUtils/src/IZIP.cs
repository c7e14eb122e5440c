/*
 * Declares zip operations: compressing a directory's files by extension, creating an archive that
 * is empty or built from file paths, and adding files or a named text entry to an archive at a
 * given path.
 */
namespace Torravo.GP.PrestacaoContas.Utils
{
    public interface IZip
    {
        void Compress(string diretorio, string extensao);
        void CreateZipFile(string pathWithName);
        void CreateZipFile(string pathWithName, string[] filePathAndNames);
        void AddFiles(string zipPathAndName, params string[] filePathAndNames);
        void AddFile(string zipPathAndName, string filePathAndName);        
        void AddEntry(string zipPathAndName, string nomeArquivo, string conteudoArquivo);
    }
}
