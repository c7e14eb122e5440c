/*
 * Maps each concrete event class to its eSocial event code, the list of main tags used for the
 * hash, and the name of its embedded XSD resource. EnumEvento works out the code from the runtime
 * type's simple name. The two removal types are matched by name. Any other type uses the first run
 * of digits in its name, checked against EnumEvento. TagsPrincipaisParaCalcularHash and
 * XSDPathAndName both read EnumEvento first, so a subclass whose name does not resolve makes all
 * three properties throw. All three are XmlIgnore, so none of them is written when the event is
 * serialized.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts
{
    public abstract class EventoBase
    {
        /// <summary>
        /// Define qual item do enum "EnumEvento" corresponde ao Evento da classe que herda esta classe.
        /// Exemplo.: Se a classe que herda esta classe for a <c>S1000_ver_S_01_00_00</c>, o valor retornado deve ser "S1000".
        /// </summary>
        [XmlIgnore]
        public EnumEvento EnumEvento
        {
            // Depends only on how the subclass is named, not on its namespace or any field, and is
            // recomputed on every read.
            get
            {
                // The removal types have names without digits, so they must be matched before
                // digit parsing. The comparison uppercases both sides and ignores the namespace,
                // so a type from either layout version, or any class with that simple name, maps
                // to SRemoverEmpregador.
                if (this.GetType().Name.ToUpper() == typeof(ver02_05_00.SRemoverEmpregador.SRemoverEmpregador).Name.ToUpper())
                    return EnumEvento.SRemoverEmpregador;
                if (this.GetType().Name.ToUpper() == typeof(v_S_01_00_00.SRemoverEmpregador.SRemoverEmpregador).Name.ToUpper())
                    return EnumEvento.SRemoverEmpregador;
                // Takes the first run of digits in the uppercased name. For S1000_ver_S_01_00_00
                // this gives "1000" and the later "01" and "00" are ignored. A name with no digits
                // gives an empty string.
                string siglaEvento = System.Text.RegularExpressions.Regex.Match(this.GetType().Name.ToUpper(), @"\d+").Value;
                int codigoEvento = 0;
                // On an empty string, or a digit run too large for Int32, TryParse fails and
                // leaves codigoEvento at 0.
                Int32.TryParse(siglaEvento, out codigoEvento);
                // Zero means no usable number was found, so the code falls through to the
                // exception.
                if (codigoEvento > 0)
                {
                    // IsDefined on the integer checks that EnumEvento has a member with that
                    // numeric value, for example 3000 for class S3000. A parsed number with no
                    // such member, such as 9999, is never cast and ends in the exception below.
                    if (Enum.IsDefined(typeof(EnumEvento), codigoEvento))
                    {
                        return (EnumEvento)codigoEvento;
                    }
                }
                // Thrown for any type whose name yields no positive number matching an EnumEvento
                // value. The other two properties read EnumEvento first, so they throw this same
                // exception for such types.
                throw new Exception("O objeto à que se refere este Evento não corresponde à nenhum item do EnumEvento.");
            }
        }

        /// <summary>
        /// Define quais são as Tags principais usadas no cálculo do HASH, 
        /// baseado justamente nas Tags principais do Evento que será enviado.
        /// </summary>
        /// <value>Retorna uma lista as strings com os nomes das Tags principais.</value>
        [XmlIgnore]
        public List<string> TagsPrincipaisParaCalcularHash
        {
            // Builds a new list on every read, so changes a caller makes to it are not kept. The
            // order is always the four fixed tags, then the event-specific ones.
            get
            {
                List<string> lstTagsPrincipaisParaCalcularHash = new List<string>();

                // Itens fixos.
                lstTagsPrincipaisParaCalcularHash.Add("tpAmb");
                lstTagsPrincipaisParaCalcularHash.Add("ideEmpregador");
                lstTagsPrincipaisParaCalcularHash.Add("indRetif");
                lstTagsPrincipaisParaCalcularHash.Add("nrRecibo");

                // Verifica se deverá ter Tags específicas da série de Tags principais para evento.
                switch (this.EnumEvento)
                {
                    // Events with no case here, including S2405, which does have an XSD below,
                    // return only the four fixed tags and raise no error.
                    case EnumEvento.S1000:
                        lstTagsPrincipaisParaCalcularHash.Add("infoEmpregador");
                        break;
                    case EnumEvento.S1005:
                        lstTagsPrincipaisParaCalcularHash.Add("infoEstab");
                        break;
                    case EnumEvento.S1010:
                        lstTagsPrincipaisParaCalcularHash.Add("infoRubrica");
                        break;
                    case EnumEvento.S1020:
                        lstTagsPrincipaisParaCalcularHash.Add("infoLotacao");
                        break;
                    case EnumEvento.S1030:
                        lstTagsPrincipaisParaCalcularHash.Add("infoCargo");
                        break;
                    case EnumEvento.S1035:
                        lstTagsPrincipaisParaCalcularHash.Add("infoCarreira");
                        break;
                    case EnumEvento.S1040:
                        lstTagsPrincipaisParaCalcularHash.Add("infoFuncao");
                        break;
                    case EnumEvento.S1050:
                        lstTagsPrincipaisParaCalcularHash.Add("infoHorContratual");
                        break;
                    case EnumEvento.S1060:
                        lstTagsPrincipaisParaCalcularHash.Add("InfoAmbiente");
                        break;
                    case EnumEvento.S1070:
                        lstTagsPrincipaisParaCalcularHash.Add("infoProcesso");
                        break;
                    case EnumEvento.S1080:
                        lstTagsPrincipaisParaCalcularHash.Add("infoOperPortuario");
                        break;
                    // S2200 adds two tags, giving six in total: tpAmb, ideEmpregador, indRetif,
                    // nrRecibo, trabalhador, vinculo.
                    case EnumEvento.S2200:
                        lstTagsPrincipaisParaCalcularHash.Add("trabalhador");
                        lstTagsPrincipaisParaCalcularHash.Add("vinculo");
                        break;
                    case EnumEvento.S2205:
                        lstTagsPrincipaisParaCalcularHash.Add("ideTrabalhador");
                        lstTagsPrincipaisParaCalcularHash.Add("dadosTrabalhador");
                        break;
                    case EnumEvento.S2206:
                        lstTagsPrincipaisParaCalcularHash.Add("ideVinculo");
                        lstTagsPrincipaisParaCalcularHash.Add("altContratual");
                        break;
                    case EnumEvento.S2230:
                        lstTagsPrincipaisParaCalcularHash.Add("ideVinculo");
                        lstTagsPrincipaisParaCalcularHash.Add("infoAfastamento");
                        break;
                    case EnumEvento.S2231:
                        lstTagsPrincipaisParaCalcularHash.Add("ideVinculo");
                        lstTagsPrincipaisParaCalcularHash.Add("infoCessao");
                        break;
                    case EnumEvento.S2298:
                        lstTagsPrincipaisParaCalcularHash.Add("ideVinculo");
                        lstTagsPrincipaisParaCalcularHash.Add("infoReintegr");
                        break;
                    case EnumEvento.S2299:
                        lstTagsPrincipaisParaCalcularHash.Add("ideVinculo");
                        lstTagsPrincipaisParaCalcularHash.Add("infoDeslig");
                        break;
                    case EnumEvento.S2300:
                        lstTagsPrincipaisParaCalcularHash.Add("trabalhador");
                        lstTagsPrincipaisParaCalcularHash.Add("infoTSVInicio");
                        break;
                    case EnumEvento.S2306:
                        lstTagsPrincipaisParaCalcularHash.Add("ideTrabSemVinculo");
                        lstTagsPrincipaisParaCalcularHash.Add("infoTSVAlteracao");
                        break;
                    case EnumEvento.S2399:
                        lstTagsPrincipaisParaCalcularHash.Add("ideTrabSemVinculo");
                        lstTagsPrincipaisParaCalcularHash.Add("infoTSVTermino");
                        break;
                    case EnumEvento.S2400:
                        lstTagsPrincipaisParaCalcularHash.Add("beneficiario");
                        break;
                    // The removal event and S3000 add the name of the event's root element rather
                    // than an inner information group.
                    case EnumEvento.SRemoverEmpregador:
                        lstTagsPrincipaisParaCalcularHash.Add("evtInfoEmpregador");
                        break;
                    case EnumEvento.S3000:
                        lstTagsPrincipaisParaCalcularHash.Add("evtExclusao");
                        break;
                }


                if (lstTagsPrincipaisParaCalcularHash.Count == 0)
                    throw new Exception("É preciso definir quais são as tags principais do Evento.");

                return lstTagsPrincipaisParaCalcularHash;
            }
        }


        /// <summary>
        /// Define qual o caminho e o nome do XSD que valida o layout XML do Evento.
        /// </summary>
        [XmlIgnore]
        public string XSDPathAndName
        {
            // Builds an embedded resource name in two steps. It replaces the class's simple name
            // inside its namespace with "XSD.", then appends the event's schema file name.
            // ResourceHelper.GetXSDResource passes this string to GetManifestResourceStream.
            get
            {
                string strXSDPathAndName = "";

                switch (this.EnumEvento)
                {
                    case EnumEvento.S1000:
                        // Every case uses the same prefix expression and differs only in the file
                        // name, so each new event needs its own case here.
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtInfoEmpregador.xsd";
                        break;

                    case EnumEvento.S1005:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabEstab.xsd";
                        break;

                    case EnumEvento.S1010:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabRubrica.xsd";
                        break;

                    case EnumEvento.S1020:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabLotacao.xsd";
                        break;

                    case EnumEvento.S1030:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabCargo.xsd";
                        break;

                    case EnumEvento.S1035:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabCarreira.xsd";
                        break;

                    case EnumEvento.S1040:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabFuncao.xsd";
                        break;

                    case EnumEvento.S1050:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabHorTur.xsd";
                        break;

                    case EnumEvento.S1060:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabAmbiente.xsd";
                        break;

                    case EnumEvento.S1070:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabProcesso.xsd";
                        break;

                    case EnumEvento.S1080:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTabOperPort.xsd";
                        break;

                    case EnumEvento.S2200:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtAdmissao.xsd";
                        break;

                    case EnumEvento.S2205:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtAltCadastral.xsd";
                        break;

                    case EnumEvento.S2206:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtAltContratual.xsd";
                        break;

                    case EnumEvento.S2230:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtAfastTemp.xsd";
                        break;

                    case EnumEvento.S2231:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtCessao.xsd";
                        break;

                    case EnumEvento.S2298:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtReintegr.xsd";
                        break;

                    case EnumEvento.S2299:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtDeslig.xsd";
                        break;

                    case EnumEvento.S2300:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTSVInicio.xsd";
                        break;

                    case EnumEvento.S2306:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTSVAltContr.xsd";
                        break;

                    case EnumEvento.S2399:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtTSVTermino.xsd";
                        break;

                    case EnumEvento.S2400:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtCdBenefIn.xsd";
                        break;

                    // S2405 resolves an XSD here even though the hash tag list above has no case
                    // for it.
                    case EnumEvento.S2405:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtCdBenefAlt.xsd";
                        break;

                    // The removal event uses the same schema file name as S1000.
                    case EnumEvento.SRemoverEmpregador:
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtInfoEmpregador.xsd";
                        break;

                    case EnumEvento.S3000:
                        // Example: class S3000 in namespace
                        // GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000. Replacing "S3000" gives
                        // GARMETIX.eSocial.Layouts.v_S_01_00_00.XSD., and appending gives
                        // GARMETIX.eSocial.Layouts.v_S_01_00_00.XSD.evtExclusao.xsd. Replace is
                        // case-sensitive and replaces every occurrence. If the namespace does not
                        // contain the class name, the file name is appended directly after the
                        // namespace.
                        strXSDPathAndName = this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtExclusao.xsd";
                        break;
                }

                // Reached when EnumEvento resolves to a value that has no case above, which leaves
                // the string empty.
                if (string.IsNullOrWhiteSpace(strXSDPathAndName))
                    throw new Exception("É preciso definir quais é o caminho do XSD que valida este Evento.");

                return strXSDPathAndName;
            }
        }
    }
}
