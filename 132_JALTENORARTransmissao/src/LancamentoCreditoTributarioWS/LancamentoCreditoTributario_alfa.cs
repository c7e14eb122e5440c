using System.Xml.Serialization;
using System;
using System.ServiceModel;
using System.Threading.Tasks;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;

namespace JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace = "http://lancamentocreditotributario.ws.tce.sc.gov.br/", ConfigurationName = "LancamentoCreditoTributarioWS.LancamentoCreditoTributario_alfa")]
    public interface LancamentoCreditoTributario_alfa
    {
        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action = "", Name = "Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults = true)]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.listar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.enviar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.codigoMensagem))]
        [EnvelopeNamespace(EnvelopeNamespaces = new string[] { "cad:http://lancamentocreditotributario.ws.tce.sc.gov.br/" })]
        [return: System.ServiceModel.MessageParameterAttribute(Name = "return")]
        enviarResponse1 enviar(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.enviar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.enviar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action = "", Name = "Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults = true)]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.listar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.enviar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.codigoMensagem))]
        [return: System.ServiceModel.MessageParameterAttribute(Name = "return")]
        listarResponse1 listar(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.listar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.listar1 request);
    }
}
