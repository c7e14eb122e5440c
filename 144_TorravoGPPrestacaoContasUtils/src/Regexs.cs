using System;

namespace Torravo.GP.PrestacaoContas.Utils
{
    public static class Regexs
    {
        /// <summary>
        /// Validador de data no formato YYYY-MM-DD
        /// yyyy entre 0000 e 9999
        /// mm entre 01 e 12
        /// dd entre qualquer valor(01 a 31)
        /// </summary>
        public const String DataYYYYMMDD = @"^\d{4}-((0\d)|(1[012]))-(([012]\d)|3[01])$";

        /// <summary>
        /// Validador de data no formato YYYY-MM-DD ou vazio
        /// yyyy entre 0000 e 9999
        /// mm entre 01 e 12
        /// dd entre qualquer valor(01 a 31)
        /// </summary>
        public const String DataYYYYMMDD_ou_vazia = @"^(\d{4}-((0\d)|(1[012]))-(([012]\d)|3[01]))?$";

        /// <summary>
        /// Validador de data no formato DD-MM-YYYY
        /// yyyy entre 0000 e 9999
        /// mm entre 01 e 12
        /// dd entre qualquer valor(01 a 31)
        /// pode retornar true para 31-12-2012
        /// </summary>
        public const String DataDDMMYYYY = @"^(([012]\d)|3[01])-((0\d)|(1[012]))-\d{4}$";

        /// <summary>
        /// Validador de data no formato DD-MM-YYYY ou vazia
        /// yyyy entre 0000 e 9999
        /// mm entre 01 e 12
        /// dd entre qualquer valor(01 a 31)
        /// pode retornar true para 31-12-2012
        /// </summary>
        public const String DataDDMMYYYY_ou_vazia = @"^((([012]\d)|3[01])-((0\d)|(1[012]))-\d{4})?$";

        /// <summary>
        /// Recebe S ou N
        /// </summary>
        public const String S_ou_N = "^(?:S|N)$";

        /// <summary>
        /// Recebe S , N ou vazio
        /// </summary>
        public const String S_ou_N_ou_vazio = "^(?:S|N|^)?$"; // Adicionado o "|^" para aceitar valores vazios

        /// <summary>
        /// Recebe M ou F 
        /// </summary>
        public const String M_ou_F = @"^(?:M|F)$";

        /// <summary>
        /// Recebe S , N ou NA
        /// </summary>
        public const String S_ou_N_ou_NA = "^(?:S|N|NA)$";
        /// <summary>
        /// Recebe M ou A
        /// </summary>
        public const String M_ou_A = "^(?:M|A)$";

        /// <summary>
        /// Recebe letras e numeros sem acento sem caractere especial
        /// </summary>
        public const String Somente_Letras_E_Numeros = @"^[a-zA-Z0-9]+$";

        /// <summary>
        /// Recebe apenas numeros
        /// </summary>
        public const String Somente_Numeros = @"^[0-9]+$";

        /// <summary>
        /// Recebe apenas números ou vázio
        /// </summary>
        public const String Somente_Numeros_Ou_Vazio = @"^([0-9]*)?$";


        /// <summary>
        ///  Validador de letras e numeros sem acento sem caractere especial e sem iniciar com 0;
        /// </summary>
        public const String Letras_E_Numeros_Sem_Zeros_A_Esquerda = @"^[a-zA-Z1-9][a-zA-Z0-9]+$";

        /// <summary>
        /// Validador de numeros sem iniciar com 0;
        /// ou vázio
        /// </summary>
        public const String Letras_E_Numeros_Sem_Zeros_A_Esquerda_Ou_Vazio = @"^([1-9][0-9]*)?$";

        /// <summary>
        /// Validador de numeros com x e traço
        /// Ex.: 0123, 123-x, 11x, xxx
        /// </summary>
        public const String Agencia_Conta = @"^[0-9|x|X|-]+$";

        /// <summary>
        /// Validador de numeros com x e traço
        /// Ex.: 0123, 123-x, 11x, xxx, ""
        /// </summary>
        public const String Agencia_Conta_Ou_Vazio = @"^(?:[0-9]|x|X|-)*$";
    }
}
