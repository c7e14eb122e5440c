using System;
using System.ComponentModel;
using System.Reflection;

namespace Torravo.GP.PrestacaoContas.PR.Dominio
{
    /// <summary>
    /// Helpers over the enums of the Paraná tables.
    /// </summary>
    public static class Enums
    {
        /// <summary>
        /// Whether valor is a defined member of tipoEnum. A plain number is taken as that enum's
        /// value. When consideraZeroComoValido is false a numeric zero is refused even if the enum
        /// defines it.
        /// </summary>
        public static bool ValorExisteNoEnum(object valor, Type tipoEnum, bool consideraZeroComoValido = true)
        {
            if (valor == null)
                return false;

            object valorEnum = valor.GetType() == tipoEnum ? valor : Enum.ToObject(tipoEnum, valor);

            if (!consideraZeroComoValido && Convert.ToInt64(valorEnum) == 0)
                return false;

            return Enum.IsDefined(tipoEnum, valorEnum);
        }

        /// <summary>
        /// The Description of the member, or its name when it has none, e.g.
        /// CodigoFuncaoEspecial.Sem_Cargo gives "Sem Cargo(Somente para movimentações ...)".
        /// </summary>
        public static string ObterDescricaoEnum<T>(T valor)
        {
            string nome = valor.ToString();
            FieldInfo campo = typeof(T).GetField(nome);
            if (campo == null)
                return nome;

            var descricao = (DescriptionAttribute)Attribute.GetCustomAttribute(campo, typeof(DescriptionAttribute));
            return descricao == null ? nome : descricao.Description;
        }
    }
}
