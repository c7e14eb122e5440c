/*
 * Under a fixed COM Guid, declares classTrib as a string, four ind members as ints, and two nested
 * objects typed with concrete classes.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("60D81F5E-FC90-47AA-BAA3-B8D1FBBB15C0")]
    public interface ITInfoEmpregador
    {
        string classTrib { get; set; }
        TInfoEmpregadorDadosIsencao dadosIsencao { get; set; }
        int indConstr { get; set; }
        int indCoop { get; set; }
        int indDesFolha { get; set; }
        int indOptRegEletron { get; set; }
        TInfoEmpregadorInfoOrgInternacional infoOrgInternacional { get; set; }
    }
    
}
