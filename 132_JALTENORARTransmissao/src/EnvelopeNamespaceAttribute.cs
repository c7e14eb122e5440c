using System;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.Xml;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Declares extra namespace prefixes on the SOAP envelope of an operation's request, each given
    /// as "prefix:uri" (for example "cad:http://cadastrocontribuinte.ws.tce.sc.gov.br/"). The body
    /// written under that envelope then uses the prefix for the service namespace, as in the
    /// court's own request samples.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public class EnvelopeNamespaceAttribute : Attribute, IOperationBehavior
    {
        public string[] EnvelopeNamespaces { get; set; }

        public void AddBindingParameters(OperationDescription operationDescription, BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyClientBehavior(OperationDescription operationDescription, ClientOperation clientOperation)
        {
            clientOperation.Formatter = new EnvelopeNamespaceFormatter(clientOperation.Formatter, EnvelopeNamespaces);
        }

        public void ApplyDispatchBehavior(OperationDescription operationDescription, DispatchOperation dispatchOperation)
        {
        }

        public void Validate(OperationDescription operationDescription)
        {
        }
    }

    /// <summary>
    /// Wraps the operation's own formatter: the request it builds goes out inside an
    /// EnvelopeNamespaceMessage; replies are read by the wrapped formatter unchanged.
    /// </summary>
    class EnvelopeNamespaceFormatter : IClientMessageFormatter
    {
        private readonly IClientMessageFormatter formatter;
        private readonly string[] envelopeNamespaces;

        public EnvelopeNamespaceFormatter(IClientMessageFormatter formatter, string[] envelopeNamespaces)
        {
            this.formatter = formatter;
            this.envelopeNamespaces = envelopeNamespaces ?? new string[0];
        }

        public Message SerializeRequest(MessageVersion messageVersion, object[] parameters)
        {
            return new EnvelopeNamespaceMessage(formatter.SerializeRequest(messageVersion, parameters), envelopeNamespaces);
        }

        public object DeserializeReply(Message message, object[] parameters)
        {
            return formatter.DeserializeReply(message, parameters);
        }
    }

    /// <summary>
    /// The request message with the extra "xmlns:prefix" attributes on its Envelope element.
    /// Headers, properties and body are those of the wrapped message.
    /// </summary>
    class EnvelopeNamespaceMessage : Message
    {
        private readonly Message mensagem;
        private readonly string[] envelopeNamespaces;

        public EnvelopeNamespaceMessage(Message mensagem, string[] envelopeNamespaces)
        {
            this.mensagem = mensagem;
            this.envelopeNamespaces = envelopeNamespaces;
        }

        public override MessageHeaders Headers { get { return mensagem.Headers; } }

        public override MessageProperties Properties { get { return mensagem.Properties; } }

        public override MessageVersion Version { get { return mensagem.Version; } }

        public override bool IsEmpty { get { return mensagem.IsEmpty; } }

        protected override void OnWriteStartEnvelope(XmlDictionaryWriter writer)
        {
            base.OnWriteStartEnvelope(writer);
            foreach (string item in envelopeNamespaces)
            {
                int separador = item.IndexOf(':');
                writer.WriteXmlnsAttribute(item.Substring(0, separador), item.Substring(separador + 1));
            }
        }

        protected override void OnWriteBodyContents(XmlDictionaryWriter writer)
        {
            mensagem.WriteBodyContents(writer);
        }

        protected override void OnClose()
        {
            mensagem.Close();
            base.OnClose();
        }
    }
}
