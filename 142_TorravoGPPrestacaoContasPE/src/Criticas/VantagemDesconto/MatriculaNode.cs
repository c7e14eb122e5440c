/*
 * Validates an earnings or deduction record's registration number for digits only and a maximum of
 * 15 characters, then calls base.Processar.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class MatriculaNode : CriticaNode<VantagemDescontoDominio>
    {
        public MatriculaNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
        {}

        public override void Processar(VantagemDescontoDominio item, int linha)
        {
            // A blank or null registration number skips both checks, so this node adds nothing for
            // it.
            if (!string.IsNullOrWhiteSpace(item.Matricula))
            {
                // The two checks are independent: "12A" fails only this one, a 16-digit number
                // fails only the length check, and 16 letters fail both and yield two critiques.
                if (!Regex.IsMatch(item.Matricula, @"^[0-9]+$"))
                {
                     var erro = $"Foi informado \"{item.Matricula}\" para o campo \"Número da Matrícula do Servidor\". Este campo deve conter apenas números. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

                    AdicionaCritica(erro, "", true);
                }

                // Length counts characters after the digits check, so "000000000000001" (15
                // digits) passes and one more digit fails.
                if (item.Matricula.Length > 15)
                {
                    var erro = $"Foi informado \"{item.Matricula}\" para o campo \"Número da Matrícula do Servidor\". Este campo não pode ter mais de 15 caracteres. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

                    AdicionaCritica(erro, "", true);
                }
            }

            base.Processar(item, linha);
        }
    }
}
