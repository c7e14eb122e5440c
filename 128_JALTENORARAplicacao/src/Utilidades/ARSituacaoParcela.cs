namespace JALTENOR.AR.Aplicacao.Utilidades
{
    /// <summary>
    /// Parcel situation (stParcela) in the AR database; 1 is a normal, open parcel.
    /// </summary>
    public enum ARSituacaoParcela : short
    {
        NORMAL = 1
    }
}
