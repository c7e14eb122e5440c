/*
 * Defines one critique node per field of a VinculoCorrecaoDominio record, covering the Antigo,
 * Novo and Exclusao variants of CPF, matrícula, cargo code, admission date and link type. Every
 * node passes the same "VínculoCorrecao" label and the caller's critique list to the
 * CriticaNode<T> base. Each Processar override forwards the item and line number to base.Processar
 * without adding a check. Whatever these nodes do therefore comes entirely from the base class,
 * and the class type is the only thing that tells the fifteen nodes apart.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VinculoCorrecao
{
    public class DataAdmissaoExclusaoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        /// <summary>
        /// The criticas list is not stored by this class; only the base constructor receives it.
        /// </summary>
        public DataAdmissaoExclusaoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        /// <summary>
        /// The override only calls base.Processar with the same arguments, so removing it would not
        /// change behaviour.
        /// </summary>
        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class TipoVinculoExclusaoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public TipoVinculoExclusaoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    /// <summary>
    /// Follows the same pattern as the nodes above: the constructor forwards the label and list,
    /// and Processar forwards the item and linha.
    /// </summary>
    public class CPFServidorNovoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public CPFServidorNovoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class DataAdmissaoAntigoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public DataAdmissaoAntigoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class MatriculaNovoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public MatriculaNovoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class CodigoCargoNovoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public CodigoCargoNovoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class MatriculaExclusaoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public MatriculaExclusaoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        /// <summary>
        /// linha is passed through unchanged, so whatever line number the caller supplies is what
        /// the base sees.
        /// </summary>
        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class CodigoCargoExclusaoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public CodigoCargoExclusaoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class TipoVinculoNovoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public TipoVinculoNovoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    /// <summary>
    /// The "VínculoCorrecao" label is a literal in each constructor, so renaming it means editing
    /// all fifteen classes.
    /// </summary>
    public class DataAdmissaoNovoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public DataAdmissaoNovoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class CPFServidorExclusaoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public CPFServidorExclusaoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    /// <summary>
    /// No node in this file compares the Antigo and Novo fields; only base.Processar sees the item.
    /// </summary>
    public class TipoVinculoAntigoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public TipoVinculoAntigoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class CodigoCargoAntigoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public CodigoCargoAntigoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    public class MatriculaAntigoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public MatriculaAntigoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }

    /// <summary>
    /// This is the last of the fifteen nodes, and like the rest it overrides Processar only to call
    /// the base version.
    /// </summary>
    public class CPFServidorAntigoNode : CriticaNode<VinculoCorrecaoDominio>
    {
        public CPFServidorAntigoNode(IList<CamposCritica> criticas) : base("VínculoCorrecao", criticas)
        {

        }

        public override void Processar(VinculoCorrecaoDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
