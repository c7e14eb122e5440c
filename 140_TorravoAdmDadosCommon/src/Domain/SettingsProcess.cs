/*
 * Progress state passed to callbacks: the total, the current position, a cancel request, and the
 * number of records between reports, which defaults to 1.
 */
namespace Torravo.AdmDados.Common.Domain
{
    public class SettingsProcess
    {
        public SettingsProcess()
        {
            Interval = 1;
        }

        public int Count { get; set; }
        public int Position { get; set; }
        public bool Cancel { get; set; }
        public int Interval { get; set; }
    }
}
