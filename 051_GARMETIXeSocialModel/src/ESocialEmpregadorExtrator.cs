/*
 * Holds only an employer CNPJ, kept as a double.
 */
using GARMETIX.GP.Utils;

public class ESocialEmpregadorExtrator {
    public double CNPJ { get; set; }
}
