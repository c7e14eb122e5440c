using System.Xml.Serialization;
using System;
using System.ServiceModel;
using System.Threading.Tasks;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;

namespace JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace = "http://estornodiarioarrecadacao.ws.tce.sc.gov.br/", ConfigurationName = "EstornoDiarioArrecadacaoWS.EstornoDiarioArrecadacao_alfa")]
    public interface EstornoDiarioArrecadacao_alfa
    {
        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action = "", Name = "Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults = true)]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.listarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.listar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.enviar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.codigoMensagem))]
        [EnvelopeNamespace(EnvelopeNamespaces = new string[] { "cad:http://estornodiarioarrecadacao.ws.tce.sc.gov.br/" })]
        [return: System.ServiceModel.MessageParameterAttribute(Name = "return")]
        enviarResponse1 enviar(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.enviar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.enviar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action = "", Name = "Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults = true)]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.listarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.listar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.enviar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.codigoMensagem))]
        [return: System.ServiceModel.MessageParameterAttribute(Name = "return")]
        listarResponse1 listar(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.listar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.listar1 request);
    }
}
