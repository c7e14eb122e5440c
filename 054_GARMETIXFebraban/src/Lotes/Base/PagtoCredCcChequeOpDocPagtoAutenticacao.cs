/*
 * A Lote subclass tagged with lot version 045 for three banks that passes construction to Lote and
 * overrides remessa preparation and validation with empty bodies.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using System.Collections.Generic;

namespace GARMETIX.Febraban.Lotes.Base 
{
	[VersaoLote(Banco.Bradesco, 045)]
	[VersaoLote(Banco.Sicoob, 045)]
    [VersaoLote(Banco.Cresol, 045)]
	public class PagtoCredCcChequeOpDocPagtoAutenticacao : Lote
	{
		public PagtoCredCcChequeOpDocPagtoAutenticacao(Banco banco, Empresa empresa, EmpresaEndereco enderecoEmpresa)
			: base(banco, empresa, enderecoEmpresa)
		{
			
		}
		
		public override void PrepararRemessa()
		{

		}

		/// <summary>
		/// Leaves Erros unchanged and adds no errors of its own.
		/// </summary>
		public override void ValidarRemessa(List<string> Erros)
		{

		}
	}
}
