/*
 * Checks a server record's birth date twice, once for an unset value and once for a future day,
 * and may add two critiques before calling base.Processar.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class DataNascimentoNode : CriticaNode<ServidorDominio>
    {
        public DataNascimentoNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
        {}

        public override void Processar(ServidorDominio item, int linha)
        {
            // DateTime.MinValue is the default of an unassigned DateTime, so it is treated as an
            // empty date.
            if (item.DataNascimento == DateTime.MinValue)
            {
                var erro = $"Campo \"Data de Nascimento\" está em branco porém é requerido quando a situação do servidor é \"Ativo\". {CriticasUtils.ObtemStringDadosCriticaServidor(item)} ";

                AdicionaCritica(erro, "", true);
            }

            // This check runs even when the first one fired, but MinValue is never in the future.
            // Comparing only the date parts means today at any hour passes and only tomorrow or
            // later fails.
            if (item.DataNascimento.Date > DateTime.Now.Date)
            {
                var erro = $"Campo \"Data de Nascimento\" deve ter uma data menor ou igual a data atual. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
