/*
 * Declares the contract for keyed extractor parameters: reading a parameter record or just its
 * value, adding or changing a value by key, and getting start dates for tables, periodic and
 * non-periodic events per eSocial environment.
 */
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using System;

namespace GARMETIX.Extrator.DAL
{
    public interface IDAOESocialParametrosExtrator
    {
        ESocialParametrosExtrator ObterPorChave(string paramChave);

        string ObterValorPorChave(string paramChave);

        void AdicionarOuAlterar(string chave, string valor);

        DateTime ObterDataInicioTabelas(EnumAmbienteESocial ambienteESocial);

        DateTime ObterDataInicioPeriodicos(EnumAmbienteESocial ambienteESocial);

        DateTime ObterDataInicioNaoPeriodicos(EnumAmbienteESocial ambienteESocial);
    }
}
