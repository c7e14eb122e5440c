/*
 * Maps a boletim field number, per cadastro type, to a table code, its description and the
 * matching TCE code. TIPO_CADASTRO is the short value that its repository's ExcluirTodos filters
 * on.
 */
namespace JALTENOR.AR.Dominio
{
    public class TipoCondicaoContribuinte : EntidadeBase
    {
        public virtual short TIPO_CADASTRO
        {
            get;
            set;
        }

        public virtual int NUMERO_CAMPO_BOLETIM
        {
            get;
            set;
        }

        public virtual string CODIGO_TABELA_CAMPO
        {
            get;
            set;
        }

        public virtual string DESCRICAO_TABELA_CAMPO
        {
            get;
            set;
        }

        public virtual int CODIGO_TCE
        {
            get;
            set;
        }
    }
}
