using System.Dynamic;
#if INTEROP
#endif

using GARMETIX.eSocial.Layouts.Chaves.GP;

using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2399 : DAOS2299
    {
        public DAOS2399(IConexoesGP conexao, IConexoesExtrator _conexoesExtrator) : base(conexao, _conexoesExtrator)
        { }
    }
}
