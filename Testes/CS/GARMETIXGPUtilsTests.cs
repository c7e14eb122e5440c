/*
 * Checks the eSocial code tables that GPUtils declares as enums: each member's value is its
 * official code, and its Description attribute is the official text. The Descricao helper reads
 * that attribute by reflection. The tests use it for single codes, for uniqueness across every
 * enum in the assembly, and for the shape of the legal-nature descriptions.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using GARMETIX.GP.Utils;
using Xunit;

namespace Testes.GPUtils
{
    public class GPUtilsEnumTests
    {
        /// <summary>The member's Description, read from the value as the eSocial layer reads it.</summary>
        private static string Descricao(Enum valor)
        {
            // Finds the member's field by its name so the attribute can be read from that field.
            var atributo = valor.GetType().GetField(valor.ToString()).GetCustomAttribute<DescriptionAttribute>();
            // A member without a Description falls back to its own name.
            return atributo == null ? valor.ToString() : atributo.Description;
        }

        [Theory]
        [InlineData(typeof(MotivoAfastamentoTemp), 11, "Carcere")]
        [InlineData(typeof(MotivoDesligamento), 28, "Término da Cessão/Requisição")]
        [InlineData(typeof(CategoriaTrabalhador), 104, "Empregado - Doméstico")]
        [InlineData(typeof(indCumprParc), 5, "Não Informado")]
        public void CodigoOficialDaODescricaoDoItem(Type tabela, int codigo, string descricao)
        {
            // ToObject accepts any number, so only the IsDefined check proves the code exists in
            // the table.
            Enum valor = (Enum)Enum.ToObject(tabela, codigo);

            Assert.True(Enum.IsDefined(tabela, valor));
            Assert.Equal(descricao, Descricao(valor));
        }

        [Fact]
        public void CadaCodigoTemUmSoItemEDescricaoPropria()
        {
            // Every enum in the GPUtils assembly is checked, so a new table is covered as soon as
            // it is added.
            foreach (Type tabela in typeof(MotivoDesligamento).Assembly.GetTypes().Where(t => t.IsEnum))
            {
                // The described items are the table's codes; other names are the screens' aliases.
                var itens = tabela.GetFields(BindingFlags.Public | BindingFlags.Static)
                    .Where(f => f.GetCustomAttribute<DescriptionAttribute>() != null).ToList();
                // Convert.ToInt64 lets codes of any integral underlying type be compared the same
                // way.
                var codigos = itens.Select(f => Convert.ToInt64(f.GetValue(null))).ToList();
                var descricoes = itens.Select(f => f.GetCustomAttribute<DescriptionAttribute>().Description).ToList();

                // Duplicates are found by comparing the distinct count with the full count, with
                // the table's name in the failure message.
                Assert.True(codigos.Distinct().Count() == codigos.Count, tabela.Name + ": código repetido");
                Assert.True(descricoes.Distinct().Count() == descricoes.Count, tabela.Name + ": descrição repetida");
            }
        }

        [Fact]
        public void CodigosSeguemAFormaOficial()
        {
            foreach (EnumNaturezaJuridica natureza in Enum.GetValues(typeof(EnumNaturezaJuridica)))
            {
                if (natureza != EnumNaturezaJuridica.Inexistente)
                {
                    // The code's digits with a dash before the last one, plus a space, must open
                    // the description. For example, 1015 gives "101-5 ".
                    Assert.StartsWith(((int)natureza).ToString().Insert(3, "-") + " ", Descricao(natureza));
                }
            }

            // These members' values are character codes, so casting them to char gives the letters
            // themselves.
            Assert.Equal('S', (char)EnumInfoAfastIniAfastInfoMandElet.S);
            Assert.Equal('N', (char)EnumInfoAfastIniAfastInfoMandElet.N);
        }
    }
}
