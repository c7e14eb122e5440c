using System.Xml.Serialization;
using System;
using System.ServiceModel;
using System.Threading.Tasks;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;

namespace JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace = "http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/", ConfigurationName = "RevisaoLancamentoCreditoTributarioWS.RevisaoLancamentoCreditoTributario_alfa")]
    public interface RevisaoLancamentoCreditoTributario_alfa
    {
        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action = "", Name = "Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults = true)]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.listar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.enviar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.codigoMensagem))]
        [EnvelopeNamespace(EnvelopeNamespaces = new string[] { "cad:http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/" })]
        [return: System.ServiceModel.MessageParameterAttribute(Name = "return")]
        enviarResponse1 enviar(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.enviar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.enviar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action = "", Name = "Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults = true)]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.listar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.enviar))]
        [System.ServiceModel.ServiceKnownType(typeof(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.codigoMensagem))]
        [return: System.ServiceModel.MessageParameterAttribute(Name = "return")]
        listarResponse1 listar(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.listar1 request);

        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.listar1 request);
    }
}
