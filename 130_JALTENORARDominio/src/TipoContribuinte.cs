namespace JALTENOR.AR.Dominio
{
    /// <summary>
    /// Pairs a TCE code and its description with the matching string CodigoAR; no member is
    /// validated.
    /// </summary>
    public class TipoContribuinte : EntidadeBase
    {
        public virtual int CodigoTCE
        {
            get;
            set;
        }

        public virtual string DescricaoTCE
        {
            get;
            set;
        }

        public virtual string CodigoAR
        {
            get;
            set;
        }
    }
}
