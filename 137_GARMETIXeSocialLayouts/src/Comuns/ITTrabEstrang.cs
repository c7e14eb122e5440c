/*
 * Declares casadoBr and filhosBr as strings, classTrabEstrang as an int and dtChegada as a
 * DateTime.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITTrabEstrang
    {
        string casadoBr { get; set; }
        int classTrabEstrang { get; set; }
        DateTime dtChegada { get; set; }
        string filhosBr { get; set; }
    }
}
