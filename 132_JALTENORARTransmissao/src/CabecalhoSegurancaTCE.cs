/*
 * Writes a SOAP WS-Security header holding one UsernameToken with the user and the password as
 * plain text, plus the transfer token as wsu:Id when one is set. The three values are fixed at
 * construction; while serializing, WCF calls OnWriteStartHeader for the Security element, then
 * OnWriteHeaderContents for its body.
 */
using System.ServiceModel.Channels;
using System.Xml;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// The WS-Security header the court's services read: a UsernameToken with the user and the
    /// plain-text password, marked with the transfer token (wsu:Id) once one has been obtained.
    /// </summary>
    class CabecalhoSegurancaTCE : MessageHeader
    {
        private const string WSSE = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd";
        private const string WSU = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd";
        private const string PASSWORD_TEXT = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText";

        private readonly string usuario;
        private readonly string senha;
        private readonly string chaveToken;

        public CabecalhoSegurancaTCE(string usuario, string senha, string chaveToken)
        {
            this.usuario = usuario;
            this.senha = senha;
            this.chaveToken = chaveToken;
        }

        public override string Name { get { return "Security"; } }

        public override string Namespace { get { return WSSE; } }

        /// <summary>
        /// The receiver must process this header or reject the message.
        /// </summary>
        public override bool MustUnderstand { get { return true; } }

        protected override void OnWriteStartHeader(XmlDictionaryWriter writer, MessageVersion messageVersion)
        {
            writer.WriteStartElement("wsse", Name, Namespace);
            // Declares the wsu prefix on Security so the token's Id attribute can use it.
            writer.WriteXmlnsAttribute("wsu", WSU);
            // Adds the base header attributes, such as mustUnderstand, to the Security element.
            WriteHeaderAttributes(writer, messageVersion);
        }

        protected override void OnWriteHeaderContents(XmlDictionaryWriter writer, MessageVersion messageVersion)
        {
            writer.WriteStartElement("wsse", "UsernameToken", WSSE);
            // A null or empty token leaves out the Id attribute, so the header can be sent before
            // any token exists.
            if (!string.IsNullOrEmpty(chaveToken))
                writer.WriteAttributeString("wsu", "Id", WSU, chaveToken);
            writer.WriteElementString("wsse", "Username", WSSE, usuario);
            writer.WriteStartElement("wsse", "Password", WSSE);
            writer.WriteAttributeString("Type", PASSWORD_TEXT);
            writer.WriteString(senha);
            // Closes Password, then UsernameToken; the base class closes Security.
            writer.WriteEndElement();
            writer.WriteEndElement();
        }
    }
}
