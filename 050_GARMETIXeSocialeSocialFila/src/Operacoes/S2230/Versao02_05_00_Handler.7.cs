/*
 * Builds the list of medical-certificate entries for an S2230 leave-start event from a dynamic
 * input object. It copies the CID code only when the leave reason code is 1, and fills issuer
 * fields only when they are present.
 */
using System;
using System.Collections.Generic;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using Newtonsoft.Json;
using NLog;
using GARMETIX.eSocial.Layouts.ver02_05_00;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler: HandlerLayoutNaoPeriodico
    {

		/// <summary>
		/// Returns an empty list when infoAtestado is null; otherwise it returns one entry per
		/// input item, in input order.
		/// </summary>
		private List<eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado> ObterAfastamento(dynamic evento)
		{
			List<eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado> listaAtestado = new List<eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado>();

			if (evento.iniAfastamento.infoAtestado != null)
			{
				foreach (var atestado in evento.iniAfastamento.infoAtestado)
				{
					eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado afastamento = new eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado();

					// For reason code 1, codCID is upper-cased, so "m54" becomes "M54"; for any
					// other code it stays unset.
					if ((int)evento.iniAfastamento.codMotAfast == 1)
					{
						if ((string)atestado.codCID != null)
						{
							afastamento.codCID = ((string)atestado.codCID).ToUpper();
						}
					}

					// "{0,03}" right-aligns to width 3, so 5 becomes "  5", and the next line
					// trims it back to "5".
					afastamento.qtdDiasAfast = string.Format("{0,03}", atestado.qtdDiasAfast);
					if (afastamento.qtdDiasAfast != null) afastamento.qtdDiasAfast = afastamento.qtdDiasAfast.Trim();

					if (atestado?.emitente != null)
					{
						//Emitente
						if (!string.IsNullOrWhiteSpace(atestado.emitente.nmEmit)) { afastamento.emitente.nmEmit = atestado.emitente.nmEmit; }
						if (atestado.emitente.ideOC != null) { afastamento.emitente.ideOC = (sbyte)atestado.emitente.ideOC; }
						if (atestado.emitente.nrOC != null) { afastamento.emitente.nrOc = atestado.emitente.nrOC; }
						if (!string.IsNullOrWhiteSpace(atestado.emitente.ufOC))
						{
							// Enum.Parse throws if the trimmed, upper-cased state text matches no
							// enum member.
							afastamento.emitente.ufOC = (eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitenteUfOC) Enum.Parse(typeof(eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitenteUfOC), ((string)atestado.emitente.ufOC).Trim().ToUpper());
						}
					}

					listaAtestado.Add(afastamento);
				}
			}

			return listaAtestado;
		}
	}
}
